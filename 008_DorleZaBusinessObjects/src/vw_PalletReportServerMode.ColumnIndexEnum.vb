' Names the column positions of a wide pallet report, as an enumeration nested inside the partial
' class vw_PalletReportServerMode, so callers can pick a column by name instead of by a bare
' number. No member sets a value, so each one is worth one more than the member before it,
' starting at zero. The underlying type is Integer. The enumeration holds no state and no methods,
' so its whole meaning lies in the order of its members.
Imports System
Imports System.Data.Common
Imports System.Data.Linq.Mapping

Imports Torvovia.Core
Imports Torvovia.Interfaces


Partial Public Class vw_PalletReportServerMode


    ''' <summary>
    ''' Each member's value is its zero-based position in this list. PalletId is 0, PalletStatusId
    ''' is 6, PackQuantityTotal is 64, and OrderSupplierModule, the last, is 270. A caller reading
    ''' columns by these numbers gets the right column only while this order matches the column
    ''' order of the result set. Add a member at the same place its column is added, and never sort
    ''' or regroup the list, because every member after the change shifts by one.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
	
		''' <summary>
		''' Visual Basic gives the first member without an initializer the value 0. If any member
		''' were given an explicit value, every later member would count on from that value and
		''' break the positions stated above.
		''' </summary>
		PalletId
		PalletNumber
		FullPalletNumber
		AlternatePalletNumber
		AllowMixedMaterial
		MixedMaterial
		PalletStatusId
		PalletStatusDescription
		PalletTypeId
		PalletTypeCode
		PalletTypeDescription
		IsBinPalletType
		''' <summary>
		''' Related fields come in Id, Code and Description runs. The facility run takes 12, 13 and
		''' 14, and the product run after it takes 15, 16 and 17.
		''' </summary>
		FacilityId
		FacilityCode
		FacilityDescription
		ProductId
		ProductCode
		ProductDescription
		VarietyId
		VarietyCode
		VarietyDescription
		GradeId
		GradeCode
		GradeDescription
		ProduceId
		ProduceCode
		ProduceDescription
		HandlingUnitId
		HandlingUnitCode
		HandlingUnitDescription
		HandlingUnitTypeCode
		HandlingUnitTypeDescription
		ProductSizeId
		ProductSizeCode
		ProductSizeDescription
		ProductColourId
		ProductColourCode
		ProductColourDescription
		BrandId
		BrandCode
		BrandDescription
		PickingMethodId
		PickingMethodCode
		PickingMethodDescription
		InwardsProduct
		FruitPerPack
		CountryOfOriginId
		CountryOfOriginCode
		CountryOfOriginDescription
		ProductGroupId
		ProductGroupCode
		ProductGroupDescription
		ItemBrandId
		ItemBrandCode
		ItemBrandDescription
		FruitLabelPlu
		FruitLabelCode
		FruitLabelDescription
		LocationRoomId
		LocationRoomCode
		LocationRoomDescription
		LocationRowId
		LocationRowCode
		LocationColumn
		PackQuantityTotal
		PackProductId
		''' <summary>
		''' The Pack-prefixed run repeats many earlier names but has its own positions. ProductCode
		''' is 16 while PackProductCode is 66, so picking the wrong member reads a different column
		''' with no error raised.
		''' </summary>
		PackProductCode
		PackProductDescription
		PackFruitPerPack
		PackVarietyId
		PackVarietyCode
		PackVarietyDescription
		PackGradeId
		PackGradeCode
		PackGradeDescription
		PackProduceId
		PackProduceCode
		PackProduceDescription
		PackHandlingUnitId
		PackHandlingUnitCode
		PackHandlingUnitDescription
		PackHandlingUnitTypeCode
		PackHandlingUnitTypeDescription
		PackProductSizeId
		PackProductSizeCode
		PackProductSizeDescription
		PackProductColourId
		PackProductColourCode
		PackProductColourDescription
		PackBrandId
		PackBrandCode
		PackBrandDescription
		PackCountryOfOriginId
		PackCountryOfOriginCode
		PackCountryOfOriginDescription
		PackProductGroupId
		PackProductGroupCode
		PackProductGroupDescription
		PackItemBrandId
		PackItemBrandCode
		PackItemBrandDescription
		PackFruitLabelPlu
		PackFruitLabelCode
		PackFruitLabelDescription
		DefaultSalesPrice
		PackingCost
		ProductDefaultValue
		''' <summary>
		''' PackBatchId is 107. Counting on by one from PalletId at 0 gives each value in this
		''' stretch, up to PackSupplierDescription at 116, just before the member set apart below.
		''' </summary>
		PackBatchId
		PackBatchCode
		PackPlantingId
		PackPlantingCode
		PackSupplierModuleId
		PackSupplierModuleCode
		PackSupplierModuleDescription
		PackSupplierId
		PackSupplierCode
		PackSupplierDescription
		''' <summary>
		''' PackPickingMethodId stands apart from PackPickingMethodCode and
		''' PackPickingMethodDescription. Moving it beside them would change the positions of the
		''' three members in between.
		''' </summary>
		PackPickingMethodId
		''' <summary>
		''' PackPickingMethodId takes 117, so counting resumes here at 118. That puts
		''' PackPickingMethodCode at 120 and PackPickingMethodDescription at 121.
		''' </summary>
		PackPlantingVarietyCode
		PackPlantingVarietyDescription
		PackPickingMethodCode
		PackPickingMethodDescription
		PackedOnDate
		HarvestDate
		BatchHarvestDate
		BestBeforeDate
		PackrunId
		PackrunCode
		PackedAtFacilityId
		PackedAtFacilityCode
		PackedAtFacilityDescription
		TcEs
		DaysSincePacked
		ActualWeight
		SpecWeight
		PartPallet
		CountUnitsAtPalletLevel
		LabelProductText
		TippedPackrunId
		InwardsReceiptId
		InwardsReceiptNumber
		IntendedRunTypeCode
		IntendedRunTypeDescription
		TipDate
		TippedPackrunCode
		PackTypeId
		PackTypeCode
		PackTypeDescription
		PackPackTypeId
		PackPackTypeCode
		PackPackTypeDescription
		PackPickerCode
		PackPickerFirstName
		PackPickerLastName
		PackPickerPayrollCode
		PackPickerMachineryCode
		PackPickerContractor
		PickerId
		GrowingMethodCode
		GrowingMethodDescription
		PackGrowingMethodCode
		PackGrowingMethodDescription
		FieldPackQualityId
		FieldPackQualityCode
		FieldPackQualityDescription
		FieldPackQualityExportCode
		PickRateId
		PickRateCode
		PickRateDescription
		PickRatePayrollCode
		PackrunManualKGs
		PackrunManualTippedQty
		PackrunStartDate
		PackrunEndDate
		QcLot
		MarketerId
		SupplierMarketerCode
		SupplierMarketerDescription
		SubVarietyId
		''' <summary>
		''' SubVarietyId is 178 and SubVarietyGroupId is 179, and both come before their codes.
		''' SubVarietyCode is 180 and SubVarietyGroupCode is 182, so the Id and Code of one group
		''' are not next to each other.
		''' </summary>
		SubVarietyGroupId
		SubVarietyCode
		SubVarietyDescription
		SubVarietyGroupCode
		SubVarietyGroupDescription
		HarvestEventDate
		PickDateStart
		PickDateEnd
		HarvestEventCode
		ReceiptedDate
		ExternalLoadNumber
		ExternalLoadRef
		PackjobMarketCode
		PackjobMarketDescription
		PayrollSeasonId
		PayrollSeasonCode
		PickerGroupId
		PickerGroupCode
		PickerGroupDescription
		GraderCode
		GraderDescription
		AreaPlanted
		PackMmCount
		MmCount
		PlantingGrowingMethodId
		PlantingGrowingMethodCode
		PlantingGrowingMethodDescription
		SeasonId
		SeasonCode
		AlratraSeason
		PackrunChargeTypeId
		PackrunChargeTypeDescription
		PackrunTypeId
		PackrunTypeDescription
		AllocatedPackrunId
		''' <summary>
		''' DespatchId, at 214, opens the despatch and order fields, which run to
		''' PickTypeDescription at 258.
		''' </summary>
		DespatchId
		DespatchRef
		DespatchCustomerCode
		DespatchCustomer
		EstimatedArrivalDate
		DespatchDate
		AddressSingleLine
		FormattedAddress
		CareOf
		Pobox
		TransportCompanyCode
		TransportCompanyDescription
		PurchaseOrder
		OrderDate
		OrderTypeDescription
		DespatchMarketCode
		MarketDescription
		ShipmentTypeCode
		ShipmentTypeDescription
		DestinationPortCode
		DestinationPortDescription
		LoadPortCode
		LoadPortDescription
		ShippingCompany
		VesselCode
		VesselDescription
		Voyage
		ChepDocketNumber
		Docket2
		Docket3
		CustomerPackagingNumber
		TruckLoadNumber
		TruckLoadDate
		ContainerDepot
		OrderMarketerCode
		OrderMarketerDescription
		CustomOrderNumber
		SourceFacilityCode
		SourceFacilityDescription
		DestinationFacilityCode
		DestinationFacilityDescription
		PickGangCode
		PickGangDescription
		PickTypeCode
		PickTypeDescription
		''' <summary>
		''' PackQuantity is a separate column from PackQuantityTotal. This one is position 259 and
		''' the total is position 64.
		''' </summary>
		PackQuantity
		''' <summary>
		''' After PackQuantity at 259, FairTrade is 260, and the Iso week, month and year fields are
		''' 262, 263 and 264.
		''' </summary>
		FairTrade
		MarketHolds
		IsoWeek
		IsoMonth
		IsoYear
		PurchasePriceTotal
		ReceiptPickTypeId
		ReceiptPickTypeCode
		ReceiptPickTypeDescription
		SupplierModuleId
		''' <summary>
		''' A column added at the end of the result set goes after this member and takes 271. That
		''' is the one change that moves no existing position.
		''' </summary>
		OrderSupplierModule
	End Enum

End Class
