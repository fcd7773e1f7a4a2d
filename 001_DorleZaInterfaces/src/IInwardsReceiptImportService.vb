''' <summary>
''' A service with one call, ImportReceipts, taking nothing and returning nothing.
''' </summary>
Public Interface IInwardsReceiptImportService

    Sub ImportReceipts()

End Interface
