' Maps the columns of the vw_PalletReportServerMode view to string constants and builds column
' filters on them. Each FilterArguments property sends TABLE_NAME, a FieldNames constant, a DbType
' and an operator to SetFilter, which it inherits from BaseFilterArguments. Its getter reads the
' value back with GetFilterValue, keyed on the same table and column, and supplies a default for
' its type. FieldNames joins the same constants into a compile-time SELECT over
' dbo.vw_PalletReportServerMode, and ToArray returns them in declaration order. The SQL, the array
' and the filters all share the constant values, so a change to a value reaches all three.
#Region "Imports"

Imports System.Data.Common
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Imports Torvovia.Core

Imports DorleZa.BusinessObjects.Validation

Imports Z.BulkOperations

#End Region

Partial Public Class vw_PalletReportServerMode

#Region "Filter Arguments"

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' This Specifies filter on "ReceiptPickTypeDescription" column in the "vw_PalletReportServerMode" table
        ''' </summary>
        ''' <param name="arithOperator">The Arithmetic operator to be used for the filter</param>
        ''' <value>Value to filter on</value>
        Public Property ReceiptPickTypeDescription(Optional ByVal arithOperator As String = EQUALS_OPERATOR) As String
            Get
                ' The arithOperator argument is not used when reading. The getter looks the
                ' value up by table and column only and passes "" as its default.
                Return Me.GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, vw_PalletReportServerMode.FieldNames.ReceiptPickTypeDescription, "")
            End Get
            Set(ByVal value As String)
                ' The operator is taken from the property argument at set time.
                ' ReceiptPickTypeDescription(op) = value filters with op, while a plain
                ' assignment uses EQUALS_OPERATOR.
                Me.SetFilter(vw_PalletReportServerMode.TABLE_NAME, vw_PalletReportServerMode.FieldNames.ReceiptPickTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This Specifies filter on "SupplierModuleId" column in the "vw_PalletReportServerMode" table
        ''' </summary>
        ''' <param name="arithOperator">The Arithmetic operator to be used for the filter</param>
        ''' <value>Value to filter on</value>
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = EQUALS_OPERATOR) As Integer
            Get
                ' 0 is passed as the default. If GetFilterValue returns the default when no
                ' filter exists, a result of 0 alone does not show whether a filter was set,
                ' because 0 can also be set as a filter value.
                Return Me.GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, vw_PalletReportServerMode.FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal value As Integer)
                ' DbType.Int32 matches the Integer property type. This setter and
                ' SupplierModuleIds both write to the same column,
                ' FieldNames.SupplierModuleId.
                Me.SetFilter(vw_PalletReportServerMode.TABLE_NAME, vw_PalletReportServerMode.FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This Specifies filter on "SupplierModuleId" column in the "vw_PalletReportServerMode" table
        ''' </summary>
        ''' <param name="arithOperator">The Arithmetic operator to be used for the filter</param>
        ''' <value>Value to filter on</value>
        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = EQUALS_OPERATOR) As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The whole list goes to SetFilter with DbType.Int32 and with two extra
                ' arguments, both "SupplierModuleIds", which the single-value setter does not
                ' pass. The property is write-only, so the list cannot be read back through
                ' it.
                Me.SetFilter(vw_PalletReportServerMode.TABLE_NAME, vw_PalletReportServerMode.FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        ''' <summary>
        ''' This Specifies filter on "OrderSupplierModule" column in the "vw_PalletReportServerMode" table
        ''' </summary>
        ''' <param name="arithOperator">The Arithmetic operator to be used for the filter</param>
        ''' <value>Value to filter on</value>
        Public Property OrderSupplierModule(Optional ByVal arithOperator As String = EQUALS_OPERATOR) As String
            Get
                ' This is a text filter on its own column, apart from the integer
                ' SupplierModuleId filters above. Its value is sent as a string, not an Int32.
                Return Me.GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, vw_PalletReportServerMode.FieldNames.OrderSupplierModule, "")
            End Get
            Set(ByVal value As String)
                ' Like ReceiptPickTypeDescription, the getter ignores the operator argument
                ' and falls back to "".
                Me.SetFilter(vw_PalletReportServerMode.TABLE_NAME, vw_PalletReportServerMode.FieldNames.OrderSupplierModule, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "Field Name"

    ''' <summary>
    ''' This class has constants defined for all Fields in the "vw_PalletReportServerMode" table
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Each constant's value is the column name as the view spells it. OpenRecordSelect,
        ''' ToArray and the filters all use the value, not the member name. Where the two
        ''' differ, as in PalletStatusId = "PalletStatusID", change the value only when the
        ''' view's column itself changes.
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        ''' <summary>
        ''' PalletNumber and FullPalletNumber are two separate columns, and nothing in this class
        ''' derives one from the other. Editing one constant leaves the other, and its place in
        ''' OpenRecordSelect and ToArray, unchanged.
        ''' </summary>
        Public Const PalletNumber As String = "PalletNumber"
        Public Const FullPalletNumber As String = "FullPalletNumber"
        ''' <summary>
        ''' AlternatePalletNumber comes directly after FullPalletNumber in both the SELECT and
        ''' ToArray. A column inserted here has to go in at the same place in both lists. Any caller
        ''' that reads ToArray by index then finds every later name one slot further along.
        ''' </summary>
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"
        ''' <summary>
        ''' AllowMixedMaterial and MixedMaterial are distinct columns with overlapping names.
        ''' Filters and the SELECT match them by exact value, so one never stands in for the other.
        ''' A lookup by substring, however, would find "MixedMaterial" inside "AllowMixedMaterial".
        ''' </summary>
        Public Const AllowMixedMaterial As String = "AllowMixedMaterial"
        Public Const MixedMaterial As String = "MixedMaterial"
        ''' <summary>
        ''' The value ends in "ID" while the member ends in "Id". PalletTypeId, BrandId,
        ''' ProductGroupId, ItemBrandId and PackrunTypeId below follow the same pattern.
        ''' </summary>
        Public Const PalletStatusId As String = "PalletStatusID"
        ''' <summary>
        ''' From here, most entities follow an Id, Code, Description order. That order is repeated
        ''' unchanged in OpenRecordSelect and ToArray, and it decides the column order of any result
        ''' built from the SELECT.
        ''' </summary>
        Public Const PalletStatusDescription As String = "PalletStatusDescription"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        ''' <summary>
        ''' IsBinPalletType comes after the three PalletType columns and before FacilityId, so it
        ''' breaks the usual three-column grouping. Its place is fixed by OpenRecordSelect and
        ''' ToArray, not by its meaning.
        ''' </summary>
        Public Const IsBinPalletType As String = "IsBinPalletType"
        ''' <summary>
        ''' FacilityId begins the unprefixed Facility group. PackedAtFacility, SourceFacility and
        ''' DestinationFacility further down are separate columns with their own constants, so a
        ''' filter on FacilityId does not narrow those.
        ''' </summary>
        Public Const FacilityId As String = "FacilityId"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        ''' <summary>
        ''' The unprefixed Product, Variety, Grade and Produce groups have pack-level twins that
        ''' start at PackProductId. The two sets are different columns of the view, so a filter or
        ''' edit on one set has no effect on the other.
        ''' </summary>
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        ''' <summary>
        ''' HandlingUnit has an Id, Code and Description plus a TypeCode and TypeDescription pair,
        ''' but no HandlingUnitTypeId constant exists. PackHandlingUnit below repeats the same
        ''' five-column shape.
        ''' </summary>
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const HandlingUnitTypeCode As String = "HandlingUnitTypeCode"
        Public Const HandlingUnitTypeDescription As String = "HandlingUnitTypeDescription"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const ProductColourId As String = "ProductColourId"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        Public Const BrandId As String = "BrandID"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        ''' <summary>
        ''' The unprefixed PickingMethod group sits together here. InwardsProduct and FruitPerPack
        ''' follow it, before the CountryOfOrigin group.
        ''' </summary>
        Public Const PickingMethodId As String = "PickingMethodId"
        Public Const PickingMethodCode As String = "PickingMethodCode"
        Public Const PickingMethodDescription As String = "PickingMethodDescription"
        Public Const InwardsProduct As String = "InwardsProduct"
        ''' <summary>
        ''' FruitPerPack and its pack-level twin, PackFruitPerPack, sit at different places relative
        ''' to their groups. PackFruitPerPack comes straight after PackProductDescription, while
        ''' this one comes after the PickingMethod group.
        ''' </summary>
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const CountryOfOriginId As String = "CountryOfOriginId"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        ''' <summary>
        ''' ItemBrandId and BrandId are separate columns, each with its own Code and Description. A
        ''' filter on one does not touch the other.
        ''' </summary>
        Public Const ItemBrandId As String = "ItemBrandID"
        Public Const ItemBrandCode As String = "ItemBrandCode"
        Public Const ItemBrandDescription As String = "ItemBrandDescription"
        ''' <summary>
        ''' The member ends in "Plu" but the column is "FruitLabelPLU". PackFruitLabelPlu is
        ''' spelled the same way.
        ''' </summary>
        Public Const FruitLabelPlu As String = "FruitLabelPLU"
        Public Const FruitLabelCode As String = "FruitLabelCode"
        Public Const FruitLabelDescription As String = "FruitLabelDescription"
        ''' <summary>
        ''' LocationRoom has the full Id, Code and Description group. LocationRow has only Id and
        ''' Code, and LocationColumn is a single column with no Id or Code. Callers should not
        ''' assume every location part has a description.
        ''' </summary>
        Public Const LocationRoomId As String = "LocationRoomId"
        Public Const LocationRoomCode As String = "LocationRoomCode"
        Public Const LocationRoomDescription As String = "LocationRoomDescription"
        Public Const LocationRowId As String = "LocationRowId"
        Public Const LocationRowCode As String = "LocationRowCode"
        Public Const LocationColumn As String = "LocationColumn"
        ''' <summary>
        ''' PackQuantityTotal and PackQuantity, near the end, are two columns that are not next to
        ''' each other. "PackQuantity" is a prefix of "PackQuantityTotal", so any lookup by prefix
        ''' would match both.
        ''' </summary>
        Public Const PackQuantityTotal As String = "PackQuantityTotal"
        ''' <summary>
        ''' PackProductId begins the pack-level run that ends at PackFruitLabelDescription. It
        ''' follows the unprefixed entity order above, with two differences: PackFruitPerPack comes
        ''' right after the product columns, and the pack picking-method columns come later, after
        ''' PackSupplierDescription.
        ''' </summary>
        Public Const PackProductId As String = "PackProductId"
        Public Const PackProductCode As String = "PackProductCode"
        Public Const PackProductDescription As String = "PackProductDescription"
        Public Const PackFruitPerPack As String = "PackFruitPerPack"
        Public Const PackVarietyId As String = "PackVarietyId"
        Public Const PackVarietyCode As String = "PackVarietyCode"
        Public Const PackVarietyDescription As String = "PackVarietyDescription"
        Public Const PackGradeId As String = "PackGradeId"
        Public Const PackGradeCode As String = "PackGradeCode"
        Public Const PackGradeDescription As String = "PackGradeDescription"
        Public Const PackProduceId As String = "PackProduceId"
        Public Const PackProduceCode As String = "PackProduceCode"
        Public Const PackProduceDescription As String = "PackProduceDescription"
        ''' <summary>
        ''' The five pack handling-unit constants mirror the unprefixed HandlingUnit group. As
        ''' there, there is no Id for the handling-unit type, only TypeCode and TypeDescription.
        ''' </summary>
        Public Const PackHandlingUnitId As String = "PackHandlingUnitId"
        Public Const PackHandlingUnitCode As String = "PackHandlingUnitCode"
        Public Const PackHandlingUnitDescription As String = "PackHandlingUnitDescription"
        Public Const PackHandlingUnitTypeCode As String = "PackHandlingUnitTypeCode"
        Public Const PackHandlingUnitTypeDescription As String = "PackHandlingUnitTypeDescription"
        Public Const PackProductSizeId As String = "PackProductSizeId"
        Public Const PackProductSizeCode As String = "PackProductSizeCode"
        Public Const PackProductSizeDescription As String = "PackProductSizeDescription"
        Public Const PackProductColourId As String = "PackProductColourId"
        Public Const PackProductColourCode As String = "PackProductColourCode"
        Public Const PackProductColourDescription As String = "PackProductColourDescription"
        ''' <summary>
        ''' Unlike BrandId ("BrandID"), this pack-level column is spelled "PackBrandId", and
        ''' PackProductGroupId and PackItemBrandId also end in "Id". Each constant follows its
        ''' own column, so don't align their casing.
        ''' </summary>
        Public Const PackBrandId As String = "PackBrandId"
        Public Const PackBrandCode As String = "PackBrandCode"
        Public Const PackBrandDescription As String = "PackBrandDescription"
        ''' <summary>
        ''' PackCountryOfOrigin keeps the same Id, Code and Description order as CountryOfOrigin
        ''' above. The two groups are separate columns.
        ''' </summary>
        Public Const PackCountryOfOriginId As String = "PackCountryOfOriginId"
        Public Const PackCountryOfOriginCode As String = "PackCountryOfOriginCode"
        Public Const PackCountryOfOriginDescription As String = "PackCountryOfOriginDescription"
        Public Const PackProductGroupId As String = "PackProductGroupId"
        Public Const PackProductGroupCode As String = "PackProductGroupCode"
        Public Const PackProductGroupDescription As String = "PackProductGroupDescription"
        Public Const PackItemBrandId As String = "PackItemBrandId"
        Public Const PackItemBrandCode As String = "PackItemBrandCode"
        Public Const PackItemBrandDescription As String = "PackItemBrandDescription"
        Public Const PackFruitLabelPlu As String = "PackFruitLabelPLU"
        Public Const PackFruitLabelCode As String = "PackFruitLabelCode"
        Public Const PackFruitLabelDescription As String = "PackFruitLabelDescription"
        ''' <summary>
        ''' DefaultSalesPrice, PackingCost and ProductDefaultValue carry no Pack prefix, yet they
        ''' sit between the pack fruit-label columns and PackBatchId. The constants carry only
        ''' names. A column's type comes from the DbType that a filter setter passes, as the
        ''' FilterArguments properties above show.
        ''' </summary>
        Public Const DefaultSalesPrice As String = "DefaultSalesPrice"
        Public Const PackingCost As String = "PackingCost"
        Public Const ProductDefaultValue As String = "ProductDefaultValue"
        ''' <summary>
        ''' PackBatch has an Id and Code but no Description. PackPlanting is the same, and its
        ''' variety columns, PackPlantingVarietyCode and PackPlantingVarietyDescription, appear
        ''' further down without a matching Id.
        ''' </summary>
        Public Const PackBatchId As String = "PackBatchId"
        Public Const PackBatchCode As String = "PackBatchCode"
        Public Const PackPlantingId As String = "PackPlantingId"
        Public Const PackPlantingCode As String = "PackPlantingCode"
        ''' <summary>
        ''' PackSupplierModuleId is a different column from SupplierModuleId at the end of the list.
        ''' The SupplierModuleId and SupplierModuleIds filters above name only SupplierModuleId, so
        ''' filtering this pack-level column means passing this constant to SetFilter.
        ''' </summary>
        Public Const PackSupplierModuleId As String = "PackSupplierModuleId"
        Public Const PackSupplierModuleCode As String = "PackSupplierModuleCode"
        Public Const PackSupplierModuleDescription As String = "PackSupplierModuleDescription"
        ''' <summary>
        ''' FieldNames has PackSupplier Id, Code and Description, but no SupplierId or SupplierCode.
        ''' The unprefixed supplier columns are only the SupplierMarketer and SupplierModuleId ones
        ''' further down.
        ''' </summary>
        Public Const PackSupplierId As String = "PackSupplierId"
        Public Const PackSupplierCode As String = "PackSupplierCode"
        Public Const PackSupplierDescription As String = "PackSupplierDescription"
        ''' <summary>
        ''' PackPickingMethodId sits apart from PackPickingMethodCode and
        ''' PackPickingMethodDescription, after PackSupplierDescription. OpenRecordSelect and
        ''' ToArray keep it in this same position, so moving it means moving it in both.
        ''' </summary>
        Public Const PackPickingMethodId As String = "PackPickingMethodId"
        ''' <summary>
        ''' PackPlantingVarietyCode and PackPlantingVarietyDescription sit between
        ''' PackPickingMethodId and PackPickingMethodCode. They split that group in both
        ''' OpenRecordSelect and ToArray.
        ''' </summary>
        Public Const PackPlantingVarietyCode As String = "PackPlantingVarietyCode"
        Public Const PackPlantingVarietyDescription As String = "PackPlantingVarietyDescription"
        Public Const PackPickingMethodCode As String = "PackPickingMethodCode"
        Public Const PackPickingMethodDescription As String = "PackPickingMethodDescription"
        ''' <summary>
        ''' PackedOnDate, HarvestDate, BatchHarvestDate and BestBeforeDate are four separate
        ''' columns. Later date-named columns, such as HarvestEventDate, TipDate and ReceiptedDate,
        ''' are separate too, so a date filter has to name the exact one it means.
        ''' </summary>
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const BatchHarvestDate As String = "BatchHarvestDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        ''' <summary>
        ''' PackrunId and PackrunCode are the base pair. TippedPackrunId, TippedPackrunCode and
        ''' AllocatedPackrunId are different columns, and a filter on PackrunId does not apply to
        ''' them.
        ''' </summary>
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunCode As String = "PackrunCode"
        ''' <summary>
        ''' The PackedAtFacility group has the same three-column form as Facility. It is a separate
        ''' column set, so a filter on FacilityId does not reach these columns.
        ''' </summary>
        Public Const PackedAtFacilityId As String = "PackedAtFacilityId"
        Public Const PackedAtFacilityCode As String = "PackedAtFacilityCode"
        Public Const PackedAtFacilityDescription As String = "PackedAtFacilityDescription"
        ''' <summary>
        ''' The member is TcEs but the column is "TCEs". A case-sensitive lookup that uses the
        ''' member's spelling will not find this column.
        ''' </summary>
        Public Const TcEs As String = "TCEs"
        ''' <summary>
        ''' DaysSincePacked is read from the view like any other column. Nothing in this class
        ''' computes it from PackedOnDate, so any change to how it is worked out lies outside this
        ''' code.
        ''' </summary>
        Public Const DaysSincePacked As String = "DaysSincePacked"
        ''' <summary>
        ''' ActualWeight and SpecWeight are separate columns next to each other. No difference or
        ''' ratio between them is computed here.
        ''' </summary>
        Public Const ActualWeight As String = "ActualWeight"
        Public Const SpecWeight As String = "SpecWeight"
        Public Const PartPallet As String = "PartPallet"
        ''' <summary>
        ''' CountUnitsAtPalletLevel and LabelProductText are single columns with no Id or Code
        ''' partner. They keep their place between PartPallet and TippedPackrunId in both generated
        ''' lists.
        ''' </summary>
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const LabelProductText As String = "LabelProductText"
        ''' <summary>
        ''' TippedPackrunId and TippedPackrunCode are not next to each other. InwardsReceiptId,
        ''' InwardsReceiptNumber, the IntendedRunType pair and TipDate sit between them, in the
        ''' SELECT as well as in ToArray.
        ''' </summary>
        Public Const TippedPackrunId As String = "TippedPackrunId"
        ''' <summary>
        ''' InwardsReceipt pairs its Id with a Number column, not a Code. The ReceiptPickType
        ''' constants near the end belong to a different column group.
        ''' </summary>
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        ''' <summary>
        ''' IntendedRunType has a Code and Description but no Id. PackrunType, further down, has an
        ''' Id and Description but no Code, so the groups do not share one shape.
        ''' </summary>
        Public Const IntendedRunTypeCode As String = "IntendedRunTypeCode"
        Public Const IntendedRunTypeDescription As String = "IntendedRunTypeDescription"
        Public Const TipDate As String = "TipDate"
        Public Const TippedPackrunCode As String = "TippedPackrunCode"
        ''' <summary>
        ''' PackTypeId and PackPackTypeId are separate columns. The doubled "PackPack" is the view's
        ''' own spelling and is kept as it stands. "PackPackTypeId" does not start with "PackType",
        ''' so a prefix lookup on one never returns the other.
        ''' </summary>
        Public Const PackTypeId As String = "PackTypeId"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const PackPackTypeId As String = "PackPackTypeId"
        Public Const PackPackTypeCode As String = "PackPackTypeCode"
        Public Const PackPackTypeDescription As String = "PackPackTypeDescription"
        ''' <summary>
        ''' The PackPicker group has Code, FirstName, LastName, PayrollCode, MachineryCode and
        ''' Contractor, but no PackPickerId. PickerId, which follows, has no Pack prefix and is a
        ''' column of its own.
        ''' </summary>
        Public Const PackPickerCode As String = "PackPickerCode"
        Public Const PackPickerFirstName As String = "PackPickerFirstName"
        Public Const PackPickerLastName As String = "PackPickerLastName"
        Public Const PackPickerPayrollCode As String = "PackPickerPayrollCode"
        Public Const PackPickerMachineryCode As String = "PackPickerMachineryCode"
        Public Const PackPickerContractor As String = "PackPickerContractor"
        Public Const PickerId As String = "PickerId"
        ''' <summary>
        ''' GrowingMethod appears in three separate groups: GrowingMethod and PackGrowingMethod with
        ''' Code and Description only, and PlantingGrowingMethod further down, which also has an Id.
        ''' </summary>
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
        Public Const PackGrowingMethodCode As String = "PackGrowingMethodCode"
        Public Const PackGrowingMethodDescription As String = "PackGrowingMethodDescription"
        ''' <summary>
        ''' FieldPackQuality has four columns, adding ExportCode to the usual three. PickRate below
        ''' also has four, with PayrollCode as the fourth.
        ''' </summary>
        Public Const FieldPackQualityId As String = "FieldPackQualityId"
        Public Const FieldPackQualityCode As String = "FieldPackQualityCode"
        Public Const FieldPackQualityDescription As String = "FieldPackQualityDescription"
        Public Const FieldPackQualityExportCode As String = "FieldPackQualityExportCode"
        Public Const PickRateId As String = "PickRateId"
        Public Const PickRateCode As String = "PickRateCode"
        Public Const PickRateDescription As String = "PickRateDescription"
        Public Const PickRatePayrollCode As String = "PickRatePayrollCode"
        ''' <summary>
        ''' PackrunManualKGs keeps its mixed-case "KGs" in both the member and the value.
        ''' PackrunManualTippedQty is a separate column that follows it.
        ''' </summary>
        Public Const PackrunManualKGs As String = "PackrunManualKGs"
        Public Const PackrunManualTippedQty As String = "PackrunManualTippedQty"
        ''' <summary>
        ''' PackrunStartDate and PackrunEndDate are two plain columns. They are not a range filter,
        ''' and anything that filters between them has to set each one separately with its own
        ''' operator.
        ''' </summary>
        Public Const PackrunStartDate As String = "PackrunStartDate"
        Public Const PackrunEndDate As String = "PackrunEndDate"
        ''' <summary>
        ''' The member QcLot maps to "QCLot", so a case-sensitive match on the member spelling will
        ''' not find it.
        ''' </summary>
        Public Const QcLot As String = "QCLot"
        ''' <summary>
        ''' MarketerId is paired with SupplierMarketerCode and SupplierMarketerDescription, even
        ''' though its own name lacks the Supplier prefix. OrderMarketerCode and
        ''' OrderMarketerDescription, further down, have no Id at all.
        ''' </summary>
        Public Const MarketerId As String = "MarketerId"
        Public Const SupplierMarketerCode As String = "SupplierMarketerCode"
        Public Const SupplierMarketerDescription As String = "SupplierMarketerDescription"
        ''' <summary>
        ''' SubVarietyGroupId sits between SubVarietyId and SubVarietyCode, while
        ''' SubVarietyGroupCode and SubVarietyGroupDescription come after SubVarietyDescription.
        ''' OpenRecordSelect and ToArray keep this interleaved order.
        ''' </summary>
        Public Const SubVarietyId As String = "SubVarietyId"
        Public Const SubVarietyGroupId As String = "SubVarietyGroupId"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const SubVarietyGroupCode As String = "SubVarietyGroupCode"
        Public Const SubVarietyGroupDescription As String = "SubVarietyGroupDescription"
        ''' <summary>
        ''' HarvestEventDate and HarvestEventCode are split by PickDateStart and PickDateEnd. That
        ''' split also appears in the generated SELECT.
        ''' </summary>
        Public Const HarvestEventDate As String = "HarvestEventDate"
        Public Const PickDateStart As String = "PickDateStart"
        Public Const PickDateEnd As String = "PickDateEnd"
        Public Const HarvestEventCode As String = "HarvestEventCode"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        ''' <summary>
        ''' ExternalLoadNumber and ExternalLoadRef are two separate columns. TruckLoadNumber,
        ''' further down, is unrelated to either in this class.
        ''' </summary>
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        ''' <summary>
        ''' PackjobMarketCode and PackjobMarketDescription are a different pair from
        ''' DespatchMarketCode and MarketDescription further down. A market filter has to pick the
        ''' exact column it means.
        ''' </summary>
        Public Const PackjobMarketCode As String = "PackjobMarketCode"
        Public Const PackjobMarketDescription As String = "PackjobMarketDescription"
        ''' <summary>
        ''' PayrollSeasonId and PayrollSeasonCode are separate from SeasonId and SeasonCode, which
        ''' come later, and from AlratraSeason.
        ''' </summary>
        Public Const PayrollSeasonId As String = "PayrollSeasonId"
        Public Const PayrollSeasonCode As String = "PayrollSeasonCode"
        ''' <summary>
        ''' PickerGroup has an Id, Code and Description. GraderCode and GraderDescription, which
        ''' follow, have no Id.
        ''' </summary>
        Public Const PickerGroupId As String = "PickerGroupId"
        Public Const PickerGroupCode As String = "PickerGroupCode"
        Public Const PickerGroupDescription As String = "PickerGroupDescription"
        Public Const GraderCode As String = "GraderCode"
        Public Const GraderDescription As String = "GraderDescription"
        Public Const AreaPlanted As String = "AreaPlanted"
        ''' <summary>
        ''' PackMmCount and MmCount map to "PackMMCount" and "MMCount". Any lookup by name has
        ''' to use these values.
        ''' </summary>
        Public Const PackMmCount As String = "PackMMCount"
        Public Const MmCount As String = "MMCount"
        ''' <summary>
        ''' PlantingGrowingMethod is the only GrowingMethod group that includes an Id column.
        ''' </summary>
        Public Const PlantingGrowingMethodId As String = "PlantingGrowingMethodId"
        Public Const PlantingGrowingMethodCode As String = "PlantingGrowingMethodCode"
        Public Const PlantingGrowingMethodDescription As String = "PlantingGrowingMethodDescription"
        Public Const SeasonId As String = "SeasonId"
        Public Const SeasonCode As String = "SeasonCode"
        Public Const AlratraSeason As String = "AlratraSeason"
        ''' <summary>
        ''' PackrunChargeType has an Id and Description but no Code, and it comes before
        ''' PackrunTypeId in every list built from these constants.
        ''' </summary>
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"
        Public Const PackrunTypeId As String = "PackrunTypeID"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        ''' <summary>
        ''' AllocatedPackrunId is a single Id with no Code or Description. It is separate from
        ''' PackrunId and TippedPackrunId.
        ''' </summary>
        Public Const AllocatedPackrunId As String = "AllocatedPackrunId"
        ''' <summary>
        ''' The Despatch columns begin here. DespatchId, DespatchRef, DespatchCustomerCode and
        ''' DespatchCustomer are followed by EstimatedArrivalDate and then DespatchDate, in this
        ''' order in both lists.
        ''' </summary>
        Public Const DespatchId As String = "DespatchId"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchCustomerCode As String = "DespatchCustomerCode"
        Public Const DespatchCustomer As String = "DespatchCustomer"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const DespatchDate As String = "DespatchDate"
        ''' <summary>
        ''' AddressSingleLine and FormattedAddress are two separate address columns. No formatting
        ''' is done here.
        ''' </summary>
        Public Const AddressSingleLine As String = "AddressSingleLine"
        Public Const FormattedAddress As String = "FormattedAddress"
        Public Const CareOf As String = "CareOf"
        ''' <summary>
        ''' The member is Pobox but the column is "POBOX", all upper case.
        ''' </summary>
        Public Const Pobox As String = "POBOX"
        ''' <summary>
        ''' TransportCompany has a Code and Description. ShippingCompany, further down, is a single
        ''' column apart from it.
        ''' </summary>
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        ''' <summary>
        ''' PurchaseOrder, OrderDate and OrderTypeDescription are single columns. OrderType has only
        ''' a Description, with no Code or Id.
        ''' </summary>
        Public Const PurchaseOrder As String = "PurchaseOrder"
        Public Const OrderDate As String = "OrderDate"
        Public Const OrderTypeDescription As String = "OrderTypeDescription"
        ''' <summary>
        ''' DespatchMarketCode is paired with MarketDescription, whose name has no Despatch prefix.
        ''' </summary>
        Public Const DespatchMarketCode As String = "DespatchMarketCode"
        Public Const MarketDescription As String = "MarketDescription"
        Public Const ShipmentTypeCode As String = "ShipmentTypeCode"
        Public Const ShipmentTypeDescription As String = "ShipmentTypeDescription"
        ''' <summary>
        ''' DestinationPort and LoadPort each have a Code and Description. DestinationFacilityCode,
        ''' further down, is a different column.
        ''' </summary>
        Public Const DestinationPortCode As String = "DestinationPortCode"
        Public Const DestinationPortDescription As String = "DestinationPortDescription"
        Public Const LoadPortCode As String = "LoadPortCode"
        Public Const LoadPortDescription As String = "LoadPortDescription"
        Public Const ShippingCompany As String = "ShippingCompany"
        ''' <summary>
        ''' VesselCode, VesselDescription and Voyage are three columns, and Voyage has no Code or
        ''' Description partner.
        ''' </summary>
        Public Const VesselCode As String = "VesselCode"
        Public Const VesselDescription As String = "VesselDescription"
        Public Const Voyage As String = "Voyage"
        ''' <summary>
        ''' ChepDocketNumber, Docket2 and Docket3 are three separate columns. Their names are used
        ''' exactly as they stand in both lists.
        ''' </summary>
        Public Const ChepDocketNumber As String = "ChepDocketNumber"
        Public Const Docket2 As String = "Docket2"
        Public Const Docket3 As String = "Docket3"
        Public Const CustomerPackagingNumber As String = "CustomerPackagingNumber"
        ''' <summary>
        ''' TruckLoadNumber and TruckLoadDate sit before ContainerDepot and the OrderMarketer pair
        ''' in both generated lists.
        ''' </summary>
        Public Const TruckLoadNumber As String = "TruckLoadNumber"
        Public Const TruckLoadDate As String = "TruckLoadDate"
        Public Const ContainerDepot As String = "ContainerDepot"
        Public Const OrderMarketerCode As String = "OrderMarketerCode"
        Public Const OrderMarketerDescription As String = "OrderMarketerDescription"
        ''' <summary>
        ''' CustomOrderNumber and PurchaseOrder are separate columns, and a filter on one does not
        ''' narrow the other.
        ''' </summary>
        Public Const CustomOrderNumber As String = "CustomOrderNumber"
        ''' <summary>
        ''' SourceFacility and DestinationFacility each have a Code and Description but no Id,
        ''' unlike FacilityId and PackedAtFacilityId.
        ''' </summary>
        Public Const SourceFacilityCode As String = "SourceFacilityCode"
        Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
        Public Const DestinationFacilityCode As String = "DestinationFacilityCode"
        Public Const DestinationFacilityDescription As String = "DestinationFacilityDescription"
        ''' <summary>
        ''' PickGang and PickType each have a Code and Description. ReceiptPickType, further down,
        ''' is a separate group that also has an Id.
        ''' </summary>
        Public Const PickGangCode As String = "PickGangCode"
        Public Const PickGangDescription As String = "PickGangDescription"
        Public Const PickTypeCode As String = "PickTypeCode"
        Public Const PickTypeDescription As String = "PickTypeDescription"
        ''' <summary>
        ''' PackQuantity comes late in the list, far from PackQuantityTotal. Any lookup by prefix
        ''' would hit both.
        ''' </summary>
        Public Const PackQuantity As String = "PackQuantity"
        ''' <summary>
        ''' FairTrade and MarketHolds are single columns between PackQuantity and the ISO group.
        ''' </summary>
        Public Const FairTrade As String = "FairTrade"
        Public Const MarketHolds As String = "MarketHolds"
        ''' <summary>
        ''' The members IsoWeek, IsoMonth and IsoYear map to "ISOWeek", "ISOMonth" and "ISOYear". A
        ''' lookup has to use these values.
        ''' </summary>
        Public Const IsoWeek As String = "ISOWeek"
        Public Const IsoMonth As String = "ISOMonth"
        Public Const IsoYear As String = "ISOYear"
        ''' <summary>
        ''' PurchasePriceTotal is a single column. No total is summed or calculated in this class.
        ''' </summary>
        Public Const PurchasePriceTotal As String = "PurchasePriceTotal"
        ''' <summary>
        ''' ReceiptPickTypeId and ReceiptPickTypeCode come before ReceiptPickTypeDescription. Of the
        ''' three, the FilterArguments property above targets the Description, sent as
        ''' DbType.AnsiString.
        ''' </summary>
        Public Const ReceiptPickTypeId As String = "ReceiptPickTypeId"
        Public Const ReceiptPickTypeCode As String = "ReceiptPickTypeCode"
        ''' <summary>
        ''' The ReceiptPickTypeDescription filter property reads and writes this value, so a change
        ''' here alters the column that the filter names.
        ''' </summary>
        Public Const ReceiptPickTypeDescription As String = "ReceiptPickTypeDescription"
        ''' <summary>
        ''' Both the SupplierModuleId and SupplierModuleIds filters target this column.
        ''' OrderSupplierModule below is a separate column and is filtered as text.
        ''' </summary>
        Public Const SupplierModuleId As String = "SupplierModuleId"
        ''' <summary>
        ''' OrderSupplierModule is the last constant, and it ends both OpenRecordSelect and ToArray.
        ''' The OrderSupplierModule filter sends it as DbType.AnsiString, apart from the Int32
        ''' filters on SupplierModuleId.
        ''' </summary>
        Public Const OrderSupplierModule As String = "OrderSupplierModule"

        ''' <summary>
        ''' This select is a compile-time constant built only from the constants above. The
        ''' names are joined with ", ", and the query ends with " FROM
        ''' dbo.vw_PalletReportServerMode" and no WHERE clause, so the string itself does no
        ''' filtering. It names all 271 columns one by one. A column added to this class must be
        ''' appended both here and in ToArray at the same position, or the two lists fall out of
        ''' step. The result starts "SELECT  PalletId, PalletNumber, FullPalletNumber, ..." and
        ''' ends "..., SupplierModuleId, OrderSupplierModule FROM
        ''' dbo.vw_PalletReportServerMode". The view name here is a literal rather than
        ''' TABLE_NAME, so renaming the view means changing both. There is no comma after the
        ''' last column, so a column added after OrderSupplierModule needs its ", " placed
        ''' before it and not after.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
        PalletId & ", " & PalletNumber & ", " & FullPalletNumber & ", " & AlternatePalletNumber & ", " & AllowMixedMaterial & ", " & MixedMaterial & ", " & PalletStatusId & ", " & PalletStatusDescription & ", " & PalletTypeId & ", " & PalletTypeCode & ", " & PalletTypeDescription & ", " & IsBinPalletType & ", " & FacilityId & ", " & FacilityCode & ", " & FacilityDescription & ", " & ProductId & ", " & ProductCode & ", " & ProductDescription & ", " & VarietyId & ", " & VarietyCode & ", " & VarietyDescription & ", " & GradeId & ", " & GradeCode & ", " & GradeDescription & ", " & ProduceId & ", " & ProduceCode & ", " & ProduceDescription & ", " & HandlingUnitId & ", " & HandlingUnitCode & ", " & HandlingUnitDescription & ", " & HandlingUnitTypeCode & ", " & HandlingUnitTypeDescription & ", " & ProductSizeId & ", " & ProductSizeCode & ", " & ProductSizeDescription & ", " & ProductColourId & ", " & ProductColourCode & ", " & ProductColourDescription & ", " & BrandId & ", " & BrandCode & ", " & BrandDescription & ", " & PickingMethodId & ", " & PickingMethodCode & ", " & PickingMethodDescription & ", " & InwardsProduct & ", " & FruitPerPack & ", " & CountryOfOriginId & ", " & CountryOfOriginCode & ", " & CountryOfOriginDescription & ", " & ProductGroupId & ", " & ProductGroupCode & ", " & ProductGroupDescription & ", " & ItemBrandId & ", " & ItemBrandCode & ", " & ItemBrandDescription & ", " & FruitLabelPlu & ", " & FruitLabelCode & ", " & FruitLabelDescription & ", " & LocationRoomId & ", " & LocationRoomCode & ", " & LocationRoomDescription & ", " & LocationRowId & ", " & LocationRowCode & ", " & LocationColumn & ", " & PackQuantityTotal & ", " & PackProductId & ", " & PackProductCode & ", " & PackProductDescription & ", " & PackFruitPerPack & ", " & PackVarietyId & ", " & PackVarietyCode & ", " & PackVarietyDescription & ", " & PackGradeId & ", " & PackGradeCode & ", " & PackGradeDescription & ", " & PackProduceId & ", " & PackProduceCode & ", " & PackProduceDescription & ", " & PackHandlingUnitId & ", " & PackHandlingUnitCode & ", " & PackHandlingUnitDescription & ", " & PackHandlingUnitTypeCode & ", " & PackHandlingUnitTypeDescription & ", " & PackProductSizeId & ", " & PackProductSizeCode & ", " & PackProductSizeDescription & ", " & PackProductColourId & ", " & PackProductColourCode & ", " & PackProductColourDescription & ", " & PackBrandId & ", " & PackBrandCode & ", " & PackBrandDescription & ", " & PackCountryOfOriginId & ", " & PackCountryOfOriginCode & ", " & PackCountryOfOriginDescription & ", " & PackProductGroupId & ", " & PackProductGroupCode & ", " & PackProductGroupDescription & ", " & PackItemBrandId & ", " & PackItemBrandCode & ", " & PackItemBrandDescription & ", " & PackFruitLabelPlu & ", " & PackFruitLabelCode & ", " & PackFruitLabelDescription & ", " & DefaultSalesPrice & ", " & PackingCost & ", " & ProductDefaultValue & ", " & PackBatchId & ", " & PackBatchCode & ", " & PackPlantingId & ", " & PackPlantingCode & ", " & PackSupplierModuleId & ", " & PackSupplierModuleCode & ", " & PackSupplierModuleDescription & ", " & PackSupplierId & ", " & PackSupplierCode & ", " & PackSupplierDescription & ", " & PackPickingMethodId & ", " & PackPlantingVarietyCode & ", " & PackPlantingVarietyDescription & ", " & PackPickingMethodCode & ", " & PackPickingMethodDescription & ", " & PackedOnDate & ", " & HarvestDate & ", " & BatchHarvestDate & ", " & BestBeforeDate & ", " & PackrunId & ", " & PackrunCode & ", " & PackedAtFacilityId & ", " & PackedAtFacilityCode & ", " & PackedAtFacilityDescription & ", " & TcEs & ", " & DaysSincePacked & ", " & ActualWeight & ", " & SpecWeight & ", " & PartPallet & ", " & CountUnitsAtPalletLevel & ", " & LabelProductText & ", " & TippedPackrunId & ", " & InwardsReceiptId & ", " & InwardsReceiptNumber & ", " & IntendedRunTypeCode & ", " & IntendedRunTypeDescription & ", " & TipDate & ", " & TippedPackrunCode & ", " & PackTypeId & ", " & PackTypeCode & ", " & PackTypeDescription & ", " & PackPackTypeId & ", " & PackPackTypeCode & ", " & PackPackTypeDescription & ", " & PackPickerCode & ", " & PackPickerFirstName & ", " & PackPickerLastName & ", " & PackPickerPayrollCode & ", " & PackPickerMachineryCode & ", " & PackPickerContractor & ", " & PickerId & ", " & GrowingMethodCode & ", " & GrowingMethodDescription & ", " & PackGrowingMethodCode & ", " & PackGrowingMethodDescription & ", " & FieldPackQualityId & ", " & FieldPackQualityCode & ", " & FieldPackQualityDescription & ", " & FieldPackQualityExportCode & ", " & PickRateId & ", " & PickRateCode & ", " & PickRateDescription & ", " & PickRatePayrollCode & ", " & PackrunManualKGs & ", " & PackrunManualTippedQty & ", " & PackrunStartDate & ", " & PackrunEndDate & ", " & QcLot & ", " & MarketerId & ", " & SupplierMarketerCode & ", " & SupplierMarketerDescription & ", " & SubVarietyId & ", " & SubVarietyGroupId & ", " & SubVarietyCode & ", " & SubVarietyDescription & ", " & SubVarietyGroupCode & ", " & SubVarietyGroupDescription & ", " & HarvestEventDate & ", " & PickDateStart & ", " & PickDateEnd & ", " & HarvestEventCode & ", " & ReceiptedDate & ", " & ExternalLoadNumber & ", " & ExternalLoadRef & ", " & PackjobMarketCode & ", " & PackjobMarketDescription & ", " & PayrollSeasonId & ", " & PayrollSeasonCode & ", " & PickerGroupId & ", " & PickerGroupCode & ", " & PickerGroupDescription & ", " & GraderCode & ", " & GraderDescription & ", " & AreaPlanted & ", " & PackMmCount & ", " & MmCount & ", " & PlantingGrowingMethodId & ", " & PlantingGrowingMethodCode & ", " & PlantingGrowingMethodDescription & ", " & SeasonId & ", " & SeasonCode & ", " & AlratraSeason & ", " & PackrunChargeTypeId & ", " & PackrunChargeTypeDescription & ", " & PackrunTypeId & ", " & PackrunTypeDescription & ", " & AllocatedPackrunId & ", " & DespatchId & ", " & DespatchRef & ", " & DespatchCustomerCode & ", " & DespatchCustomer & ", " & EstimatedArrivalDate & ", " & DespatchDate & ", " & AddressSingleLine & ", " & FormattedAddress & ", " & CareOf & ", " & Pobox & ", " & TransportCompanyCode & ", " & TransportCompanyDescription & ", " & PurchaseOrder & ", " & OrderDate & ", " & OrderTypeDescription & ", " & DespatchMarketCode & ", " & MarketDescription & ", " & ShipmentTypeCode & ", " & ShipmentTypeDescription & ", " & DestinationPortCode & ", " & DestinationPortDescription & ", " & LoadPortCode & ", " & LoadPortDescription & ", " & ShippingCompany & ", " & VesselCode & ", " & VesselDescription & ", " & Voyage & ", " & ChepDocketNumber & ", " & Docket2 & ", " & Docket3 & ", " & CustomerPackagingNumber & ", " & TruckLoadNumber & ", " & TruckLoadDate & ", " & ContainerDepot & ", " & OrderMarketerCode & ", " & OrderMarketerDescription & ", " & CustomOrderNumber & ", " & SourceFacilityCode & ", " & SourceFacilityDescription & ", " & DestinationFacilityCode & ", " & DestinationFacilityDescription & ", " & PickGangCode & ", " & PickGangDescription & ", " & PickTypeCode & ", " & PickTypeDescription & ", " & PackQuantity & ", " & FairTrade & ", " & MarketHolds & ", " & IsoWeek & ", " & IsoMonth & ", " & IsoYear & ", " & PurchasePriceTotal & ", " & ReceiptPickTypeId & ", " & ReceiptPickTypeCode & ", " & ReceiptPickTypeDescription & ", " & SupplierModuleId & ", " & OrderSupplierModule & " FROM " & "dbo.vw_PalletReportServerMode"


        ''' <summary>
        ''' This function returns a string array containing all Field Names
        ''' </summary>
        ''' <returns>String array containing all Field Names</returns>
        Public Shared Function ToArray() As String()

            ' A new array is built on each call, so a caller that changes or sorts its copy
            ' does not affect later calls. It holds the same 271 names in the same order as
            ' OpenRecordSelect: index 0 is "PalletId" and index 270 is "OrderSupplierModule".
            ' Keep the two lists in step whenever columns are added, removed or reordered.
            Return New String() {PalletId, PalletNumber, FullPalletNumber, AlternatePalletNumber, AllowMixedMaterial, MixedMaterial, PalletStatusId, PalletStatusDescription, PalletTypeId, PalletTypeCode, PalletTypeDescription, IsBinPalletType, FacilityId, FacilityCode, FacilityDescription, ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, ProduceId, ProduceCode, ProduceDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, HandlingUnitTypeCode, HandlingUnitTypeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, ProductColourId, ProductColourCode, ProductColourDescription, BrandId, BrandCode, BrandDescription, PickingMethodId, PickingMethodCode, PickingMethodDescription, InwardsProduct, FruitPerPack, CountryOfOriginId, CountryOfOriginCode, CountryOfOriginDescription, ProductGroupId, ProductGroupCode, ProductGroupDescription, ItemBrandId, ItemBrandCode, ItemBrandDescription, FruitLabelPlu, FruitLabelCode, FruitLabelDescription, LocationRoomId, LocationRoomCode, LocationRoomDescription, LocationRowId, LocationRowCode, LocationColumn, PackQuantityTotal, PackProductId, PackProductCode, PackProductDescription, PackFruitPerPack, PackVarietyId, PackVarietyCode, PackVarietyDescription, PackGradeId, PackGradeCode, PackGradeDescription, PackProduceId, PackProduceCode, PackProduceDescription, PackHandlingUnitId, PackHandlingUnitCode, PackHandlingUnitDescription, PackHandlingUnitTypeCode, PackHandlingUnitTypeDescription, PackProductSizeId, PackProductSizeCode, PackProductSizeDescription, PackProductColourId, PackProductColourCode, PackProductColourDescription, PackBrandId, PackBrandCode, PackBrandDescription, PackCountryOfOriginId, PackCountryOfOriginCode, PackCountryOfOriginDescription, PackProductGroupId, PackProductGroupCode, PackProductGroupDescription, PackItemBrandId, PackItemBrandCode, PackItemBrandDescription, PackFruitLabelPlu, PackFruitLabelCode, PackFruitLabelDescription, DefaultSalesPrice, PackingCost, ProductDefaultValue, PackBatchId, PackBatchCode, PackPlantingId, PackPlantingCode, PackSupplierModuleId, PackSupplierModuleCode, PackSupplierModuleDescription, PackSupplierId, PackSupplierCode, PackSupplierDescription, PackPickingMethodId, PackPlantingVarietyCode, PackPlantingVarietyDescription, PackPickingMethodCode, PackPickingMethodDescription, PackedOnDate, HarvestDate, BatchHarvestDate, BestBeforeDate, PackrunId, PackrunCode, PackedAtFacilityId, PackedAtFacilityCode, PackedAtFacilityDescription, TcEs, DaysSincePacked, ActualWeight, SpecWeight, PartPallet, CountUnitsAtPalletLevel, LabelProductText, TippedPackrunId, InwardsReceiptId, InwardsReceiptNumber, IntendedRunTypeCode, IntendedRunTypeDescription, TipDate, TippedPackrunCode, PackTypeId, PackTypeCode, PackTypeDescription, PackPackTypeId, PackPackTypeCode, PackPackTypeDescription, PackPickerCode, PackPickerFirstName, PackPickerLastName, PackPickerPayrollCode, PackPickerMachineryCode, PackPickerContractor, PickerId, GrowingMethodCode, GrowingMethodDescription, PackGrowingMethodCode, PackGrowingMethodDescription, FieldPackQualityId, FieldPackQualityCode, FieldPackQualityDescription, FieldPackQualityExportCode, PickRateId, PickRateCode, PickRateDescription, PickRatePayrollCode, PackrunManualKGs, PackrunManualTippedQty, PackrunStartDate, PackrunEndDate, QcLot, MarketerId, SupplierMarketerCode, SupplierMarketerDescription, SubVarietyId, SubVarietyGroupId, SubVarietyCode, SubVarietyDescription, SubVarietyGroupCode, SubVarietyGroupDescription, HarvestEventDate, PickDateStart, PickDateEnd, HarvestEventCode, ReceiptedDate, ExternalLoadNumber, ExternalLoadRef, PackjobMarketCode, PackjobMarketDescription, PayrollSeasonId, PayrollSeasonCode, PickerGroupId, PickerGroupCode, PickerGroupDescription, GraderCode, GraderDescription, AreaPlanted, PackMmCount, MmCount, PlantingGrowingMethodId, PlantingGrowingMethodCode, PlantingGrowingMethodDescription, SeasonId, SeasonCode, AlratraSeason, PackrunChargeTypeId, PackrunChargeTypeDescription, PackrunTypeId, PackrunTypeDescription, AllocatedPackrunId, DespatchId, DespatchRef, DespatchCustomerCode, DespatchCustomer, EstimatedArrivalDate, DespatchDate, AddressSingleLine, FormattedAddress, CareOf, Pobox, TransportCompanyCode, TransportCompanyDescription, PurchaseOrder, OrderDate, OrderTypeDescription, DespatchMarketCode, MarketDescription, ShipmentTypeCode, ShipmentTypeDescription, DestinationPortCode, DestinationPortDescription, LoadPortCode, LoadPortDescription, ShippingCompany, VesselCode, VesselDescription, Voyage, ChepDocketNumber, Docket2, Docket3, CustomerPackagingNumber, TruckLoadNumber, TruckLoadDate, ContainerDepot, OrderMarketerCode, OrderMarketerDescription, CustomOrderNumber, SourceFacilityCode, SourceFacilityDescription, DestinationFacilityCode, DestinationFacilityDescription, PickGangCode, PickGangDescription, PickTypeCode, PickTypeDescription, PackQuantity, FairTrade, MarketHolds, IsoWeek, IsoMonth, IsoYear, PurchasePriceTotal, ReceiptPickTypeId, ReceiptPickTypeCode, ReceiptPickTypeDescription, SupplierModuleId, OrderSupplierModule}

        End Function

    End Class

#End Region

End Class
