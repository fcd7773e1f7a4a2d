''' <summary>
''' Typed DataSet of the vw_PurchaseOrderRCTI table that the reports bind; their callers hand them the data.
''' </summary>
Public Class PurchaseOrderRCTIDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("PurchaseOrderRCTIDataSource",
            NewTable("vw_PurchaseOrderRCTI", "InwardsReceiptNumber", "ExternalLoadRef", "VarietyCode", "GradeCode", "HandlingUnitCode",
                "ProductSizeCode", "Quantity", "Price", "Gst", "ReceiptedDate", "SupplierCode", "InvoiceNumber",
                "ProductCode"))
    End Sub

End Class

Namespace PurchaseOrderRCTIDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PurchaseOrderRCTI table from the vw_PurchaseOrderRCTI view.
    ''' </summary>
    Public Class vw_PurchaseOrderRCTITableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PurchaseOrderRCTI")
        End Sub

    End Class

End Namespace
