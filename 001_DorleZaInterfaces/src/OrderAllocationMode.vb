''' <summary>
''' Values start at 1, so an unset field (0) matches no member.
''' </summary>
Public Enum OrderAllocationMode
    Despatch = 1
    Allocation = 2
    Orders = 3
    Strict = 4
    OrderAllocationByProduct = 5
    OrderToDespatch = 6
    ReceiptingPartialPallet = 7
    AllocatingPacks = 8
    FullPalletAllocationForPartDispatch = 9
    ManuallyCreated = 10
    AddEditDeleteDetail = 11
    CreateNewDespatch = 12
End Enum
