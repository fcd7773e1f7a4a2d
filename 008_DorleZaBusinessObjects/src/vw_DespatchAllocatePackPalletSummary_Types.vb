' Gives each column in FieldNames.ToArray a zero-based position, so DespatchId is 0 and
' SupplierDescription is 37. The numbering follows the ToArray and OpenRecordSelect order, so
' adding or moving a column means renumbering these values as well.
Partial Public Class vw_DespatchAllocatePackPalletSummary

    Public Enum ListAsDataTableColumnIndex As Integer
        DespatchId = 0
        Pallet = 1
        Pack = 2
        Product = 3
        LineNumber = 4
        PalletProduct = 5
        PalletId = 6
        ProductId = 7
        OrderLineId = 8
        PricePerUnit = 9
        BatchId = 10
        PackedOnDate = 11
        BestBeforeDate = 12
        HarvestDate = 13
        ProduceId = 14
        FruitPerPack = 15
        Weight = 16
        PalletTypeDescription = 17
        PackId = 18
        OrderUnitTypeId = 19
        CountUnitsAtPalletLevel = 20
        Location = 21
        Despatched = 22
        Supplier = 23
        ProductCode = 24
        ProductDescription = 25
        Grade = 26
        Variety = 27
        HandlingUnit = 28
        ProductSize = 29
        NewPalletNumber = 30
        PalletStatusId = 31
        PalletStatusDescription = 32
        PlantingCode = 33
        SupplierCode = 34
        SupplierModuleCode = 35
        SupplierModuleDescription = 36
        SupplierDescription = 37
    End Enum

End Class
