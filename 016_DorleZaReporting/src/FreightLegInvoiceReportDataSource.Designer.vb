''' <summary>
''' Typed DataSet of the vw_FreightLegInvoiceReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class FreightLegInvoiceReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("FreightLegInvoiceReportDataSource",
            NewTable("vw_FreightLegInvoiceReport", "DespatchRef", "FreightLegNumber", "FreightLegDate", "Destination", "PalletNumber", "Packs",
                "FuelLevy", "Rate", "FAFAmount", "GstAmount", "InvoiceTotal", "TransportCompanyDescription",
                "ContactDetails", "InvoiceDate", "InvoiceNumber", "GstNumber", "PaymentDueDate"))
    End Sub

End Class

Namespace FreightLegInvoiceReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_FreightLegInvoiceReport table from the vw_FreightLegInvoiceReport view.
    ''' </summary>
    Public Class vw_FreightLegInvoiceReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_FreightLegInvoiceReport")
        End Sub

    End Class

End Namespace
