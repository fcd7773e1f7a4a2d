' Names the columns of the database view dbo.vw_CustomPalletCardData, reads the view, and filters
' on some of its columns. FieldNames holds each column name as a string constant. OpenRecordSelect
' lists the same columns in one SELECT against the view, and ToArray returns the constants in that
' same order. A name, a SELECT position and an array index therefore refer to one column only
' while the three lists stay aligned. FilterArguments adds typed properties for the view's later
' columns: each getter calls GetFilterValue and each setter calls SetFilter, both with TABLE_NAME
' and a literal column name, so whatever those methods keep is the only state the properties
' touch.
Option Strict Off
Imports System.Data.SqlClient
Imports Torvovia.Core

Partial Public Class vw_CustomPalletCardData

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filters on the extra columns of this view. Each property reads and writes one filter
        ''' keyed by TABLE_NAME and a column name string, which must match the view column and its
        ''' FieldNames constant exactly. Only the setter uses arithOperator; the getter returns the
        ''' stored value whatever operator is passed.
        ''' </summary>
        Public Property GtinRawPackrun(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The fallback passed is vbNullString, which is Nothing and not an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "GTINRawPackrun", vbNullString)
            End Get
            Set(ByVal Value As String)
                ' Bound as DbType.AnsiString, which SqlClient sends as a varchar parameter. Every
                ' string filter in this class uses the same type.
                SetFilter(TABLE_NAME, "GTINRawPackrun", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The column literal is "GTINCodePackrun", with GTIN in capitals, while the property is
        ''' GtinCodePackrun. The literal, not the property name, is what has to match the view
        ''' column and FieldNames.GtinCodePackrun, so a rename of the column changes the two
        ''' literals below and the constant, not this declaration.
        ''' </summary>
        Public Property GtinCodePackrun(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GTINCodePackrun", vbNullString)
            End Get
            Set(ByVal Value As String)
                ' Value and arithOperator reach SetFilter unchanged. The setter neither trims nor
                ' changes case, so "abc" and "ABC" arrive as two different values, and any
                ' normalising has to happen before assignment.
                SetFilter(TABLE_NAME, "GTINCodePackrun", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' With the default operator, a plain assignment such as args.CountryOfOriginCode = "AB"
        ''' passes "=" to SetFilter, while args.CountryOfOriginCode("&lt;&gt;") = "AB" passes
        ''' "&lt;&gt;" instead. Every property in this class takes its operator this way, and the
        ''' operator string is never checked here.
        ''' </summary>
        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginCode", vbNullString)
            End Get
            Set(ByVal Value As String)
                ' A Value of Nothing is handed to SetFilter as it is. None of these setters tests
                ' for Nothing or an empty string before the call, so how such a value is treated
                ' rests with SetFilter.
                SetFilter(TABLE_NAME, "CountryOfOriginCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the description column, not the code. Setting both this and CountryOfOriginCode
        ''' gives two filters under two different column names, one for each property.
        ''' </summary>
        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginDescription", vbNullString)
            End Get
            Set(ByVal Value As String)
                ' AnsiString maps to a non-Unicode varchar parameter, so characters outside the
                ' database code page may not round-trip in a free-text description value such as
                ' this one.
                SetFilter(TABLE_NAME, "CountryOfOriginDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Typed String and bound as AnsiString like the text columns, so a quantity is passed as
        ''' text, for example "12". The setter does no numeric parsing or range check on it.
        ''' </summary>
        Public Property InwardsQuantity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsQuantity", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "InwardsQuantity", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The column literal "SeasonCode" equals the property name and FieldNames.SeasonCode. The
        ''' string is still written out here rather than taken from the constant, so changing one
        ''' does not change the other.
        ''' </summary>
        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeasonCode", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SeasonCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' RegionCode and RegionDescription filter their own view columns. They do not touch
        ''' GrowingRegionCode or GrowingRegionDescription, which have FieldNames constants and
        ''' SELECT columns but no property among these filters.
        ''' </summary>
        Public Property RegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "RegionCode", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "RegionCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property RegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "RegionDescription", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "RegionDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' With a fallback of 0, reading 0 back cannot tell a filter set to 0 from no filter.
        ''' </summary>
        Public Property ProductTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The fallback literal 0 is an Integer and widens to Decimal for the Of Decimal
                ' call, so no conversion can fail here.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ProductTCE", 0)
            End Get
            Set(ByVal Value As Decimal)
                ' Bound as DbType.Decimal, so a value such as 1.25D keeps its fractional part when
                ' passed. Any operator string given, for example ">=", goes to SetFilter along
                ' with it.
                SetFilter(TABLE_NAME, "ProductTCE", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The column literal keeps the spelling "Colour", the same as FieldNames.ProductColourCode
        ''' and the SELECT list, so a spelling change has to reach all three.
        ''' </summary>
        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductColourCode", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductColourCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Pairs with ProductColourCode on a separate column. Setting both gives two independent
        ''' filters, one per column name.
        ''' </summary>
        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductColourDescription", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductColourDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Nothing as a DateTime is DateTime.MinValue, so reading MinValue back cannot tell a
        ''' fallback from a filter set to that date.
        ''' </summary>
        Public Property ReceiptedEarliestPackDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "ReceiptedEarliestPackDate", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                ' Bound as DbType.DateTime and given one value and one operator.
                ' ReceiptedEarliestPackDateRangeSet works on the same column name but passes both
                ' ends to SetDateRange in a single call.
                SetFilter(TABLE_NAME, "ReceiptedEarliestPackDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on the same ReceiptedEarliestPackDate column that the property
        ''' above filters. Both dates are passed unchecked, so their order and whether the ends are
        ''' inclusive are left to SetDateRange.
        ''' </summary>
        Public Sub ReceiptedEarliestPackDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Has no getter and no operator argument. The column literal repeats the one in the
            ' scalar property, so a rename of the column means changing both literals as well as
            ' the constant.
            SetDateRange(TABLE_NAME, "ReceiptedEarliestPackDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Filtered as a String bound as AnsiString, not as DbType.DateTime, so a value is passed
        ''' as text. No range setter exists for it as one does for ReceiptedEarliestPackDate.
        ''' </summary>
        Public Property GtinCodeDespatchDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GTINCodeDespatchDate", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GTINCodeDespatchDate", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The literals "GTINRawDespatchDate" and "GTINCodeDespatchDate" differ only in Raw versus
        ''' Code. Copying one property into the other without changing both literals would put the
        ''' filter on the wrong column with no error.
        ''' </summary>
        Public Property GtinRawDespatchDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GTINRawDespatchDate", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GTINRawDespatchDate", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Only the description has a filter property. SubVarietyCode has a FieldNames constant and
        ''' a SELECT column but no property among these filters.
        ''' </summary>
        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The literal ends in capital "HU", as FieldNames.WeightOrQuantityHu does. As with
        ''' ProductTce, the getter's fallback is 0, so an unset filter and a filter of 0 read back
        ''' the same.
        ''' </summary>
        Public Property WeightOrQuantityHu(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "WeightOrQuantityHU", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "WeightOrQuantityHU", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Another column passed as AnsiString text. Unlike ReceiptedEarliestPackDate, it has no
        ''' DateTime type and no range setter.
        ''' </summary>
        Public Property GtinEarliestPackDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GTINEarliestPackDate", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GTINEarliestPackDate", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The list property ReceiptPickTypeIds has no getter, so this Integer getter is the only
        ''' read among these properties under the column name "ReceiptPickTypeId".
        ''' </summary>
        Public Property ReceiptPickTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The Integer fallback 0 reads back the same as a filter set to id 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ReceiptPickTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                ' Bound as DbType.Int32, so this scalar setter passes a single 32-bit id with its
                ' operator.
                SetFilter(TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only because it takes a list. It filters the same ReceiptPickTypeId column as the
        ''' scalar property, so the column name must stay the same in both. The list goes to
        ''' SetFilter unchecked, including when it is Nothing or empty.
        ''' </summary>
        Public WriteOnly Property ReceiptPickTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' The last two arguments both carry "ReceiptPickTypeIds", the property's own name,
                ' while the column argument stays "ReceiptPickTypeId". The same DbType.Int32 as
                ' the scalar setter is passed even though Value is a whole List(Of Integer).
                SetFilter(TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, Value, arithOperator,
                "ReceiptPickTypeIds", "ReceiptPickTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' The receipt pick type is filtered through three columns: this code, its description and
        ''' the integer id. PickTypeCode and PickTypeDescription are different view columns with no
        ''' filter properties here.
        ''' </summary>
        Public Property ReceiptPickTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptPickTypeCode", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ReceiptPickTypeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ReceiptPickTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptPickTypeDescription", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ReceiptPickTypeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The literal is "PackrunQCLot", with QC in capitals unlike the property name. It matches
        ''' the value of FieldNames.PackrunQcLot.
        ''' </summary>
        Public Property PackrunQcLot(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunQCLot", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackrunQCLot", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Nothing as a Boolean is False, so reading False back cannot tell a fallback from a
        ''' filter set to False.
        ''' </summary>
        Public Property FillByWeight(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "FillByWeight", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                ' Bound as DbType.Boolean, which SqlClient sends as a bit parameter. Assigning
                ' Nothing to a Boolean gives False, so this property has no way to pass "no
                ' filter" through Value.
                SetFilter(TABLE_NAME, "FillByWeight", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is the last filter property, and its column is also last in OpenRecordSelect and
        ''' ToArray. A view column added after it has to take over the final SELECT position, the
        ''' one without a trailing comma.
        ''' </summary>
        Public Property FacilityLabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityLabelAddressText", vbNullString)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "FacilityLabelAddressText", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names of dbo.vw_CustomPalletCardData as string constants. The value, not the member
    ''' name, is what the view returns: PoNumber is "PONumber", ReportingUnitId is "ReportingUnitID"
    ''' and SmutCertNumber is "SMUTCertNumber". Const values are compiled into the code that uses
    ''' them, so changing a value needs that code rebuilt as well.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' First column of OpenRecordSelect and element 0 of ToArray, so a reader opened with that
        ''' query returns it at ordinal 0.
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const IpNumber As String = "IpNumber"
        Public Const Units As String = "Units"
        ''' <summary>
        ''' PackedOnDate and EarliestPackedOnDate, like BestBeforeDate and EarliestBestBeforeDate
        ''' below, are separate view columns, each with its own constant and SELECT entry.
        ''' </summary>
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const EarliestPackedOnDate As String = "EarliestPackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const EarliestBestBeforeDate As String = "EarliestBestBeforeDate"
        Public Const DisplayUntilDate As String = "DisplayUntilDate"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const CustomerBarcode As String = "CustomerBarcode"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const BatchCode As String = "BatchCode"
        Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
        Public Const GrowingRegionCode As String = "GrowingRegionCode"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const Weight As String = "Weight"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const BrandCode As String = "BrandCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const ConsignmentNo As String = "ConsignmentNo"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        ''' <summary>
        ''' The value uses capital "GTIN" while the member is GtinCode. GtinRaw, FruitLabelPlu and
        ''' the GTIN-named constants further down follow the same pattern, and only the value has to
        ''' match the view.
        ''' </summary>
        Public Const GtinCode As String = "GTINCode"
        Public Const FullPalletNumber As String = "FullPalletNumber"
        Public Const TrimPalletNumber As String = "TrimPalletNumber"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        ''' <summary>
        ''' The value keeps a capital P, "SupplierModuleHPin", and has no space. PlantingHpin and
        ''' SupplierHpin below have different casing, and their values contain a space.
        ''' </summary>
        Public Const SupplierModuleHPin As String = "SupplierModuleHPin"
        Public Const BlockDate As String = "BlockDate"
        Public Const GtinRaw As String = "GTINRaw"
        Public Const SupplierCode As String = "SupplierCode"
        ''' <summary>
        ''' The value contains a space, so OpenRecordSelect writes it as [Planting Hpin]. The
        ''' constant itself carries no brackets: SQL text built from it needs them added, while a
        ''' lookup by column name in a result set uses the value as it is.
        ''' </summary>
        Public Const PlantingHpin As String = "Planting Hpin"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        ''' <summary>
        ''' Bracketed the same way as PlantingHpin: [Supplier Hpin] in the SELECT, plain text in
        ''' this constant.
        ''' </summary>
        Public Const SupplierHpin As String = "Supplier Hpin"
        Public Const MarketerCode As String = "MarketerCode"
        Public Const MarketerDescription As String = "MarketerDescription"
        Public Const MarketerAddress As String = "MarketerAddress"
        Public Const SupplierModuleAddress As String = "SupplierModuleAddress"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const DespatchDocComment As String = "DespatchDocComment"
        Public Const PropertyNumber As String = "PropertyNumber"
        Public Const SupplierAlias As String = "SupplierAlias"
        Public Const AddressSingleLine As String = "AddressSingleLine"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const ScientificName As String = "ScientificName"
        Public Const DespatchPalletId As String = "DespatchPalletId"
        Public Const PackrunId As String = "PackrunId"
        Public Const ExcludedMarkets As String = "ExcludedMarkets"
        Public Const WeightOrQuantity As String = "WeightOrQuantity"
        Public Const FormattedAddress As String = "FormattedAddress"
        Public Const AllocatedOrder As String = "AllocatedOrder"
        Public Const AllocatedCustomerDescription As String = "AllocatedCustomerDescription"
        Public Const AllocatedTransportCode As String = "AllocatedTransportCode"
        Public Const AllocatedTransportCompany As String = "AllocatedTransportCompany"
        Public Const SpecWeight As String = "SpecWeight"
        Public Const ActualPackWeight As String = "ActualPackWeight"
        Public Const ReportingUnitId As String = "ReportingUnitID"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        ''' <summary>
        ''' COLUMN is a reserved word in T-SQL. OpenRecordSelect brackets this and Row as [Column]
        ''' and [Row], while the constants hold the bare names.
        ''' </summary>
        Public Const Column As String = "Column"
        Public Const Row As String = "Row"
        Public Const Room As String = "Room"
        Public Const CareOf As String = "CareOf"
        Public Const CustomLabelText As String = "CustomLabelText"
        Public Const GardeLinAddress As String = "GardeLinAddress"
        Public Const CityTown As String = "CityTown"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
        Public Const PackHarvestDate As String = "PackHarvestDate"
        Public Const EarliestHarvestDate As String = "EarliestHarvestDate"
        Public Const HarvestEventCode As String = "HarvestEventCode"
        Public Const BinCardComment As String = "BinCardComment"
        Public Const SeedBatchCode As String = "SeedBatchCode"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const PlantingTableCode As String = "PlantingTableCode"
        Public Const PackjobMarketCode As String = "PackjobMarketCode"
        Public Const PackjobMarketDescription As String = "PackjobMarketDescription"
        Public Const CertifiedSmutFree As String = "CertifiedSmutFree"
        Public Const SmutCertNumber As String = "SMUTCertNumber"
        Public Const PickerCode As String = "PickerCode"
        Public Const PickerFirstName As String = "PickerFirstName"
        Public Const PickerLastName As String = "PickerLastName"
        Public Const NzGapNumber As String = "NzGapNumber"
        Public Const NzGapExpiryDate As String = "NzGapExpiryDate"
        Public Const StorageTypeCode As String = "StorageTypeCode"
        Public Const StorageTypeDescription As String = "StorageTypeDescription"
        Public Const PickTypeCode As String = "PickTypeCode"
        Public Const PickTypeDescription As String = "PickTypeDescription"
        Public Const Comment As String = "Comment"
        Public Const LatestReceiptedDate As String = "LatestReceiptedDate"
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"
        Public Const FruitLabelCode As String = "FruitLabelCode"
        Public Const FruitLabelDescription As String = "FruitLabelDescription"
        ''' <summary>
        ''' The value ends in capital "PLU", matching the SELECT entry FruitLabelPLU.
        ''' </summary>
        Public Const FruitLabelPlu As String = "FruitLabelPLU"
        Public Const FruitLabelDatabar As String = "FruitLabelDatabar"
        ''' <summary>
        ''' From here to the end, each constant has a FilterArguments property for the same column.
        ''' Those properties pass the column name as a literal rather than this constant, so a
        ''' rename must change both places.
        ''' </summary>
        Public Const GtinRawPackrun As String = "GTINRawPackrun"
        Public Const GtinCodePackrun As String = "GTINCodePackrun"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const InwardsQuantity As String = "InwardsQuantity"
        Public Const SeasonCode As String = "SeasonCode"
        Public Const RegionCode As String = "RegionCode"
        Public Const RegionDescription As String = "RegionDescription"
        Public Const ProductTce As String = "ProductTCE"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        Public Const ReceiptedEarliestPackDate As String = "ReceiptedEarliestPackDate"
        Public Const GtinCodeDespatchDate As String = "GTINCodeDespatchDate"
        Public Const GtinRawDespatchDate As String = "GTINRawDespatchDate"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const WeightOrQuantityHu As String = "WeightOrQuantityHU"
        Public Const GtinEarliestPackDate As String = "GTINEarliestPackDate"
        ''' <summary>
        ''' Serves both FilterArguments.ReceiptPickTypeId and ReceiptPickTypeIds. There is no plural
        ''' constant, because both properties filter this one column.
        ''' </summary>
        Public Const ReceiptPickTypeId As String = "ReceiptPickTypeId"
        Public Const ReceiptPickTypeCode As String = "ReceiptPickTypeCode"
        Public Const ReceiptPickTypeDescription As String = "ReceiptPickTypeDescription"
        Public Const PackrunQcLot As String = "PackrunQCLot"
        Public Const FillByWeight As String = "FillByWeight"
        Public Const FacilityLabelAddressText As String = "FacilityLabelAddressText"

        ''' <summary>
        ''' The column list must keep the same order as ToArray and the same names as the FieldNames
        ''' constants, so a new view column goes into all three. Every item starts with a space and
        ''' ends with a comma, except the last. The last ends in a space so it does not run into
        ''' FROM. Lines that end in "&amp;" without "_" use implicit line continuation, and both
        ''' styles join into one constant string at compile time.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
            " PalletId," & _
            " PalletNumber," & _
            " PalletTypeCode," & _
            " PalletTypeDescription," & _
            " FacilityCode," & _
            " FacilityDescription," & _
            " IpNumber," & _
            " Units," & _
            " PackedOnDate," & _
            " EarliestPackedOnDate," & _
            " BestBeforeDate," & _
            " EarliestBestBeforeDate," & _
            " DisplayUntilDate," & _
            " FruitPerPack," & _
            " CustomerBarcode," & _
            " VendorNumber," & _
            " ProductCode," & _
            " ProductDescription," & _
            " ProductGroupCode," & _
            " ProductGroupDescription," & _
            " BatchCode," & _
            " GrowingRegionDescription," & _
            " GrowingRegionCode," & _
            " PackTypeCode," & _
            " PackTypeDescription," & _
            " HandlingUnitDescription," & _
            " HandlingUnitCode," & _
            " ExternalProductCode," & _
            " ExternalProductBarCode," & _
            " BrandDescription," & _
            " LabelProductText," & _
            " Weight," & _
            " HarvestDate," & _
            " BrandCode," & _
            " VarietyDescription," & _
            " VarietyCode," & _
            " ProduceCode," & _
            " GradeDescription," & _
            " GradeCode," & _
            " ProductSizeDescription," & _
            " ProductSizeCode," & _
            " ProduceDescription," & _
            " CustomerProductDescription," & _
            " CustomerProductNumber," & _
            " DespatchRef," & _
            " ConsignmentNo," & _
            " EstimatedArrivalDate," & _
            " OrderNumber," & _
            " PONumber," & _
            " GTINCode," & _
            " FullPalletNumber," & _
            " TrimPalletNumber," & _
            " CustomerCode," & _
            " CustomerDescription," & _
            " SupplierModuleDescription," & _
            " SupplierModuleCode," & _
            " SupplierModuleHPin," & _
            " BlockDate," & _
            " GTINRaw," & _
            " SupplierCode," & _
            " [Planting Hpin]," &
            " PlantingCode," & _
            " SupplierDescription," &
            " [Supplier Hpin]," &
            " MarketerCode," & _
            " MarketerDescription," & _
            " MarketerAddress," & _
            " SupplierModuleAddress," & _
            " ReceiptedDate," & _
            " InwardsReceiptNumber," & _
            " ExternalLoadNumber," & _
            " ExternalLoadRef," & _
            " PackrunCode," & _
            " DespatchDocComment," & _
            " PropertyNumber," &
            " SupplierAlias," &
            " AddressSingleLine," &
            " DespatchDate," & _
            " ScientificName," & _
            " DespatchPalletId," & _
            " PackrunId," & _
            " ExcludedMarkets," & _
            " WeightOrQuantity," & _
            " FormattedAddress," & _
            " AllocatedOrder," & _
            " AllocatedCustomerDescription," & _
            " AllocatedTransportCode," & _
            " AllocatedTransportCompany," & _
            " SpecWeight," & _
            " ActualPackWeight," & _
            " ReportingUnitID," & _
            " TransportCompanyCode," & _
        " TransportCompanyDescription," & _
            " [Column]," & _
            " [Row]," & _
            " Room," & _
            " CareOf," & _
            " CustomLabelText," & _
            " GardeLinAddress," & _
            " CityTown," & _
            " GrowingMethodCode," & _
            " GrowingMethodDescription," & _
            " PackHarvestDate," & _
            " EarliestHarvestDate," & _
            " HarvestEventCode," & _
            " BinCardComment," & _
            " SeedBatchCode," & _
        " SubVarietyCode," & _
        " PlantingTableCode," & _
        " PackjobMarketCode," & _
        " PackjobMarketDescription," & _
            " CertifiedSmutFree," & _
            " SMUTCertNumber," & _
            " PickerCode," & _
            " PickerFirstName," & _
            " PickerLastName," & _
            " NzGapNumber," & _
            " NzGapExpiryDate," & _
            " StorageTypeCode," & _
            " StorageTypeDescription," & _
            " PickTypeCode," & _
            " PickTypeDescription," & _
            " Comment," & _
            " LatestReceiptedDate," & _
        " AlternatePalletNumber," & _
        " FruitLabelCode," & _
        " FruitLabelDescription," & _
        " FruitLabelPLU," & _
        " FruitLabelDatabar," & _
        " GTINRawPackrun," & _
        " GTINCodePackrun," & _
        " CountryOfOriginCode," & _
        " CountryOfOriginDescription," & _
        " InwardsQuantity," & _
        " SeasonCode," & _
        " RegionCode," & _
        " RegionDescription," & _
        " ProductTCE," & _
        " ProductColourCode," & _
        " ProductColourDescription," & _
        " ReceiptedEarliestPackDate," & _
        " GTINCodeDespatchDate," & _
        " GTINRawDespatchDate," & _
        " SubVarietyDescription," & _
        " WeightOrQuantityHU," & _
        " GTINEarliestPackDate," & _
        " ReceiptPickTypeId," & _
        " ReceiptPickTypeCode," & _
        " ReceiptPickTypeDescription," & _
        " PackrunQCLot," & _
        " FillByWeight," & _
        " FacilityLabelAddressText " & _
        "FROM dbo.vw_CustomPalletCardData"
        ''' <summary>
        ''' Returns a new array on each call, so a caller may change or sort it without affecting
        ''' other callers. The order matches the column order of OpenRecordSelect, so an index into
        ''' this array lines up with a column ordinal of that query only while both lists are edited
        ''' together.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Each element is a constant's value, so the array holds "Planting Hpin" and "Column"
            ' without the brackets that OpenRecordSelect adds. For example, index 0 is "PalletId"
            ' and the last element is "FacilityLabelAddressText", the same as the first and last
            ' SELECT columns.
            Return New String() {
                PalletId,
                PalletNumber,
                PalletTypeCode,
                PalletTypeDescription,
                FacilityCode,
                FacilityDescription,
                IpNumber,
                Units,
                PackedOnDate,
                EarliestPackedOnDate,
                BestBeforeDate,
                EarliestBestBeforeDate,
                DisplayUntilDate,
                FruitPerPack,
                CustomerBarcode,
                VendorNumber,
                ProductCode,
                ProductDescription,
                ProductGroupCode,
                ProductGroupDescription,
                BatchCode,
                GrowingRegionDescription,
                GrowingRegionCode,
                PackTypeCode,
                PackTypeDescription,
                HandlingUnitDescription,
                HandlingUnitCode,
                ExternalProductCode,
                ExternalProductBarCode,
                BrandDescription,
                LabelProductText,
                Weight,
                HarvestDate,
                BrandCode,
                VarietyDescription,
                VarietyCode,
                ProduceCode,
                GradeDescription,
                GradeCode,
                ProductSizeDescription,
                ProductSizeCode,
                ProduceDescription,
                CustomerProductDescription,
                CustomerProductNumber,
                DespatchRef,
                ConsignmentNo,
                EstimatedArrivalDate,
                OrderNumber,
                PoNumber,
                GtinCode,
                FullPalletNumber,
                TrimPalletNumber,
                CustomerCode,
                CustomerDescription,
                SupplierModuleDescription,
                SupplierModuleCode,
                SupplierModuleHPin,
                BlockDate,
                GtinRaw,
                SupplierCode,
                PlantingHpin,
                PlantingCode,
                SupplierDescription,
                SupplierHpin,
                MarketerCode,
                MarketerDescription,
                MarketerAddress,
                SupplierModuleAddress,
                ReceiptedDate,
                InwardsReceiptNumber,
                ExternalLoadNumber,
                ExternalLoadRef,
                PackrunCode,
                DespatchDocComment,
                PropertyNumber,
                SupplierAlias,
                AddressSingleLine,
                DespatchDate,
                ScientificName,
                DespatchPalletId,
                PackrunId,
                ExcludedMarkets,
                WeightOrQuantity,
                FormattedAddress,
                AllocatedOrder,
                AllocatedCustomerDescription,
                AllocatedTransportCode,
                AllocatedTransportCompany,
                SpecWeight,
                ActualPackWeight,
                ReportingUnitId,
                TransportCompanyCode,
                TransportCompanyDescription,
                Column,
                Row,
                Room,
                CareOf,
                CustomLabelText,
                GardeLinAddress,
                CityTown,
                GrowingMethodCode,
                GrowingMethodDescription,
                PackHarvestDate,
                EarliestHarvestDate,
                HarvestEventCode,
                BinCardComment,
                SeedBatchCode,
                SubVarietyCode,
                PlantingTableCode,
                PackjobMarketCode,
                PackjobMarketDescription,
                CertifiedSmutFree,
                SmutCertNumber,
                PickerCode,
                PickerFirstName,
                PickerLastName,
                NzGapNumber,
                NzGapExpiryDate,
                StorageTypeCode,
                StorageTypeDescription,
                PickTypeCode,
                PickTypeDescription,
                Comment,
                LatestReceiptedDate,
                AlternatePalletNumber,
                FruitLabelCode,
                FruitLabelDescription,
                FruitLabelPlu,
                FruitLabelDatabar,
                GtinRawPackrun,
                GtinCodePackrun,
                CountryOfOriginCode,
                CountryOfOriginDescription,
                InwardsQuantity,
                SeasonCode,
                RegionCode,
                RegionDescription,
                ProductTce,
                ProductColourCode,
                ProductColourDescription,
                ReceiptedEarliestPackDate,
                GtinCodeDespatchDate,
                GtinRawDespatchDate,
                SubVarietyDescription,
                WeightOrQuantityHu,
                GtinEarliestPackDate,
                ReceiptPickTypeId,
                ReceiptPickTypeCode,
                ReceiptPickTypeDescription,
                PackrunQcLot,
                FillByWeight,
                FacilityLabelAddressText
            }
                End Function
            End Class

End Class
