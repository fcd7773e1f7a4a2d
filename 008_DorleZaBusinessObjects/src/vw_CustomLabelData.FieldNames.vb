' Typed filter properties and column-name constants for the dbo.vw_CustomLabelData view, as one
' partial part of vw_CustomLabelData. A caller sets a FilterArguments property, optionally with an
' operator. The setter hands the enclosing class's TABLE_NAME, a FieldNames constant, a DbType,
' the value and the operator to the inherited SetFilter. Reading the same property asks the
' inherited GetFilterValue for that same table and column, so getter and setter share whatever
' filter state BaseFilterArguments keeps. PackrunStartDate can also be filtered over a span
' through SetDateRange. FieldNames gives the column strings used both by these filters and by
' OpenRecordSelect.
Imports Torvovia.Core

Partial Public Class vw_CustomLabelData


    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' 4c code with logo on label
        ''' </summary>
        Public Property FruitLabelCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator, so FruitLabelCode("<>") reads the same value
                ' as FruitLabelCode. Only the setter passes the operator on, and every other
                ' readable property here behaves the same way.
                Return GetFilterValue(TABLE_NAME, FieldNames.FruitLabelCode, "")
            End Get
            Set(ByVal Value As String)
                ' The operator given in brackets, as in FruitLabelCode("<>") = value, reaches
                ' SetFilter unchanged, and nothing in this class checks it. What SetFilter accepts
                ' therefore decides which operators work. Leaving the operator out gives "=".
                ' Every setter in this part follows this same pattern.
                SetFilter(TABLE_NAME, FieldNames.FruitLabelCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' 4 character code with No logo on label
        ''' </summary>
        Public Property FruitLabelDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Getter and setter both key on FieldNames.FruitLabelDescription, so the getter
                ' looks up exactly what the setter stored. If only one of them were pointed at
                ' another constant, the property would read back a different column's filter from
                ' the one it sets.
                Return GetFilterValue(TABLE_NAME, FieldNames.FruitLabelDescription, "")
            End Get
            Set(ByVal Value As String)
                ' DbType.AnsiString declares the parameter as non-Unicode text, as opposed to
                ' DbType.String. Every text setter in this part uses AnsiString, so switching one
                ' column to Unicode means changing its setter here.
                SetFilter(TABLE_NAME, FieldNames.FruitLabelDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' 4 digit plu code
        ''' </summary>
        Public Property FruitLabelPlu(Optional ByVal arithOperator As String = "=") As String
            Get
                ' FieldNames.FruitLabelPlu holds "FruitLabelPLU", so the stored key uses that
                ' capitalised spelling and not the member name.
                Return GetFilterValue(TABLE_NAME, FieldNames.FruitLabelPlu, "")
            End Get
            Set(ByVal Value As String)
                ' The value is sent as a string. If the column is text, "<" and ">" compare
                ' character by character rather than by number: "999" sorts after "1000" because
                ' "9" comes after "1".
                SetFilter(TABLE_NAME, FieldNames.FruitLabelPlu, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The filter properties in this part run from FruitLabelCode to ExternalLoadRef in the
        ''' same order as the matching FieldNames constants near the end of that list, which makes
        ''' it easy to check the two against each other.
        ''' </summary>
        Public Property FruitLabelDatabar(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FruitLabelDatabar, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.FruitLabelDatabar, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ItemBrandCode and BrandCode are separate constants naming separate columns, so this
        ''' filter narrows only the ItemBrandCode column and leaves BrandCode and OrderlineBrandCode
        ''' unfiltered.
        ''' </summary>
        Public Property ItemBrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ItemBrandCode, "")
            End Get
            Set(ByVal Value As String)
                ' Same AnsiString pattern as the other text setters. Only the column constant
                ' changes from one property to the next, so copying a property means changing it
                ' in both the getter and the setter.
                SetFilter(TABLE_NAME, FieldNames.ItemBrandCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ItemBrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ItemBrandDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ItemBrandDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SubVarietyGroupCode is a separate column from SubVarietyCode in FieldNames. This filter
        ''' applies only to the group column.
        ''' </summary>
        Public Property SubVarietyGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SubVarietyGroupCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SubVarietyGroupCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SubVarietyGroupDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SubVarietyGroupDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FieldNames.GtinRawPackrun holds "GTINRawPackrun". Text searches for the column in SQL or
        ''' in mapped results need the capitalised form.
        ''' </summary>
        Public Property GtinRawPackrun(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GtinRawPackrun, "")
            End Get
            Set(ByVal Value As String)
                ' Raw and code values go to two different columns. Setting GtinRawPackrun does not
                ' filter GtinCodePackrun, and the reverse is also true.
                SetFilter(TABLE_NAME, FieldNames.GtinRawPackrun, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GtinCodePackrun(Optional ByVal arithOperator As String = "=") As String
            Get
                ' FieldNames.GtinCodePackrun holds "GTINCodePackrun", capitalised at the front
                ' like its raw counterpart above.
                Return GetFilterValue(TABLE_NAME, FieldNames.GtinCodePackrun, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.GtinCodePackrun, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Code and description are filtered independently. Setting both applies both conditions,
        ''' and a mismatch between them can leave nothing to match.
        ''' </summary>
        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CountryOfOriginCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.CountryOfOriginCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CountryOfOriginDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.CountryOfOriginDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SeasonCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SeasonCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The strings behind this member and the next one start with three capital letters, unlike
        ''' their member names. The hyphenated value and the plain value are two separate columns,
        ''' so a filter on one leaves the other open.
        ''' </summary>
        Public Property LidlLotHyphenated(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.LidlLotHyphenated, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.LidlLotHyphenated, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FieldNames.LidlLot is the unhyphenated column. Its string uses the same capitalised
        ''' prefix as the hyphenated one.
        ''' </summary>
        Public Property LidlLot(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.LidlLot, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.LidlLot, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SubVarietyDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SubVarietyDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackrunStartDate is the only filter in this part typed as Date; every other property
        ''' here takes and returns a String.
        ''' </summary>
        Public Property PackrunStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' CDate(Nothing) is Date.MinValue, midnight on 1 January of year 1, not a null. A
                ' Date can't hold Nothing, so this is the value passed as the default.
                Return GetFilterValue(TABLE_NAME, FieldNames.PackrunStartDate, CDate(Nothing))
            End Get
            Set(ByVal Value As Date)
                ' DbType.DateTime carries a time of day. If the column holds times other than
                ' midnight, an "=" filter only matches rows stamped at that exact instant, e.g.
                ' 08:30 on a given day will not match a filter set to midnight of that day.
                ' PackrunStartDateRangeSet covers a span instead.
                SetFilter(TABLE_NAME, FieldNames.PackrunStartDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set filter to compare PackrunStartDate between values
        ''' </summary>
        Public Sub PackrunStartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both dates are passed through unchanged and in this order, so callers give the
            ' earlier date as fromDate. This targets the same field as the PackrunStartDate
            ' property above.
            SetDateRange(TABLE_NAME, FieldNames.PackrunStartDate, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' ExternalLoadNumber and ExternalLoadRef are distinct columns with separate filters, so a
        ''' value meant for one does not match rows through the other.
        ''' </summary>
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExternalLoadNumber, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalLoadNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExternalLoadRef, "")
            End Get
            Set(ByVal Value As String)
                ' This setter is the last one in this part and matches the final FieldNames
                ' constant, ExternalLoadRef, which is also the last column in OpenRecordSelect.
                SetFilter(TABLE_NAME, FieldNames.ExternalLoadRef, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Declaring this keeps a public parameterless constructor. Visual Basic stops generating
        ''' the implicit one as soon as any constructor is declared, including one declared in
        ''' another partial part of this class.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

    Partial Public Class FieldNames

        ''' <summary>
        ''' Each value is the column name as it is sent to the database. Several differ in case from
        ''' their member names: PackId is "PackID", PoNumber is "PONumber", FruitLabelPlu is
        ''' "FruitLabelPLU" and GtinRawPackrun is "GTINRawPackrun". When writing SQL or mapping
        ''' columns by hand, copy the string, not the member name.
        ''' </summary>
        Public Const PackNumber = "PackNumber"
        ''' <summary>
        ''' Each constant names one view column. The list order is the column order OpenRecordSelect
        ''' returns, so code that reads result columns by position depends on this order.
        ''' </summary>
        Public Const PackedOnDate = "PackedOnDate"
        Public Const BestBeforeDate = "BestBeforeDate"
        Public Const DisplayUntilDate = "DisplayUntilDate"
        Public Const FruitPerPack = "FruitPerPack"
        Public Const CustomerBarcode = "CustomerBarcode"
        Public Const VendorNumber = "VendorNumber"
        Public Const FacilityCode = "FacilityCode"
        Public Const ProductCode = "ProductCode"
        Public Const ProductDescription = "ProductDescription"
        Public Const BatchCode = "BatchCode"
        Public Const ProduceCode = "ProduceCode"
        Public Const ProductSizeCode = "ProductSizeCode"
        Public Const ProductSizeDescription = "ProductSizeDescription"
        Public Const GradeCode = "GradeCode"
        Public Const GradeDescription = "GradeDescription"
        ''' <summary>
        ''' ProduceDescription sits apart from ProduceCode, with other columns between them. Readers
        ''' working by position must not assume that each code is followed directly by its
        ''' description.
        ''' </summary>
        Public Const ProduceDescription = "ProduceDescription"
        Public Const FacilityDescription = "FacilityDescription"
        Public Const PackId = "PackID"
        Public Const VarietyCode = "VarietyCode"
        Public Const VarietyDescription = "VarietyDescription"
        Public Const IpNumber = "IpNumber"
        Public Const HarvestDate = "HarvestDate"
        Public Const Weight = "Weight"
        Public Const LabelProductText = "LabelProductText"
        Public Const BrandCode = "BrandCode"
        Public Const BrandDescription = "BrandDescription"
        Public Const ExternalProductCode = "ExternalProductCode"
        Public Const PackrunCode = "PackrunCode"
        Public Const GraderCode = "GraderCode"
        Public Const GraderDescription = "GraderDescription"
        Public Const HandlingUnitCode = "HandlingUnitCode"
        Public Const HandlingUnitDescription = "HandlingUnitDescription"
        ''' <summary>
        ''' Here the description comes before the code, the reverse of the other Code/Description
        ''' pairs. OpenRecordSelect keeps that same reversed order.
        ''' </summary>
        Public Const PackTypeDescription = "PackTypeDescription"
        Public Const PackTypeCode = "PackTypeCode"
        Public Const GrowingRegionCode = "GrowingRegionCode"
        Public Const GrowingRegionDescription = "GrowingRegionDescription"
        Public Const LabelAddressText = "LabelAddressText"
        ''' <summary>
        ''' The string is "PalletID", with a capital D. PalletNumber, TempPalletNumber and
        ''' OriginalPalletNumber further down are separate columns.
        ''' </summary>
        Public Const PalletId = "PalletID"
        Public Const CustomerProductDescription = "CustomerProductDescription"
        Public Const SupplierModuleCode = "SupplierModuleCode"
        Public Const SupplierModuleDescription = "SupplierModuleDescription"
        ''' <summary>
        ''' The string has a capital P in "HPin". The Hpin and SupplierHpin columns below use a
        ''' lowercase p, so the exact spelling matters when matching by text.
        ''' </summary>
        Public Const SupplierModuleHPin = "SupplierModuleHPin"
        Public Const PlantingCode = "PlantingCode"
        Public Const PackerLabelAddressText = "PackerLabelAddressText"
        Public Const ProductOfText = "ProductOfText"
        Public Const CustomerProductNumber = "CustomerProductNumber"
        ''' <summary>
        ''' Plain "Hpin" with a lowercase p, unlike SupplierModuleHPin above.
        ''' </summary>
        Public Const Hpin = "Hpin"
        Public Const OrderNumber = "OrderNumber"
        Public Const CustomerCode = "CustomerCode"
        Public Const CustomerDescription = "CustomerDescription"
        Public Const MarketerCode = "MarketerCode"
        Public Const MarketerDescription = "MarketerDescription"
        Public Const MarketerAddress = "MarketerAddress"
        Public Const SupplierModuleAddress = "SupplierModuleAddress"
        Public Const HandlingUnitTypeDescription = "HandlingUnitTypeDescription"
        ''' <summary>
        ''' PONumber is one of several strings here that capitalise a short prefix. DespatchPONumber
        ''' below follows the same form.
        ''' </summary>
        Public Const PoNumber = "PONumber"
        Public Const ExtraText = "ExtraText"
        Public Const LargeText = "LargeText"
        Public Const Grower = "Grower"
        Public Const PackAlias = "PackAlias"
        Public Const GrowerDetail = "GrowerDetail"
        Public Const PropertyNumber = "PropertyNumber"
        Public Const ExportLabelCode = "ExportLabelCode"
        ''' <summary>
        ''' NzGapNumber keeps its member's casing in the string, while IcaNumber and MmCount further
        ''' down do not.
        ''' </summary>
        Public Const NzGapNumber = "NzGapNumber"
        Public Const NzGapExpiryDate = "NzGapExpiryDate"
        Public Const InwardsReceiptNumber = "InwardsReceiptNumber"
        ''' <summary>
        ''' From here to DespatchVendorNumber, each name repeats an earlier column with a Despatch
        ''' prefix, for example PONumber and DespatchPONumber. They are separate columns, not
        ''' aliases.
        ''' </summary>
        Public Const DespatchPoNumber = "DespatchPONumber"
        Public Const DespatchOrderNumber = "DespatchOrderNumber"
        Public Const DespatchFacilityCode = "DespatchFacilityCode"
        Public Const DespatchFacilityDescription = "DespatchFacilityDescription"
        Public Const DespatchLabelAddressText = "DespatchLabelAddressText"
        Public Const DespatchOrderDate = "DespatchOrderDate"
        Public Const DespatchMarketerCode = "DespatchMarketerCode"
        Public Const DespatchMarketerDescription = "DespatchMarketerDescription"
        Public Const DespatchMarketerAddress = "DespatchMarketerAddress"
        Public Const DespatchVendorNumber = "DespatchVendorNumber"
        Public Const JulianPackDate = "JulianPackDate"
        Public Const SupplierCode = "SupplierCode"
        Public Const SupplierDescription = "SupplierDescription"
        ''' <summary>
        ''' The string is "MMCount", fully capitalised at the front, while the member is MmCount.
        ''' </summary>
        Public Const MmCount = "MMCount"
        ''' <summary>
        ''' This value and the next one contain spaces, unlike the other names in this class. That
        ''' makes them invalid as bare SQL identifiers, so they have to be bracketed or quoted
        ''' wherever they are written into a statement.
        ''' </summary>
        Public Const ProductGS1NoBarcode = "Product GS1 No Barcode"
        Public Const ProductGS1NoBarcodeReadable = "Product GS1 No Barcode Readable"
        Public Const SupplierHpin = "SupplierHpin"
        Public Const PackWeight = "PackWeight"
        Public Const WeightOrQuantity = "WeightOrQuantity"
        Public Const DespatchDate = "DespatchDate"
        Public Const EstimatedArrivalDate = "EstimatedArrivalDate"
        Public Const PackJobHarvestDate = "PackJobHarvestDate"
        ''' <summary>
        ''' The string is "ICANumber", while the member is IcaNumber.
        ''' </summary>
        Public Const IcaNumber = "ICANumber"
        Public Const CustomLabelText = "CustomLabelText"
        Public Const GrowingMethodCode = "GrowingMethodCode"
        Public Const GrowingMethodDescription = "GrowingMethodDescription"
        Public Const PackHarvestDate = "PackHarvestDate"
        Public Const AvoPickCode = "AvoPickCode"
        Public Const PalletNumber = "PalletNumber"
        Public Const TempPalletNumber = "TempPalletNumber"
        Public Const OriginalPalletNumber = "OriginalPalletNumber"
        ''' <summary>
        ''' The string is "PackrunQCLot", with QC in capitals.
        ''' </summary>
        Public Const PackrunQcLot = "PackrunQCLot"
        Public Const PickerCode = "PickerCode"
        Public Const PickerFirstName = "PickerFirstName"
        Public Const PickerLastName = "PickerLastName"
        Public Const PickerPayrollCode = "PickerPayrollCode"
        Public Const ProductColourCode = "ProductColourCode"
        Public Const ProductColourDescription = "ProductColourDescription"
        ''' <summary>
        ''' The string is "PackJobID", with a capital D. PackrunId below keeps a lowercase d in its
        ''' string, so the two ID columns are spelled differently.
        ''' </summary>
        Public Const PackJobId = "PackJobID"
        Public Const ExternalProductBarCode = "ExternalProductBarCode"
        Public Const SequenceNumber = "SequenceNumber"
        Public Const AvoPackDate = "AvoPackDate"
        Public Const SizeOrCount = "SizeOrCount"
        Public Const PackerCode = "PackerCode"
        Public Const CustomerGroupLabelAddressText = "CustomerGroupLabelAddressText"
        Public Const SeedBatchCode = "SeedBatchCode"
        Public Const SubVarietyCode = "SubVarietyCode"
        Public Const PlantingTableCode = "PlantingTableCode"
        Public Const PackJobMarketCode = "PackJobMarketCode"
        ''' <summary>
        ''' Both the member and the string use a lowercase j in "Packjob", unlike PackJobMarketCode
        ''' above. Text lookups for this column must use that spelling.
        ''' </summary>
        Public Const PackjobMarketDescription = "PackjobMarketDescription"
        Public Const CertifiedSmutFree = "CertifiedSmutFree"
        ''' <summary>
        ''' The string is "SMUTCertNumber", while CertifiedSmutFree above keeps "Smut" in mixed
        ''' case.
        ''' </summary>
        Public Const SmutCertNumber = "SMUTCertNumber"
        Public Const PrintingStation = "PrintingStation"
        Public Const GerminationDate = "GerminationDate"
        Public Const SeedBatchPlantingDatePutOut = "SeedBatchPlantingDatePutOut"
        Public Const SeedingDate = "SeedingDate"
        Public Const QuantityPutOut = "QuantityPutOut"
        Public Const QuantitySeeded = "QuantitySeeded"
        Public Const PutOutBy = "PutOutBy"
        Public Const PrintingStationAreaName = "PrintingStationAreaName"
        Public Const PackJobOrderDate = "PackJobOrderDate"
        Public Const PackJobOrderRequiredBy = "PackJobOrderRequiredBy"
        Public Const SeedBatchRoomCode = "SeedBatchRoomCode"
        Public Const SeedBatchRoomDescription = "SeedBatchRoomDescription"
        Public Const SeedBatchPlantingTable = "SeedBatchPlantingTable"
        ''' <summary>
        ''' The string is "PackrunId", with a lowercase d, unlike PackJobID and PalletID.
        ''' </summary>
        Public Const PackrunId = "PackrunId"
        Public Const ProductionArea = "ProductionArea"
        ''' <summary>
        ''' From here to OrderlineProductOf, each name carries an Orderline prefix, many of them on
        ''' names also listed earlier, such as ProductCode and OrderlineProductCode. They are
        ''' distinct columns, so filtering or reading one does not touch the other.
        ''' </summary>
        Public Const OrderlineProductCode = "OrderlineProductCode"
        Public Const OrderlineProductDescription = "OrderlineProductDescription"
        Public Const OrderlineHandlingUnitCode = "OrderlineHandlingUnitCode"
        Public Const OrderlineHandlingUnitDescription = "OrderlineHandlingUnitDescription"
        Public Const OrderlineGradeCode = "OrderlineGradeCode"
        Public Const OrderlineGradeDescription = "OrderlineGradeDescription"
        Public Const OrderlineSizeCode = "OrderlineSizeCode"
        Public Const OrderlineSizeDescription = "OrderlineSizeDescription"
        Public Const OrderlineProduceCode = "OrderlineProduceCode"
        Public Const OrderlineProduceDescription = "OrderlineProduceDescription"
        Public Const OrderlineVarietyCode = "OrderlineVarietyCode"
        Public Const OrderlineVarietyDescription = "OrderlineVarietyDescription"
        Public Const OrderlinePackTypeCode = "OrderlinePackTypeCode"
        Public Const OrderlinePackTypeDescription = "OrderlinePackTypeDescription"
        Public Const OrderlineBrandCode = "OrderlineBrandCode"
        Public Const OrderlineBrandDescription = "OrderlineBrandDescription"
        Public Const OrderlineColourCode = "OrderlineColourCode"
        Public Const OrderlineColourDescription = "OrderlineColourDescription"
        Public Const OrderlineCustomLabelText = "OrderlineCustomLabelText"
        Public Const OrderlineLargeText = "OrderlineLargeText"
        Public Const OrderlineGrowingMethodCode = "OrderlineGrowingMethodCode"
        Public Const OrderlineGrowingMethodDescription = "OrderlineGrowingMethodDescription"
        ''' <summary>
        ''' The string is "OrderlineTCE", with TCE in capitals.
        ''' </summary>
        Public Const OrderlineTce = "OrderlineTCE"
        Public Const OrderlineWeight = "OrderlineWeight"
        Public Const OrderlineCount = "OrderlineCount"
        Public Const OrderlineLabelProductText = "OrderlineLabelProductText"
        Public Const OrderlineExternalProductCode = "OrderlineExternalProductCode"
        Public Const OrderlineExternalProductBarCode = "OrderlineExternalProductBarCode"
        ''' <summary>
        ''' OrderlineBestBeforeDays and OrderlineDisplayUntilDays are separate columns from
        ''' BestBeforeDate and DisplayUntilDate near the top of the list.
        ''' </summary>
        Public Const OrderlineBestBeforeDays = "OrderlineBestBeforeDays"
        Public Const OrderlineDisplayUntilDays = "OrderlineDisplayUntilDays"
        Public Const OrderlineProductOf = "OrderlineProductOf"
        ''' <summary>
        ''' From here to ExternalLoadRef, each constant has a matching filter property in
        ''' FilterArguments above, in the same order.
        ''' </summary>
        Public Const FruitLabelCode = "FruitLabelCode"
        Public Const FruitLabelDescription = "FruitLabelDescription"
        Public Const FruitLabelPlu = "FruitLabelPLU"
        Public Const FruitLabelDatabar = "FruitLabelDatabar"
        Public Const ItemBrandCode = "ItemBrandCode"
        Public Const ItemBrandDescription = "ItemBrandDescription"
        Public Const SubVarietyGroupCode = "SubVarietyGroupCode"
        Public Const SubVarietyGroupDescription = "SubVarietyGroupDescription"
        ''' <summary>
        ''' The strings here and on the next line capitalise GTIN, while the members GtinRawPackrun
        ''' and GtinCodePackrun do not.
        ''' </summary>
        Public Const GtinRawPackrun = "GTINRawPackrun"
        Public Const GtinCodePackrun = "GTINCodePackrun"
        Public Const CountryOfOriginCode = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription = "CountryOfOriginDescription"
        Public Const SeasonCode = "SeasonCode"
        ''' <summary>
        ''' The strings here and on the next line capitalise the prefix, while the members do not.
        ''' </summary>
        Public Const LidlLotHyphenated = "LIDLLotHyphenated"
        Public Const LidlLot = "LIDLLot"
        Public Const SubVarietyDescription = "SubVarietyDescription"
        ''' <summary>
        ''' PackrunStartDate is used both by the Date filter property and by
        ''' PackrunStartDateRangeSet. Renaming this string changes both.
        ''' </summary>
        Public Const PackrunStartDate = "PackrunStartDate"
        Public Const ExternalLoadNumber = "ExternalLoadNumber"
        ''' <summary>
        ''' ExternalLoadRef is the last constant and also the last column before FROM in
        ''' OpenRecordSelect.
        ''' </summary>
        Public Const ExternalLoadRef = "ExternalLoadRef"
        ''' <summary>
        ''' This column list repeats the FieldNames values in the same order. Adding or removing a
        ''' view column means changing both the constant and this text. The statement has no WHERE
        ''' or ORDER BY, so it does not fix the order of the rows it returns.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, FruitPerPack, CustomerBarcode, VendorNumber, FacilityCode, ProductCode, ProductDescription, BatchCode, ProduceCode, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, ProduceDescription, FacilityDescription, PackID, VarietyCode, VarietyDescription, IpNumber, HarvestDate, Weight, LabelProductText, BrandCode, BrandDescription, ExternalProductCode, PackrunCode, GraderCode, GraderDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeDescription, PackTypeCode, GrowingRegionCode, GrowingRegionDescription, LabelAddressText, PalletID, CustomerProductDescription, SupplierModuleCode, SupplierModuleDescription, SupplierModuleHPin, PlantingCode, PackerLabelAddressText, ProductOfText, CustomerProductNumber, Hpin, OrderNumber, CustomerCode, CustomerDescription, MarketerCode, MarketerDescription, MarketerAddress, SupplierModuleAddress, HandlingUnitTypeDescription, PONumber, ExtraText, LargeText, Grower, PackAlias, GrowerDetail, PropertyNumber, ExportLabelCode, NzGapNumber, NzGapExpiryDate, InwardsReceiptNumber, DespatchPONumber, DespatchOrderNumber, DespatchFacilityCode, DespatchFacilityDescription, DespatchLabelAddressText, DespatchOrderDate, DespatchMarketerCode, DespatchMarketerDescription, DespatchMarketerAddress, DespatchVendorNumber, JulianPackDate, SupplierCode, SupplierDescription, MMCount, Product GS1 No Barcode, Product GS1 No Barcode Readable, SupplierHpin, PackWeight, WeightOrQuantity, DespatchDate, EstimatedArrivalDate, PackJobHarvestDate, ICANumber, CustomLabelText, GrowingMethodCode, GrowingMethodDescription, PackHarvestDate, AvoPickCode, PalletNumber, TempPalletNumber, OriginalPalletNumber, PackrunQCLot, PickerCode, PickerFirstName, PickerLastName, PickerPayrollCode, ProductColourCode, ProductColourDescription, PackJobID, ExternalProductBarCode, SequenceNumber, AvoPackDate, SizeOrCount, PackerCode, CustomerGroupLabelAddressText, SeedBatchCode, SubVarietyCode, PlantingTableCode, PackJobMarketCode, PackjobMarketDescription, CertifiedSmutFree, SMUTCertNumber, PrintingStation, GerminationDate, SeedBatchPlantingDatePutOut, SeedingDate, QuantityPutOut, QuantitySeeded, PutOutBy, PrintingStationAreaName, PackJobOrderDate, PackJobOrderRequiredBy, SeedBatchRoomCode, SeedBatchRoomDescription, SeedBatchPlantingTable, PackrunId, ProductionArea, OrderlineProductCode, OrderlineProductDescription, OrderlineHandlingUnitCode, OrderlineHandlingUnitDescription, OrderlineGradeCode, OrderlineGradeDescription, OrderlineSizeCode, OrderlineSizeDescription, OrderlineProduceCode, OrderlineProduceDescription, OrderlineVarietyCode, OrderlineVarietyDescription, OrderlinePackTypeCode, OrderlinePackTypeDescription, OrderlineBrandCode, OrderlineBrandDescription, OrderlineColourCode, OrderlineColourDescription, OrderlineCustomLabelText, OrderlineLargeText, OrderlineGrowingMethodCode, OrderlineGrowingMethodDescription, OrderlineTCE, OrderlineWeight, OrderlineCount, OrderlineLabelProductText, OrderlineExternalProductCode, OrderlineExternalProductBarCode, OrderlineBestBeforeDays, OrderlineDisplayUntilDays, OrderlineProductOf, FruitLabelCode, FruitLabelDescription, FruitLabelPLU, FruitLabelDatabar, ItemBrandCode, ItemBrandDescription, SubVarietyGroupCode, SubVarietyGroupDescription, GTINRawPackrun, GTINCodePackrun, CountryOfOriginCode, CountryOfOriginDescription, SeasonCode, LIDLLotHyphenated, LIDLLot, SubVarietyDescription, PackrunStartDate, ExternalLoadNumber, ExternalLoadRef FROM dbo.vw_CustomLabelData"

    End Class

End Class
