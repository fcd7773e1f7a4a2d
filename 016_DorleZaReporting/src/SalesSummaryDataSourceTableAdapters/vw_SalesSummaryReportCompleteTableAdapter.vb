Namespace SalesSummaryDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_SalesSummaryReportComplete table from the vw_SalesSummaryReportComplete view.
    ''' </summary>
    Public Class vw_SalesSummaryReportCompleteTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_SalesSummaryReportComplete")
        End Sub

    End Class

End Namespace
