' Describes one row of the database view dbo.vw_PalletReportServerMode as a LINQ to SQL entity,
' and marks it with DataContract for data contract serialization. Each private field holds one
' value about a pallet: its contents and pack details, location, packrun, picker, receipt,
' despatch and order data. Lookups mostly come as an Id, Code and Description group. Integer
' fields start at 0, Booleans at False, Decimals at 0, Strings at Nothing and DateTimes at
' DateTime.MinValue until a value is assigned.
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Data.Linq.Mapping
Imports System.Runtime.Serialization


<DataContract()>
<Table(Name:="dbo.vw_PalletReportServerMode")>
Partial Public Class vw_PalletReportServerMode

#Region "Members"

  ''' <summary>
  ''' Typed as the ISystemArguments interface, so any implementation can be held here. It stays
  ''' Nothing until something assigns it.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Declared as the provider-neutral DbTransaction base class, so it can hold a transaction from
  ''' any ADO.NET provider. It stays Nothing until assigned.
  ''' </summary>
  Private mdbTransaction As DbTransaction

#End Region

#Region "Constructor"


#End Region

#Region "Methods"

#End Region

#Region "Properties"

  ''' <summary>
  ''' Holds the same view name as the Table attribute but without the dbo schema prefix. Code that
  ''' needs the qualified name must add the prefix itself, and renaming the view means changing both
  ''' this constant and the attribute.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_PalletReportServerMode"

  ''' <summary>
  ''' Because Integer ids default to 0, a 0 here cannot be told apart from a value that was never
  ''' assigned by looking at the field alone.
  ''' </summary>
  Private _PalletId As Integer
  Private _PalletNumber As String
  Private _FullPalletNumber As String
  Private _AlternatePalletNumber As String
  ''' <summary>
  ''' These are two independent flags. Nothing in this class keeps them consistent, so a row can
  ''' carry MixedMaterial True while AllowMixedMaterial is False.
  ''' </summary>
  Private _AllowMixedMaterial As Boolean
  Private _MixedMaterial As Boolean

  Private _PalletStatusID As Integer
  Private _PalletStatusDescription As String

  Private _PalletTypeID As Integer
  Private _PalletTypeCode As String
  Private _PalletTypeDescription As String
  Private _IsBinPalletType As Boolean

  Private _FacilityId As Integer
  Private _FacilityCode As String
  Private _FacilityDescription As String

  Private _ProductId As Integer
  Private _ProductCode As String
  Private _ProductDescription As String

  Private _VarietyId As Integer
  Private _VarietyCode As String
  Private _VarietyDescription As String

  Private _GradeId As Integer
  Private _GradeCode As String
  Private _GradeDescription As String

  Private _ProduceId As Integer
  Private _ProduceCode As String
  Private _ProduceDescription As String

  Private _HandlingUnitId As Integer
  Private _HandlingUnitCode As String
  Private _HandlingUnitDescription As String
  Private _HandlingUnitTypeCode As String
  Private _HandlingUnitTypeDescription As String

  Private _ProductSizeId As Integer
  Private _ProductSizeCode As String
  Private _ProductSizeDescription As String

  Private _ProductColourId As Integer
  Private _ProductColourCode As String
  Private _ProductColourDescription As String

  Private _BrandID As Integer
  Private _BrandCode As String
  Private _BrandDescription As String

  Private _PickingMethodId As Integer
  Private _PickingMethodCode As String
  Private _PickingMethodDescription As String
  Private _InwardsProduct As Boolean
  Private _FruitPerPack As Integer

  Private _CountryOfOriginId As Integer
  Private _CountryOfOriginCode As String
  Private _CountryOfOriginDescription As String

  Private _ProductGroupID As Integer
  Private _ProductGroupCode As String
  Private _ProductGroupDescription As String

  Private _ItemBrandID As Integer
  Private _ItemBrandCode As String
  Private _ItemBrandDescription As String
  Private _FruitLabelPLU As String
  Private _FruitLabelCode As String
  Private _FruitLabelDescription As String

  'Ony show room code and column for the main pallet locations and not the bin locations.
  Private _LocationRoomId As Integer
  Private _LocationRoomCode As String
  Private _LocationRoomDescription As String
  Private _LocationRowId As Integer
  Private _LocationRowCode As String
  Private _LocationColumn As Integer

  ''' <summary>
  ''' Stored as Decimal, like _PackQuantity further down, so fractional quantities are kept exactly
  ''' instead of being rounded as binary floating point would.
  ''' </summary>
  Private _PackQuantityTotal As Decimal

  'Pack Details
#Region "Pack Values"
  ''' <summary>
  ''' Each Pack-prefixed field sits beside a pallet-level field of the same name without the prefix.
  ''' A row can therefore carry both values at once, and the two are free to differ.
  ''' </summary>
  Private _PackProductId As Integer
  Private _PackProductCode As String
  Private _PackProductDescription As String
  Private _PackFruitPerPack As Integer

  Private _PackVarietyId As Integer
  Private _PackVarietyCode As String
  Private _PackVarietyDescription As String

  Private _PackGradeId As Integer
  Private _PackGradeCode As String
  Private _PackGradeDescription As String

  Private _PackProduceId As Integer
  Private _PackProduceCode As String
  Private _PackProduceDescription As String

  Private _PackHandlingUnitId As Integer
  Private _PackHandlingUnitCode As String
  Private _PackHandlingUnitDescription As String
  Private _PackHandlingUnitTypeCode As String
  Private _PackHandlingUnitTypeDescription As String

  Private _PackProductSizeId As Integer
  Private _PackProductSizeCode As String
  Private _PackProductSizeDescription As String

  Private _PackProductColourId As Integer
  Private _PackProductColourCode As String
  Private _PackProductColourDescription As String

  Private _PackBrandId As Integer
  Private _PackBrandCode As String
  Private _PackBrandDescription As String

  Private _PackCountryOfOriginId As Integer
  Private _PackCountryOfOriginCode As String
  Private _PackCountryOfOriginDescription As String

  Private _PackProductGroupId As Integer
  Private _PackProductGroupCode As String
  Private _PackProductGroupDescription As String

  Private _PackItemBrandId As Integer
  Private _PackItemBrandCode As String
  Private _PackItemBrandDescription As String

  Private _PackFruitLabelPLU As String
  Private _PackFruitLabelCode As String
  Private _PackFruitLabelDescription As String

  ''' <summary>
  ''' These amounts use Decimal so sums and comparisons keep exact base-ten values. For example, 0.1
  ''' added ten times gives exactly 1.
  ''' </summary>
  Private _DefaultSalesPrice As Decimal
  Private _PackingCost As Decimal
  Private _ProductDefaultValue As Decimal

#End Region

  Private _PackBatchId As Integer
  Private _PackBatchCode As String
  Private _PackPlantingId As Integer
  Private _PackPlantingCode As String

  Private _PackSupplierModuleId As Integer
  Private _PackSupplierModuleCode As String
  Private _PackSupplierModuleDescription As String
  Private _PackSupplierId As Integer
  Private _PackSupplierCode As String
  Private _PackSupplierDescription As String

  Private _PackPickingMethodId As Integer
  Private _PackPlantingVarietyCode As String
  Private _PackPlantingVarietyDescription As String
  Private _PackPickingMethodCode As String
  Private _PackPickingMethodDescription As String
  ''' <summary>
  ''' DateTime is a structure and cannot hold Nothing. A date that was never set therefore reads as
  ''' DateTime.MinValue, and any code testing for a missing date must compare against that value.
  ''' </summary>
  Private _PackedOnDate As DateTime

  Private _HarvestDate As DateTime
  Private _BatchHarvestDate As DateTime
  Private _BestBeforeDate As DateTime

  ''' <summary>
  ''' Visual Basic keywords are case-insensitive, so the lowercase integer and string here are the
  ''' same types as Integer and String elsewhere.
  ''' </summary>
  Private _PackrunId AS integer
  Private _PackrunCode AS string

  Private _PackedAtFacilityId As Integer
  Private _PackedAtFacilityCode As String
  Private _PackedAtFacilityDescription As String

  Private _TCEs As Decimal

  ''' <summary>
  ''' Held as its own stored value rather than worked out from _PackedOnDate in this class. The two
  ''' agree only as far as whatever assigns them keeps them in step.
  ''' </summary>
  Private _DaysSincePacked As Integer

  Private _ActualWeight As Decimal
  Private _SpecWeight As Decimal
  Private _PartPallet As Boolean

  Private _CountUnitsAtPalletLevel As Boolean

  'Accessor to accumulate field values to be displayed in pack description line for dynamic pallet report and others.
  Private _LabelProductText As String

  Private _TippedPackrunId As Integer

  Private _InwardsReceiptId As Integer
  Private _InwardsReceiptNumber As String
  Private _IntendedRunTypeCode As String
  Private _IntendedRunTypeDescription As String

  Private _TipDate As DateTime
  Private _TippedPackrunCode As String

#Region "Pack Type Code"
  ''' <summary>
  ''' These three fields are separate from the _PackPackType fields that follow, which follow the
  ''' same Pack-prefixed pairing as the other pack values.
  ''' </summary>
  Private _PackTypeId As Integer
  Private _PackTypeCode As String
  Private _PackTypeDescription As String
#End Region

  Private _PackPackTypeId As Integer
  Private _PackPackTypeCode As String
  Private _PackPackTypeDescription As String

#Region "Picker or Pickers"
  Private _PackPickerCode As String 'Added code as used to display left part of picker number.
  Private _PackPickerFirstName As String
  Private _PackPickerLastName As String
  Private _PackPickerPayrollCode As String
  Private _PackPickerMachineryCode As String
  Private _PackPickerContractor As Boolean
#End Region
  Private _PickerId As Integer
  Private _GrowingMethodCode As String
  Private _GrowingMethodDescription As String
  Private _PackGrowingMethodCode As String
  Private _PackGrowingMethodDescription As String
  Private _FieldPackQualityId As Integer
  Private _FieldPackQualityCode As String
  Private _FieldPackQualityDescription As String
  Private _FieldPackQualityExportCode As String

#Region "PackrunIncentives"
  Private _PickRateId As Integer
  Private _PickRateCode As String
  Private _PickRateDescription As String
  Private _PickRatePayrollCode As String
  Private _PackrunManualKGs As Decimal
  Private _PackrunManualTippedQty As Integer
  Private _PackrunStartDate As DateTime
  Private _PackrunEndDate As DateTime
#End Region

  Private _QCLot As String
  Private _MarketerId As Integer
  Private _SupplierMarketerCode As String
  Private _SupplierMarketerDescription As String

#Region "Sub Variety and VarietalStyle values"
  Private _SubVarietyId As Integer
  Private _SubVarietyGroupId As Integer
  Private _SubVarietyCode As String
  Private _SubVarietyDescription As String
  Private _SubVarietyGroupCode As String
  Private _SubVarietyGroupDescription As String
#End Region

#Region "Harvest Event "

  Private _HarvestEventDate As DateTime
  Private _PickDateStart As DateTime
  Private _PickDateEnd As DateTime
  ''' <summary>
  ''' Unlike most Code fields in this class, which are Strings, this one is an Integer. It compares
  ''' numerically and defaults to 0 rather than Nothing.
  ''' </summary>
  Private _HarvestEventCode As Integer

#End Region

  ''' <summary>
  ''' Like the other DateTime fields, this reads as DateTime.MinValue when unset, not Nothing.
  ''' </summary>
  Private _ReceiptedDate As DateTime

  Private _ExternalLoadNumber As String
  Private _ExternalLoadRef As String

  Private _PackjobMarketCode As String
  Private _PackjobMarketDescription As String

  Private _PayrollSeasonId As Integer
  Private _PayrollSeasonCode As String

  Private _PickerGroupId As Integer
  Private _PickerGroupCode As String
  Private _PickerGroupDescription As String

  Private _GraderCode As String
  Private _GraderDescription As String

  Private _AreaPlanted As Decimal

  ''' <summary>
  ''' Both counts are Strings, so they sort and compare as text. For example, "10" orders before
  ''' "9".
  ''' </summary>
  Private _PackMMCount As String
  Private _MMCount As String

  Private _PlantingGrowingMethodId As Integer
  Private _PlantingGrowingMethodCode As String
  Private _PlantingGrowingMethodDescription As String

  Private _SeasonId As Integer
  Private _SeasonCode As String

  Private _AlratraSeason As String
  Private _PackrunChargeTypeId As Integer

