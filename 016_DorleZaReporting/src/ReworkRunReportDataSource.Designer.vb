''' <summary>
''' Typed DataSet of the vw_ReworkRunReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class ReworkRunReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("ReworkRunReportDataSource",
            NewTable("vw_ReworkRunReport"))
    End Sub

End Class

Namespace ReworkRunReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_ReworkRunReport table from the vw_ReworkRunReport view.
    ''' </summary>
    Public Class vw_ReworkRunReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_ReworkRunReport")
        End Sub

    End Class

End Namespace
