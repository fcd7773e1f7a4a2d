''' <summary>
''' Typed DataSet of the vw_SubProductOrderReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class SubProductOrderReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("SubProductOrderReportDataSource",
            NewTable("vw_SubProductOrderReport"))
    End Sub

End Class

Namespace SubProductOrderReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_SubProductOrderReport table from the vw_SubProductOrderReport view.
    ''' </summary>
    Public Class vw_SubProductOrderReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_SubProductOrderReport")
        End Sub

    End Class

End Namespace