#Region "Packrun Type"
  Private _PackrunChargeTypeDescription As String

  Private _PackrunTypeID As Integer
  Private _PackrunTypeDescription As String

#End Region

  Private _AllocatedPackrunId As Integer

#Region "Despatch Details"

  ''' <summary>
  ''' _DespatchId is an Integer and defaults to 0, so a row with no despatch assigned shows 0 here
  ''' and Nothing in the despatch text fields below.
  ''' </summary>
  Private _DespatchId As Integer
  Private _DespatchRef As String
  Private _DespatchCustomerCode As String
  Private _DespatchCustomer As String

  Private _EstimatedArrivalDate As DateTime
  Private _DespatchDate As DateTime

#Region "Address Usage"

  Private _AddressSingleLine As String
  Private _FormattedAddress As String

#Region "BillAt Address"
  Private _CareOf As String
  Private _POBOX As String
#End Region

#End Region

  Private _TransportCompanyCode As String
  Private _TransportCompanyDescription As String
  Private _PurchaseOrder As String
  Private _OrderDate As DateTime
  Private _OrderTypeDescription As String
  Private _DespatchMarketCode As String
  Private _MarketDescription As String

  Private _ShipmentTypeCode As String
  Private _ShipmentTypeDescription As String

  Private _DestinationPortCode As String
  Private _DestinationPortDescription As String

  Private _LoadPortCode As String
  Private _LoadPortDescription As String

  Private _ShippingCompany As String

  Private _VesselCode As String
  Private _VesselDescription As String

  Private _Voyage As String
  Private _ChepDocketNumber As String
  Private _Docket2 As String
  Private _Docket3 As String
  Private _CustomerPackagingNumber As String
  Private _TruckLoadNumber As String
  ''' <summary>
  ''' Kept separately from _DespatchDate and _OrderDate. No code here relates the three dates to
  ''' each other.
  ''' </summary>
  Private _TruckLoadDate As DateTime
  Private _ContainerDepot As String

