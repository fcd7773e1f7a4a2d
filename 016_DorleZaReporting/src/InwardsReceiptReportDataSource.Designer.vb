''' <summary>
''' Typed DataSet of the vw_InwardsReceiptReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class InwardsReceiptReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("InwardsReceiptReportDataSource",
            NewTable("vw_InwardsReceiptReport", "BatchCode", "SupplierModuleDescription", "Packs", "Weight", "InwardsReceiptNumber", "ReceiptedDate",
                "ReceiptedFromDescription", "DestinationFacilityDescription", "Truck", "Driver", "PalletNumber",
                "ProductDescription", "PalletTypeDescription", "TCE", "ExternalLoadRef", "InwardsReceiptId"))
    End Sub

End Class

Namespace InwardsReceiptReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_InwardsReceiptReport table from the vw_InwardsReceiptReport view.
    ''' </summary>
    Public Class vw_InwardsReceiptReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_InwardsReceiptReport")
        End Sub

    End Class

End Namespace
