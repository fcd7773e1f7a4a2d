''' <summary>
''' Explicit numeric codes, starting at 1, for request kinds and for request statuses, so reordering
''' members keeps the stored values.
''' </summary>
Public Enum RequestType
    Dispatch = 1
    MasterData = 2
    StockOnHand = 3
    PackSummary = 4
    Transfer = 5
    SaleAndTransfer = 6
    InwardsReceipt = 7
End Enum

Public Enum RequestStatus
    SentToSite = 1
    Downloaded = 2
    ReceivedFromSite = 3
End Enum