#End Region

  Private _OrderMarketerCode As String
  Private _OrderMarketerDescription As String
  Private _CustomOrderNumber As String

  Private _SourceFacilityCode As String
  Private _SourceFacilityDescription As String

  Private _DestinationFacilityCode As String
  Private _DestinationFacilityDescription As String

#Region "Pick Type and Pick Gang"

  Private _PickGangCode As String
  Private _PickGangDescription As String

  Private _PickTypeCode As String
  Private _PickTypeDescription As String

#End Region

  ''' <summary>
  ''' Declared separately from _PackQuantityTotal and also as a Decimal, so fractional pack counts
  ''' survive unchanged.
  ''' </summary>
  Private _PackQuantity As Decimal

  Private _FairTrade As Boolean

  Private _MarketHolds As String

  ''' <summary>
  ''' Stored as three separate Integers rather than derived from a date here. Under the ISO 8601
  ''' week scheme, the week-numbering year can differ from the calendar year for days near the turn
  ''' of the year. For example, late-December days can fall in week 1 of the next year, so _ISOYear
  ''' should not be assumed to match the calendar year of another date field.
  ''' </summary>
  Private _ISOWeek As Integer
  Private _ISOMonth As Integer
  Private _ISOYear As Integer

  ''' <summary>
  ''' Decimal keeps summed prices exact. It defaults to 0, which cannot be told apart from a genuine
  ''' zero total.
  ''' </summary>
  Private _PurchasePriceTotal As Decimal

  Private _ReceiptPickTypeId As Integer
  Private _ReceiptPickTypeCode As String
  Private _ReceiptPickTypeDescription As String

  ''' <summary>
  ''' Pairs an Integer id with a String description-style value under a different prefix. Nothing in
  ''' this class links the two, so callers must not assume they refer to the same record.
  ''' </summary>
  Private _SupplierModuleId As Integer
  Private _OrderSupplierModule As String

#End Region

End Class
