''' <summary>
''' Typed DataSet of the vw_PaymentInvoicePayments table that the reports bind; their callers hand them the data.
''' </summary>
Public Class SupplierPaymentInvoiceDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("SupplierPaymentInvoiceDataSource",
            NewTable("vw_PaymentInvoicePayments", "InvoiceNumber", "InvoiceDate", "StartDate", "EndDate", "SupplierDescription", "EntityName",
                "GstRegistrationNo", "SupplierCode", "VarietyDescription", "GradeDescription",
                "HandlingUnitDescription", "ProductSize", "Weight", "Quantity", "Total", "Rate", "StartDateTime",
                "PackrunCode", "GST", "TotalIncGst", "CostTypeDescription", "ChargeMethodID",
                "PaymentMethodDescription", "ProductGroupDescription", "ProductDescription", "GradeSortOrder",
                "PaymentInvoiceId", "EntityId", "PaymentPoolId", "InvoiceByProduct", "ExternalSupplier",
                "SupplierId", "PackrunId", "PaymentRunID", "VarietyCode"))
    End Sub

End Class

Namespace SupplierPaymentInvoiceDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PaymentInvoicePayments table from the vw_PaymentInvoicePayments view.
    ''' </summary>
    Public Class vw_PaymentInvoicePaymentsTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PaymentInvoicePayments")
        End Sub

    End Class

End Namespace
