''' <summary>
''' Typed DataSet of the vw_ServiceInvoiceReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class ServiceInvoiceSummaryReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("ServiceInvoiceSummaryReportDataSource",
            NewTable("vw_ServiceInvoiceReport", "CurrencyCode", "Total", "Reference", "Nett", "Gst"))
    End Sub

End Class

Namespace ServiceInvoiceSummaryReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_ServiceInvoiceReport table from the vw_ServiceInvoiceReport view.
    ''' </summary>
    Public Class vw_ServiceInvoiceReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_ServiceInvoiceReport")
        End Sub

    End Class

End Namespace
