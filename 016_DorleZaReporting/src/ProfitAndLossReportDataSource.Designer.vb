''' <summary>
''' Typed DataSet of the vw_ProfitAndLossPivotReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class ProfitAndLossReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("ProfitAndLossReportDataSource",
            NewTable("vw_ProfitAndLossPivotReport", "Quantity", "Weight", "RequiredDate"))
    End Sub

End Class

Namespace ProfitAndLossReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_ProfitAndLossPivotReport table from the vw_ProfitAndLossPivotReport view.
    ''' </summary>
    Public Class vw_ProfitAndLossPivotReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_ProfitAndLossPivotReport")
        End Sub

    End Class

End Namespace
