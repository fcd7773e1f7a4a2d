Option Strict Off
Option Explicit On

Imports System

Partial Public Class CustomPalletCardDataSource
    Inherits Global.System.Data.DataSet
    
    Partial Public Class vw_CustomPalletCardDataDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_CustomPalletCardDataRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnPalletId = New Global.System.Data.DataColumn("PalletId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletId)
            Me.columnPalletNumber = New Global.System.Data.DataColumn("PalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletNumber)
            Me.columnPalletTypeCode = New Global.System.Data.DataColumn("PalletTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeCode)
            Me.columnPalletTypeDescription = New Global.System.Data.DataColumn("PalletTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeDescription)
            Me.columnFacilityCode = New Global.System.Data.DataColumn("FacilityCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacilityCode)
            Me.columnFacilityDescription = New Global.System.Data.DataColumn("FacilityDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacilityDescription)
            Me.columnIpNumber = New Global.System.Data.DataColumn("IpNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIpNumber)
            Me.columnUnits = New Global.System.Data.DataColumn("Units", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUnits)
            Me.columnPackedOnDate = New Global.System.Data.DataColumn("PackedOnDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackedOnDate)
            Me.columnEarliestPackedOnDate = New Global.System.Data.DataColumn("EarliestPackedOnDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEarliestPackedOnDate)
            Me.columnBestBeforeDate = New Global.System.Data.DataColumn("BestBeforeDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBestBeforeDate)
            Me.columnEarliestBestBeforeDate = New Global.System.Data.DataColumn("EarliestBestBeforeDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEarliestBestBeforeDate)
            Me.columnDisplayUntilDate = New Global.System.Data.DataColumn("DisplayUntilDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDisplayUntilDate)
            Me.columnFruitPerPack = New Global.System.Data.DataColumn("FruitPerPack", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFruitPerPack)
            Me.columnCustomerBarcode = New Global.System.Data.DataColumn("CustomerBarcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerBarcode)
            Me.columnVendorNumber = New Global.System.Data.DataColumn("VendorNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVendorNumber)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnProductDescription = New Global.System.Data.DataColumn("ProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductDescription)
            Me.columnBatchCode = New Global.System.Data.DataColumn("BatchCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBatchCode)
            Me.columnGrowingRegionDescription = New Global.System.Data.DataColumn("GrowingRegionDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowingRegionDescription)
            Me.columnGrowingRegionCode = New Global.System.Data.DataColumn("GrowingRegionCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowingRegionCode)
            Me.columnPackTypeCode = New Global.System.Data.DataColumn("PackTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeCode)
            Me.columnPackTypeDescription = New Global.System.Data.DataColumn("PackTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeDescription)
            Me.columnHandlingUnitDescription = New Global.System.Data.DataColumn("HandlingUnitDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitDescription)
            Me.columnHandlingUnitCode = New Global.System.Data.DataColumn("HandlingUnitCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitCode)
            Me.columnExternalProductCode = New Global.System.Data.DataColumn("ExternalProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExternalProductCode)
            Me.columnExternalProductBarCode = New Global.System.Data.DataColumn("ExternalProductBarCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExternalProductBarCode)
            Me.columnBrandDescription = New Global.System.Data.DataColumn("BrandDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandDescription)
            Me.columnLabelProductText = New Global.System.Data.DataColumn("LabelProductText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLabelProductText)
            Me.columnWeight = New Global.System.Data.DataColumn("Weight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeight)
            Me.columnHarvestDate = New Global.System.Data.DataColumn("HarvestDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHarvestDate)
            Me.columnBrandCode = New Global.System.Data.DataColumn("BrandCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandCode)
            Me.columnVarietyDescription = New Global.System.Data.DataColumn("VarietyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyDescription)
            Me.columnVarietyCode = New Global.System.Data.DataColumn("VarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyCode)
            Me.columnProduceCode = New Global.System.Data.DataColumn("ProduceCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceCode)
            Me.columnGradeDescription = New Global.System.Data.DataColumn("GradeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeDescription)
            Me.columnGradeCode = New Global.System.Data.DataColumn("GradeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeCode)
            Me.columnProductSizeDescription = New Global.System.Data.DataColumn("ProductSizeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeDescription)
            Me.columnProductSizeCode = New Global.System.Data.DataColumn("ProductSizeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeCode)
            Me.columnProduceDescription = New Global.System.Data.DataColumn("ProduceDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceDescription)
            Me.columnCustomerProductDescription = New Global.System.Data.DataColumn("CustomerProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerProductDescription)
            Me.columnCustomerProductNumber = New Global.System.Data.DataColumn("CustomerProductNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerProductNumber)
            Me.columnDespatchRef = New Global.System.Data.DataColumn("DespatchRef", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchRef)
            Me.columnConsignmentNo = New Global.System.Data.DataColumn("ConsignmentNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnConsignmentNo)
            Me.columnEstimatedArrivalDate = New Global.System.Data.DataColumn("EstimatedArrivalDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEstimatedArrivalDate)
            Me.columnOrderNumber = New Global.System.Data.DataColumn("OrderNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderNumber)
            Me.columnPONumber = New Global.System.Data.DataColumn("PONumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPONumber)
            Me.columnGTINCode = New Global.System.Data.DataColumn("GTINCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGTINCode)
            Me.columnFullPalletNumber = New Global.System.Data.DataColumn("FullPalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFullPalletNumber)
            Me.columnTrimPalletNumber = New Global.System.Data.DataColumn("TrimPalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTrimPalletNumber)
            Me.columnCustomerCode = New Global.System.Data.DataColumn("CustomerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerCode)
            Me.columnCustomerDescription = New Global.System.Data.DataColumn("CustomerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerDescription)
            Me.columnSupplierModuleDescription = New Global.System.Data.DataColumn("SupplierModuleDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierModuleDescription)
            Me.columnSupplierModuleCode = New Global.System.Data.DataColumn("SupplierModuleCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierModuleCode)
            Me.columnBlockDate = New Global.System.Data.DataColumn("BlockDate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBlockDate)
            Me.columnGTINRaw = New Global.System.Data.DataColumn("GTINRaw", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGTINRaw)
            Me.columnSupplierCode = New Global.System.Data.DataColumn("SupplierCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierCode)
            Me.columnPlanting_Hpin = New Global.System.Data.DataColumn("Planting Hpin", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPlanting_Hpin)
            Me.columnPlantingCode = New Global.System.Data.DataColumn("PlantingCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPlantingCode)
            Me.columnSupplierDescription = New Global.System.Data.DataColumn("SupplierDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierDescription)
            Me.columnSupplier_Hpin = New Global.System.Data.DataColumn("Supplier Hpin", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplier_Hpin)
            Me.columnMarketerCode = New Global.System.Data.DataColumn("MarketerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketerCode)
            Me.columnMarketerDescription = New Global.System.Data.DataColumn("MarketerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketerDescription)
            Me.columnMarketerAddress = New Global.System.Data.DataColumn("MarketerAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketerAddress)
            Me.columnSupplierModuleAddress = New Global.System.Data.DataColumn("SupplierModuleAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierModuleAddress)
            Me.columnReceiptedDate = New Global.System.Data.DataColumn("ReceiptedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReceiptedDate)
            Me.columnInwardsReceiptNumber = New Global.System.Data.DataColumn("InwardsReceiptNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInwardsReceiptNumber)
            Me.columnPackrunCode = New Global.System.Data.DataColumn("PackrunCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackrunCode)
            Me.columnDespatchDocComment = New Global.System.Data.DataColumn("DespatchDocComment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchDocComment)
            Me.columnPropertyNumber = New Global.System.Data.DataColumn("PropertyNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPropertyNumber)
            Me.columnSupplierAlias = New Global.System.Data.DataColumn("SupplierAlias", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierAlias)
            Me.columnAddressSingleLine = New Global.System.Data.DataColumn("AddressSingleLine", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAddressSingleLine)
            Me.columnDespatchDate = New Global.System.Data.DataColumn("DespatchDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchDate)
            Me.columnScientificName = New Global.System.Data.DataColumn("ScientificName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnScientificName)
            Me.columnDespatchPalletId = New Global.System.Data.DataColumn("DespatchPalletId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchPalletId)
            Me.columnPackrunId = New Global.System.Data.DataColumn("PackrunId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackrunId)
            Me.columnExcludedMarkets = New Global.System.Data.DataColumn("ExcludedMarkets", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExcludedMarkets)
            Me.columnWeightOrQuantity = New Global.System.Data.DataColumn("WeightOrQuantity", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeightOrQuantity)
            Me.columnFormattedAddress = New Global.System.Data.DataColumn("FormattedAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFormattedAddress)
            Me.columnAllocatedOrder = New Global.System.Data.DataColumn("AllocatedOrder", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAllocatedOrder)
            Me.columnAllocatedCustomerDescription = New Global.System.Data.DataColumn("AllocatedCustomerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAllocatedCustomerDescription)
            Me.columnAllocatedTransportCode = New Global.System.Data.DataColumn("AllocatedTransportCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAllocatedTransportCode)
            Me.columnAllocatedTransportCompany = New Global.System.Data.DataColumn("AllocatedTransportCompany", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAllocatedTransportCompany)
            Me.columnSpecWeight = New Global.System.Data.DataColumn("SpecWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSpecWeight)
            Me.columnActualPackWeight = New Global.System.Data.DataColumn("ActualPackWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnActualPackWeight)
            Me.columnReportingUnitID = New Global.System.Data.DataColumn("ReportingUnitID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReportingUnitID)
            Me.columnTransportCompanyCode = New Global.System.Data.DataColumn("TransportCompanyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportCompanyCode)
            Me.columnTransportCompanyDescription = New Global.System.Data.DataColumn("TransportCompanyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportCompanyDescription)
            Me.columnFieldColumn = New Global.System.Data.DataColumn("Column", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFieldColumn)
            Me.columnRow = New Global.System.Data.DataColumn("Row", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRow)
            Me.columnRoom = New Global.System.Data.DataColumn("Room", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRoom)
            Me.columnCareOf = New Global.System.Data.DataColumn("CareOf", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCareOf)
            Me.columnCustomLabelText = New Global.System.Data.DataColumn("CustomLabelText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomLabelText)
            Me.columnGardeLinAddress = New Global.System.Data.DataColumn("GardeLinAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinAddress)
            Me.columnCityTown = New Global.System.Data.DataColumn("CityTown", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCityTown)
            Me.columnGrowingMethodCode = New Global.System.Data.DataColumn("GrowingMethodCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowingMethodCode)
            Me.columnGrowingMethodDescription = New Global.System.Data.DataColumn("GrowingMethodDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowingMethodDescription)
            Me.columnPackHarvestDate = New Global.System.Data.DataColumn("PackHarvestDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackHarvestDate)
            Me.columnEarliestHarvestDate = New Global.System.Data.DataColumn("EarliestHarvestDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEarliestHarvestDate)
            Me.columnHarvestEventCode = New Global.System.Data.DataColumn("HarvestEventCode", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHarvestEventCode)
            Me.columnBinCardComment = New Global.System.Data.DataColumn("BinCardComment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBinCardComment)
            Me.columnSeedBatchCode = New Global.System.Data.DataColumn("SeedBatchCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeedBatchCode)
            Me.columnSubVarietyCode = New Global.System.Data.DataColumn("SubVarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubVarietyCode)
            Me.columnPlantingTableCode = New Global.System.Data.DataColumn("PlantingTableCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPlantingTableCode)
            Me.columnPackjobMarketCode = New Global.System.Data.DataColumn("PackjobMarketCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackjobMarketCode)
            Me.columnPackjobMarketDescription = New Global.System.Data.DataColumn("PackjobMarketDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackjobMarketDescription)
            Me.columnCertifiedSmutFree = New Global.System.Data.DataColumn("CertifiedSmutFree", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCertifiedSmutFree)
            Me.columnSMUTCertNumber = New Global.System.Data.DataColumn("SMUTCertNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSMUTCertNumber)
            Me.columnPickerCode = New Global.System.Data.DataColumn("PickerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPickerCode)
            Me.columnPickerFirstName = New Global.System.Data.DataColumn("PickerFirstName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPickerFirstName)
            Me.columnPickerLastName = New Global.System.Data.DataColumn("PickerLastName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPickerLastName)
            Me.columnNzGapNumber = New Global.System.Data.DataColumn("NzGapNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNzGapNumber)
            Me.columnNzGapExpiryDate = New Global.System.Data.DataColumn("NzGapExpiryDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNzGapExpiryDate)
            Me.columnPrinter = New Global.System.Data.DataColumn("Printer", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPrinter)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnPalletId, Me.columnPackrunId}, false))
            Me.columnPalletId.AllowDBNull = false
            Me.columnPalletNumber.AllowDBNull = false
            Me.columnPalletNumber.MaxLength = 9
            Me.columnPalletTypeCode.AllowDBNull = false
            Me.columnPalletTypeCode.MaxLength = 10
            Me.columnPalletTypeDescription.AllowDBNull = false
            Me.columnPalletTypeDescription.MaxLength = 50
            Me.columnFacilityCode.AllowDBNull = false
            Me.columnFacilityCode.MaxLength = 10
            Me.columnFacilityDescription.AllowDBNull = false
            Me.columnFacilityDescription.MaxLength = 50
            Me.columnIpNumber.AllowDBNull = false
            Me.columnIpNumber.MaxLength = 20
            Me.columnCustomerBarcode.ReadOnly = true
            Me.columnCustomerBarcode.MaxLength = 50
            Me.columnVendorNumber.MaxLength = 20
            Me.columnProductCode.MaxLength = 50
            Me.columnProductDescription.MaxLength = 100
            Me.columnBatchCode.MaxLength = 50
            Me.columnGrowingRegionDescription.MaxLength = 50
            Me.columnGrowingRegionCode.MaxLength = 20
            Me.columnPackTypeCode.MaxLength = 10
            Me.columnPackTypeDescription.MaxLength = 50
            Me.columnHandlingUnitDescription.MaxLength = 50
            Me.columnHandlingUnitCode.MaxLength = 10
            Me.columnExternalProductCode.MaxLength = 50
            Me.columnExternalProductBarCode.MaxLength = 50
            Me.columnBrandDescription.MaxLength = 50
            Me.columnLabelProductText.MaxLength = 100
            Me.columnWeight.ReadOnly = true
            Me.columnBrandCode.MaxLength = 10
            Me.columnVarietyDescription.MaxLength = 50
            Me.columnVarietyCode.MaxLength = 10
            Me.columnProduceCode.MaxLength = 10
            Me.columnGradeDescription.MaxLength = 50
            Me.columnGradeCode.MaxLength = 10
            Me.columnProductSizeDescription.MaxLength = 50
            Me.columnProductSizeCode.MaxLength = 10
            Me.columnProduceDescription.MaxLength = 50
            Me.columnCustomerProductDescription.ReadOnly = true
            Me.columnCustomerProductDescription.MaxLength = 50
            Me.columnCustomerProductNumber.ReadOnly = true
            Me.columnCustomerProductNumber.MaxLength = 50
            Me.columnDespatchRef.MaxLength = 50
            Me.columnConsignmentNo.MaxLength = 50
            Me.columnOrderNumber.MaxLength = 50
            Me.columnPONumber.MaxLength = 50
            Me.columnGTINCode.ReadOnly = true
            Me.columnGTINCode.MaxLength = 8000
            Me.columnFullPalletNumber.AllowDBNull = false
            Me.columnFullPalletNumber.MaxLength = 50
            Me.columnTrimPalletNumber.ReadOnly = true
            Me.columnTrimPalletNumber.MaxLength = 18
            Me.columnCustomerCode.MaxLength = 10
            Me.columnCustomerDescription.MaxLength = 50
            Me.columnSupplierModuleDescription.MaxLength = 50
            Me.columnSupplierModuleCode.MaxLength = 30
            Me.columnBlockDate.ReadOnly = true
            Me.columnBlockDate.MaxLength = 36
            Me.columnGTINRaw.ReadOnly = true
            Me.columnGTINRaw.MaxLength = 8000
            Me.columnSupplierCode.MaxLength = 15
            Me.columnPlanting_Hpin.MaxLength = 50
            Me.columnPlantingCode.MaxLength = 50
            Me.columnSupplierDescription.MaxLength = 100
            Me.columnSupplier_Hpin.MaxLength = 50
            Me.columnMarketerCode.MaxLength = 10
            Me.columnMarketerDescription.MaxLength = 50
            Me.columnMarketerAddress.MaxLength = 2147483647
            Me.columnSupplierModuleAddress.MaxLength = 2147483647
            Me.columnReceiptedDate.AllowDBNull = false
            Me.columnInwardsReceiptNumber.AllowDBNull = false
            Me.columnInwardsReceiptNumber.MaxLength = 15
            Me.columnPackrunCode.MaxLength = 50
            Me.columnDespatchDocComment.MaxLength = 50
            Me.columnPropertyNumber.MaxLength = 10
            Me.columnSupplierAlias.MaxLength = 50
            Me.columnAddressSingleLine.MaxLength = 511
            Me.columnScientificName.MaxLength = 50
            Me.columnDespatchPalletId.AllowDBNull = false
            Me.columnExcludedMarkets.ReadOnly = true
            Me.columnExcludedMarkets.MaxLength = 1
            Me.columnWeightOrQuantity.ReadOnly = true
            Me.columnFormattedAddress.MaxLength = 511
            Me.columnAllocatedOrder.MaxLength = 50
            Me.columnAllocatedCustomerDescription.MaxLength = 50
            Me.columnAllocatedTransportCode.MaxLength = 10
            Me.columnAllocatedTransportCompany.MaxLength = 50
            Me.columnTransportCompanyCode.MaxLength = 10
            Me.columnTransportCompanyDescription.MaxLength = 50
            Me.columnFieldColumn.AllowDBNull = false
            Me.columnRow.MaxLength = 10
            Me.columnRoom.MaxLength = 10
            Me.columnCareOf.MaxLength = 100
            Me.columnCustomLabelText.MaxLength = 200
            Me.columnGardeLinAddress.AllowDBNull = false
            Me.columnGardeLinAddress.MaxLength = 2147483647
            Me.columnCityTown.MaxLength = 100
            Me.columnGrowingMethodCode.MaxLength = 50
            Me.columnGrowingMethodDescription.MaxLength = 50
            Me.columnHarvestEventCode.ReadOnly = true
            Me.columnBinCardComment.ReadOnly = true
            Me.columnBinCardComment.MaxLength = 1
            Me.columnSeedBatchCode.MaxLength = 50
            Me.columnSubVarietyCode.MaxLength = 20
            Me.columnPlantingTableCode.MaxLength = 20
            Me.columnPackjobMarketCode.MaxLength = 10
            Me.columnPackjobMarketDescription.MaxLength = 50
            Me.columnCertifiedSmutFree.ReadOnly = true
            Me.columnCertifiedSmutFree.MaxLength = 19
            Me.columnSMUTCertNumber.MaxLength = 50
            Me.columnPickerCode.MaxLength = 50
            Me.columnPickerFirstName.MaxLength = 50
            Me.columnPickerLastName.MaxLength = 50
            Me.columnNzGapNumber.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function Newvw_CustomPalletCardDataRow() As vw_CustomPalletCardDataRow
            Return CType(Me.NewRow,vw_CustomPalletCardDataRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New vw_CustomPalletCardDataRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(vw_CustomPalletCardDataRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.vw_CustomPalletCardDataRowChangedEvent) Is Nothing) Then
                RaiseEvent vw_CustomPalletCardDataRowChanged(Me, New vw_CustomPalletCardDataRowChangeEvent(CType(e.Row,vw_CustomPalletCardDataRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.vw_CustomPalletCardDataRowChangingEvent) Is Nothing) Then
                RaiseEvent vw_CustomPalletCardDataRowChanging(Me, New vw_CustomPalletCardDataRowChangeEvent(CType(e.Row,vw_CustomPalletCardDataRow), e.Action))
            End If
        End Sub
        
    End Class
    
End Class
