' Gives names to zero-based column positions for the partial class vw_CustomPalletCardData, so
' code can index a row by name instead of by a bare integer. The enum is nested in that partial
' class, so every other part of the class refers to it as
' vw_CustomPalletCardData.ListAsDataTableColumnIndex. No member has an explicit value, so the
' order of declaration is the whole contract.
Option Explicit On
Option Strict On

Imports DorleZa.Interfaces
Imports Torvovia.CommandObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class vw_CustomPalletCardData

#Region "Methods and Enums"

    ''' <summary>
    ''' Values are implicit and zero-based in declaration order: PalletId is 0, PalletNumber is 1,
    ''' FacilityCode is 4, and the last member, FacilityLabelAddressText, is 151 of 152. Inserting,
    ''' removing or reordering a member shifts every later value, so code that indexes columns
    ''' through this enum would read the wrong column unless the column order changes in the same
    ''' way.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PalletId
        PalletNumber
        PalletTypeCode
        PalletTypeDescription
        FacilityCode
        FacilityDescription
        IpNumber
        Units
        PackedOnDate
        EarliestPackedOnDate
        BestBeforeDate
        EarliestBestBeforeDate
        DisplayUntilDate
        FruitPerPack
        CustomerBarcode
        VendorNumber
        ProductCode
        ProductDescription
        ProductGroupCode
        ProductGroupDescription
        BatchCode
        GrowingRegionDescription
        GrowingRegionCode
        PackTypeCode
        PackTypeDescription
        HandlingUnitDescription
        HandlingUnitCode
        ExternalProductCode
        ExternalProductBarCode
        BrandDescription
        LabelProductText
        Weight
        HarvestDate
        BrandCode
        VarietyDescription
        VarietyCode
        ProduceCode
        GradeDescription
        GradeCode
        ProductSizeDescription
        ProductSizeCode
        ProduceDescription
        CustomerProductDescription
        CustomerProductNumber
        DespatchRef
        ConsignmentNo
        EstimatedArrivalDate
        OrderNumber
        PoNumber
        GtinCode
        FullPalletNumber
        TrimPalletNumber
        CustomerCode
        CustomerDescription
        SupplierModuleDescription
        SupplierModuleCode
        SupplierModuleHPin
        BlockDate
        GtinRaw
        SupplierCode
        PlantingHpin
        PlantingCode
        SupplierDescription
        SupplierHpin
        MarketerCode
        MarketerDescription
        MarketerAddress
        SupplierModuleAddress
        ReceiptedDate
        InwardsReceiptNumber
        ExternalLoadNumber
        ExternalLoadRef
        PackrunCode
        DespatchDocComment
        PropertyNumber
        SupplierAlias
        AddressSingleLine
        DespatchDate
        ScientificName
        DespatchPalletId
        PackrunId
        ExcludedMarkets
        WeightOrQuantity
        FormattedAddress
        AllocatedOrder
        AllocatedCustomerDescription
        AllocatedTransportCode
        AllocatedTransportCompany
        SpecWeight
        ActualPackWeight
        ReportingUnitId
        TransportCompanyCode
        TransportCompanyDescription
        ''' <summary>
        ''' The square brackets only escape the identifiers, so the members are named Column and Row
        ''' and take the values 93 and 94 like any other member.
        ''' </summary>
        [Column]
        [Row]
        Room
        CareOf
        CustomLabelText
        GardeLinAddress
        CityTown
        GrowingMethodCode
        GrowingMethodDescription
        PackHarvestDate
        EarliestHarvestDate
        HarvestEventCode
        BinCardComment
        SeedBatchCode
        SubVarietyCode
        PlantingTableCode
        PackjobMarketCode
        PackjobMarketDescription
        CertifiedSmutFree
        SmutCertNumber
        PickerCode
        PickerFirstName
        PickerLastName
        NzGapNumber
        NzGapExpiryDate
        StorageTypeCode
        StorageTypeDescription
        PickTypeCode
        PickTypeDescription
        Comment
        LatestReceiptedDate
        AlternatePalletNumber
        FruitLabelCode
        FruitLabelDescription
        FruitLabelPlu
        FruitLabelDatabar
        ''' <summary>
        ''' GtinRawPackrun and GtinCodePackrun are separate from GtinRaw (58) and GtinCode (49), and
        ''' each has its own position.
        ''' </summary>
        GtinRawPackrun
        GtinCodePackrun
        CountryOfOriginCode
        CountryOfOriginDescription
        InwardsQuantity
        SeasonCode
        RegionCode
        RegionDescription
        ProductTce
        ProductColourCode
        ProductColourDescription
        ReceiptedEarliestPackDate
        GtinCodeDespatchDate
        GtinRawDespatchDate
        SubVarietyDescription
        WeightOrQuantityHu
        GtinEarliestPackDate
        ReceiptPickTypeId
        ReceiptPickTypeCode
        ReceiptPickTypeDescription
        PackrunQcLot
        FillByWeight
        FacilityLabelAddressText
    End Enum


#End Region

End Class
