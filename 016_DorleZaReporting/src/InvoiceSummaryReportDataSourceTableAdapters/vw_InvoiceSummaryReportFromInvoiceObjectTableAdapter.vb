Namespace InvoiceSummaryReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_InvoiceSummaryReportFromInvoiceObject table from the vw_InvoiceSummaryReportFromInvoiceObject view.
    ''' </summary>
    Public Class vw_InvoiceSummaryReportFromInvoiceObjectTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_InvoiceSummaryReportFromInvoiceObject")
        End Sub

    End Class

End Namespace
