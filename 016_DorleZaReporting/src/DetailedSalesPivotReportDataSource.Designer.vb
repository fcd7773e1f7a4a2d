''' <summary>
''' Typed DataSet of the vw_DetailedSalesPivotReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class DetailedSalesPivotReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("DetailedSalesPivotReportDataSource",
            NewTable("vw_DetailedSalesPivotReport"))
    End Sub

End Class

Namespace DetailedSalesPivotReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_DetailedSalesPivotReport table from the vw_DetailedSalesPivotReport view.
    ''' </summary>
    Public Class vw_DetailedSalesPivotReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_DetailedSalesPivotReport")
        End Sub

    End Class

End Namespace
