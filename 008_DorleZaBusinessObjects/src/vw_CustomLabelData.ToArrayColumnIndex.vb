' Gives the custom label view's field names a fixed order in two matching forms:
' FieldNames.ToArray returns the name constants as a string array, and the
' ListAsDataTableColumnIndex enum numbers the same names from zero in the same order. Because enum
' members take implicit values, each member's value equals the array index of its name, so code
' can reach a column by position without searching by name. The two lists share no code and are
' kept in step only by hand. Adding, removing or moving a name in one list without doing the same
' in the other shifts every later index and points positional reads at the wrong field.
Imports DorleZa.BusinessObjects.vw_CustomLabelData

Partial Public Class vw_CustomLabelData

#Region "Field Name Constants"

    Partial Public Class FieldNames


        ''' <summary>
        ''' Returns all 184 field name constants in the order that ListAsDataTableColumnIndex
        ''' numbers them. Position n of the result holds the name whose enum member has value n.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The array literal builds a new String array on each call, so a caller can sort or
            ' change its copy without affecting other callers. The order here must match the enum
            ' member for member; for example, both lists put PackTypeDescription before
            ' PackTypeCode.
            Return {PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, FruitPerPack,
                    CustomerBarcode, VendorNumber, FacilityCode, ProductCode, ProductDescription,
                    BatchCode, ProduceCode, ProductSizeCode, ProductSizeDescription, GradeCode,
                    GradeDescription, ProduceDescription, FacilityDescription, PackId, VarietyCode,
                    VarietyDescription, IpNumber, HarvestDate, Weight, LabelProductText, BrandCode,
                    BrandDescription, ExternalProductCode, PackrunCode, GraderCode, GraderDescription,
                    HandlingUnitCode, HandlingUnitDescription, PackTypeDescription, PackTypeCode,
                    GrowingRegionCode, GrowingRegionDescription, LabelAddressText, PalletId,
                    CustomerProductDescription, SupplierModuleCode, SupplierModuleDescription,
                    SupplierModuleHPin, PlantingCode, PackerLabelAddressText,
                    ProductOfText, CustomerProductNumber, Hpin, OrderNumber, CustomerCode, CustomerDescription,
                    MarketerCode, MarketerDescription, MarketerAddress, SupplierModuleAddress,
                    HandlingUnitTypeDescription, PoNumber, ExtraText, LargeText, Grower, PackAlias,
                    GrowerDetail, PropertyNumber,
                    ExportLabelCode, NzGapNumber, NzGapExpiryDate, InwardsReceiptNumber, DespatchPoNumber, DespatchOrderNumber,
                    DespatchFacilityCode, DespatchFacilityDescription, DespatchLabelAddressText, DespatchOrderDate,
                    DespatchMarketerCode, DespatchMarketerDescription, DespatchMarketerAddress, DespatchVendorNumber,
                    JulianPackDate, SupplierCode, SupplierDescription, MmCount, ProductGS1NoBarcode, ProductGS1NoBarcodeReadable, SupplierHpin,
                    PackWeight, WeightOrQuantity, DespatchDate, EstimatedArrivalDate, PackJobHarvestDate,
                    IcaNumber, CustomLabelText, GrowingMethodCode, GrowingMethodDescription, PackHarvestDate,
                    AvoPickCode, PalletNumber, TempPalletNumber, OriginalPalletNumber, PackrunQcLot,
                    PickerCode, PickerFirstName, PickerLastName, PickerPayrollCode,
                    ProductColourCode, ProductColourDescription, PackJobId, ExternalProductBarCode, SequenceNumber,
                    AvoPackDate, SizeOrCount, PackerCode, CustomerGroupLabelAddressText, SeedBatchCode,
                    SubVarietyCode, PlantingTableCode, PackJobMarketCode, PackjobMarketDescription, CertifiedSmutFree,
                    SmutCertNumber, PrintingStation, GerminationDate, SeedBatchPlantingDatePutOut,
                    SeedingDate, QuantityPutOut, QuantitySeeded, PutOutBy, PrintingStationAreaName,
                    PackJobOrderDate, PackJobOrderRequiredBy, SeedBatchRoomCode, SeedBatchRoomDescription,
                    SeedBatchPlantingTable, PackrunId, ProductionArea,
                    OrderlineProductCode, OrderlineProductDescription,
                    OrderlineHandlingUnitCode, OrderlineHandlingUnitDescription,
                    OrderlineGradeCode, OrderlineGradeDescription,
                    OrderlineSizeCode, OrderlineSizeDescription, OrderlineProduceCode, OrderlineProduceDescription,
                    OrderlineVarietyCode, OrderlineVarietyDescription,
                    OrderlinePackTypeCode, OrderlinePackTypeDescription,
                    OrderlineBrandCode, OrderlineBrandDescription,
                    OrderlineColourCode, OrderlineColourDescription,
                    OrderlineCustomLabelText, OrderlineLargeText,
                    OrderlineGrowingMethodCode, OrderlineGrowingMethodDescription,
                    OrderlineTce, OrderlineWeight, OrderlineCount, OrderlineLabelProductText,
                    OrderlineExternalProductCode, OrderlineExternalProductBarCode,
                    OrderlineBestBeforeDays, OrderlineDisplayUntilDays,
                    OrderlineProductOf,
                    FruitLabelCode, FruitLabelDescription, FruitLabelPlu, FruitLabelDatabar,
                    ItemBrandCode, ItemBrandDescription,
                    SubVarietyGroupCode, SubVarietyGroupDescription,
                    GtinRawPackrun, GtinCodePackrun,
                    CountryOfOriginCode, CountryOfOriginDescription,
                    SeasonCode,
                    LidlLotHyphenated, LidlLot,
                    SubVarietyDescription,
                    PackrunStartDate,
                    ExternalLoadNumber,
                    ExternalLoadRef
                    }
        End Function

    End Class

#End Region


End Class

Partial Public Class vw_CustomLabelData

    ''' <summary>
    ''' Members have no explicit values, so Visual Basic numbers them 0, 1, 2 and so on in
    ''' declaration order. The blank lines between groups do not affect numbering. Each value is the
    ''' position of the same-named entry in FieldNames.ToArray, which gives 184 members numbered 0
    ''' to 183.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' First member, so its value is 0, which matches the first element of FieldNames.ToArray.
        ''' </summary>
        PackNumber
        PackedOnDate
        BestBeforeDate
        DisplayUntilDate
        FruitPerPack
        CustomerBarcode
        VendorNumber
        FacilityCode
        ProductCode
        ProductDescription
        BatchCode
        ProduceCode
        ProductSizeCode
        ProductSizeDescription
        GradeCode
        GradeDescription
        ProduceDescription
        FacilityDescription
        PackId
        VarietyCode
        VarietyDescription
        IpNumber
        HarvestDate
        Weight
        LabelProductText
        BrandCode
        BrandDescription
        ExternalProductCode
        PackrunCode
        GraderCode
        GraderDescription
        HandlingUnitCode
        HandlingUnitDescription
        PackTypeDescription
        PackTypeCode
        GrowingRegionCode
        GrowingRegionDescription
        LabelAddressText
        PalletId
        CustomerProductDescription
        SupplierModuleCode
        SupplierModuleDescription
        SupplierModuleHPin
        PlantingCode
        PackerLabelAddressText
        ProductOfText
        CustomerProductNumber
        Hpin
        OrderNumber
        CustomerCode
        CustomerDescription
        MarketerCode
        MarketerDescription
        MarketerAddress
        SupplierModuleAddress
        HandlingUnitTypeDescription
        PoNumber
        ExtraText
        LargeText
        Grower
        PackAlias
        GrowerDetail
        PropertyNumber
        ''' <summary>
        ''' Counting from PackNumber at 0 with no gaps, this member's value is 63.
        ''' </summary>
        ExportLabelCode

        ''' <summary>
        ''' Continues straight on from ExportLabelCode, so this member is 64 and NzGapExpiryDate is
        ''' 65.
        ''' </summary>
        NzGapNumber
        NzGapExpiryDate

        ''' <summary>
        ''' Value 66. The Despatch order fields that follow take 67 to 72, which ends at
        ''' DespatchOrderDate.
        ''' </summary>
        InwardsReceiptNumber
        DespatchPoNumber
        DespatchOrderNumber
        DespatchFacilityCode
        DespatchFacilityDescription
        DespatchLabelAddressText
        DespatchOrderDate

        ''' <summary>
        ''' The Despatch marketer fields take 73 to 75, and DespatchVendorNumber takes 76.
        ''' </summary>
        DespatchMarketerCode
        DespatchMarketerDescription
        DespatchMarketerAddress
        DespatchVendorNumber

        ''' <summary>
        ''' Value 77, which sits between the Despatch group and the supplier group in both lists.
        ''' </summary>
        JulianPackDate

        ''' <summary>
        ''' SupplierCode is 78, and this run ends with SupplierHpin at 83.
        ''' </summary>
        SupplierCode
        SupplierDescription
        MmCount
        ProductGS1NoBarcode
        ProductGS1NoBarcodeReadable

        SupplierHpin

        ''' <summary>
        ''' Value 84. The unbroken run from here through OrderlineLargeText takes 84 to 153.
        ''' </summary>
        PackWeight
        WeightOrQuantity
        DespatchDate
        EstimatedArrivalDate
        PackJobHarvestDate
        IcaNumber
        CustomLabelText
        GrowingMethodCode
        GrowingMethodDescription
        PackHarvestDate
        AvoPickCode
        PalletNumber
        TempPalletNumber
        OriginalPalletNumber
        PackrunQcLot
        PickerCode
        PickerFirstName
        PickerLastName
        PickerPayrollCode
        ProductColourCode
        ProductColourDescription
        PackJobId
        ExternalProductBarCode
        SequenceNumber
        AvoPackDate
        SizeOrCount
        PackerCode
        CustomerGroupLabelAddressText
        SeedBatchCode
        SubVarietyCode
        PlantingTableCode
        PackJobMarketCode
        PackjobMarketDescription
        CertifiedSmutFree
        SmutCertNumber
        PrintingStation
        GerminationDate
        SeedBatchPlantingDatePutOut
        SeedingDate
        QuantityPutOut
        QuantitySeeded
        PutOutBy
        PrintingStationAreaName
        PackJobOrderDate
        PackJobOrderRequiredBy
        SeedBatchRoomCode
        SeedBatchRoomDescription
        SeedBatchPlantingTable
        PackrunId
        ProductionArea
        ''' <summary>
        ''' The Orderline fields begin here at 136. Most of them come in Code and Description pairs,
        ''' so each code sits one below its description.
        ''' </summary>
        OrderlineProductCode
        OrderlineProductDescription
        OrderlineHandlingUnitCode
        OrderlineHandlingUnitDescription
        OrderlineGradeCode
        OrderlineGradeDescription
        OrderlineSizeCode
        OrderlineSizeDescription
        OrderlineProduceCode
        OrderlineProduceDescription
        OrderlineVarietyCode
        OrderlineVarietyDescription
        OrderlinePackTypeCode
        OrderlinePackTypeDescription
        OrderlineBrandCode
        OrderlineBrandDescription
        OrderlineColourCode
        OrderlineColourDescription
        OrderlineCustomLabelText
        OrderlineLargeText

        ''' <summary>
        ''' Value 154. The Orderline run ends with OrderlineProductOf at 164.
        ''' </summary>
        OrderlineGrowingMethodCode
        OrderlineGrowingMethodDescription
        OrderlineTce
        OrderlineWeight
        OrderlineCount
        OrderlineLabelProductText
        OrderlineExternalProductCode
        OrderlineExternalProductBarCode
        OrderlineBestBeforeDays
        OrderlineDisplayUntilDays
        OrderlineProductOf

        ''' <summary>
        ''' The four fruit label fields take 165 to 168. ItemBrandCode and ItemBrandDescription then
        ''' take 169 and 170.
        ''' </summary>
        FruitLabelCode
        FruitLabelDescription
        FruitLabelPlu
        FruitLabelDatabar

        ItemBrandCode
        ItemBrandDescription

        SubVarietyGroupCode
        SubVarietyGroupDescription

        ''' <summary>
        ''' Value 173. Just before it, the sub variety group pair took 171 and 172.
        ''' </summary>
        GtinRawPackrun
        GtinCodePackrun

        CountryOfOriginCode
        CountryOfOriginDescription

        ''' <summary>
        ''' Value 177. The two Lidl lot fields that follow are 178 and 179, and
        ''' SubVarietyDescription is 180.
        ''' </summary>
        SeasonCode
        LidlLotHyphenated
        LidlLot
        SubVarietyDescription

        ''' <summary>
        ''' Value 181. The matching entry in FieldNames.ToArray is also its 182nd element, counting
        ''' from one.
        ''' </summary>
        PackrunStartDate
        ExternalLoadNumber
        ''' <summary>
        ''' Last member, with value 183. A new field must be added after it, and after
        ''' ExternalLoadRef at the end of FieldNames.ToArray. That way no existing index changes,
        ''' and both lists stay 185 entries long.
        ''' </summary>
        ExternalLoadRef

    End Enum

End Class
