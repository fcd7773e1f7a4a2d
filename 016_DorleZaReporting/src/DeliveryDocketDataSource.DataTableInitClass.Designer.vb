Partial Public Class DeliveryDocketDataSource
    Inherits Global.System.Data.DataSet
    
    Partial Public Class vw_DeliveryDocketDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_DeliveryDocketRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnDespatchID = New Global.System.Data.DataColumn("DespatchID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchID)
            Me.columnDespatchRef = New Global.System.Data.DataColumn("DespatchRef", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchRef)
            Me.columnDespatchDate = New Global.System.Data.DataColumn("DespatchDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchDate)
            Me.columnEstimatedArrivalDate = New Global.System.Data.DataColumn("EstimatedArrivalDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEstimatedArrivalDate)
            Me.columnPalletSpaces = New Global.System.Data.DataColumn("PalletSpaces", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletSpaces)
            Me.columnChepDocketNumber = New Global.System.Data.DataColumn("ChepDocketNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChepDocketNumber)
            Me.columnOrderID = New Global.System.Data.DataColumn("OrderID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderID)
            Me.columnOrderTypeID = New Global.System.Data.DataColumn("OrderTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderTypeID)
            Me.columnOrderNumber = New Global.System.Data.DataColumn("OrderNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderNumber)
            Me.columnPONumber = New Global.System.Data.DataColumn("PONumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPONumber)
            Me.columnSourceFacilityCode = New Global.System.Data.DataColumn("SourceFacilityCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceFacilityCode)
            Me.columnSourceFacilityDescription = New Global.System.Data.DataColumn("SourceFacilityDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceFacilityDescription)
            Me.columnDestinationCode = New Global.System.Data.DataColumn("DestinationCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationCode)
            Me.columnDestinationDescription = New Global.System.Data.DataColumn("DestinationDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationDescription)
            Me.columnDestinationStreetNo = New Global.System.Data.DataColumn("DestinationStreetNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationStreetNo)
            Me.columnDestinationRoad = New Global.System.Data.DataColumn("DestinationRoad", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationRoad)
            Me.columnDestinationSuburb = New Global.System.Data.DataColumn("DestinationSuburb", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationSuburb)
            Me.columnDestinationTown = New Global.System.Data.DataColumn("DestinationTown", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationTown)
            Me.columnDestinationPostCode = New Global.System.Data.DataColumn("DestinationPostCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationPostCode)
            Me.columnDestinationCountry = New Global.System.Data.DataColumn("DestinationCountry", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationCountry)
            Me.columnDestinationRegion = New Global.System.Data.DataColumn("DestinationRegion", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationRegion)
            Me.columnPalletNumber = New Global.System.Data.DataColumn("PalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletNumber)
            Me.columnCustomerProductNumber = New Global.System.Data.DataColumn("CustomerProductNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerProductNumber)
            Me.columnCustomerProductDescription = New Global.System.Data.DataColumn("CustomerProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerProductDescription)
            Me.columnQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuantity)
            Me.columnTransportCompanyCode = New Global.System.Data.DataColumn("TransportCompanyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportCompanyCode)
            Me.columnTransportCompanyDescription = New Global.System.Data.DataColumn("TransportCompanyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportCompanyDescription)
            Me.columnVendorNumber = New Global.System.Data.DataColumn("VendorNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVendorNumber)
            Me.columnVarietyCode = New Global.System.Data.DataColumn("VarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyCode)
            Me.columnVarietyDescription = New Global.System.Data.DataColumn("VarietyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyDescription)
            Me.columnPalletTypeDescription = New Global.System.Data.DataColumn("PalletTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeDescription)
            Me.columnPalletTypeCode = New Global.System.Data.DataColumn("PalletTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeCode)
            Me.columnSourceStreetNo = New Global.System.Data.DataColumn("SourceStreetNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceStreetNo)
            Me.columnSourceRoad = New Global.System.Data.DataColumn("SourceRoad", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceRoad)
            Me.columnSourceSuburb = New Global.System.Data.DataColumn("SourceSuburb", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceSuburb)
            Me.columnSourceTown = New Global.System.Data.DataColumn("SourceTown", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceTown)
            Me.columnSourceCountry = New Global.System.Data.DataColumn("SourceCountry", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceCountry)
            Me.columnSourcePostCode = New Global.System.Data.DataColumn("SourcePostCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourcePostCode)
            Me.columnSourceRegion = New Global.System.Data.DataColumn("SourceRegion", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceRegion)
            Me.columnPackTypeId = New Global.System.Data.DataColumn("PackTypeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeId)
            Me.columnPackTypeCode = New Global.System.Data.DataColumn("PackTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeCode)
            Me.columnPackTypeDescription = New Global.System.Data.DataColumn("PackTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeDescription)
            Me.columnProductSizeId = New Global.System.Data.DataColumn("ProductSizeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeId)
            Me.columnProductSizeCode = New Global.System.Data.DataColumn("ProductSizeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeCode)
            Me.columnProductSizeDescription = New Global.System.Data.DataColumn("ProductSizeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeDescription)
            Me.columnFruitPerPack = New Global.System.Data.DataColumn("FruitPerPack", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFruitPerPack)
            Me.columnHandlingUnitId = New Global.System.Data.DataColumn("HandlingUnitId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitId)
            Me.columnHandlingUnitDescription = New Global.System.Data.DataColumn("HandlingUnitDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitDescription)
            Me.columnGradeId = New Global.System.Data.DataColumn("GradeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeId)
            Me.columnGradeDescription = New Global.System.Data.DataColumn("GradeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeDescription)
            Me.columnMarketerId = New Global.System.Data.DataColumn("MarketerId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketerId)
            Me.columnUseDetailsForDespatchDocuments = New Global.System.Data.DataColumn("UseDetailsForDespatchDocuments", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUseDetailsForDespatchDocuments)
            Me.columnCustomerPackingNumber = New Global.System.Data.DataColumn("CustomerPackingNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerPackingNumber)
            Me.columnTruck = New Global.System.Data.DataColumn("Truck", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTruck)
            Me.columnDriver = New Global.System.Data.DataColumn("Driver", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDriver)
            Me.columnBrandCode = New Global.System.Data.DataColumn("BrandCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandCode)
            Me.columnLabelProductText = New Global.System.Data.DataColumn("LabelProductText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLabelProductText)
            Me.columnBrandDescription = New Global.System.Data.DataColumn("BrandDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandDescription)
            Me.columnInstructions = New Global.System.Data.DataColumn("Instructions", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInstructions)
            Me.columnReportAddress = New Global.System.Data.DataColumn("ReportAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReportAddress)
            Me.columnKgs = New Global.System.Data.DataColumn("Kgs", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKgs)
            Me.columnPricePerKg = New Global.System.Data.DataColumn("PricePerKg", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPricePerKg)
            Me.columnMarketerDescription = New Global.System.Data.DataColumn("MarketerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketerDescription)
            Me.columnMarketerAddress = New Global.System.Data.DataColumn("MarketerAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketerAddress)
            Me.columnCountUnitsAtPalletLevel = New Global.System.Data.DataColumn("CountUnitsAtPalletLevel", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCountUnitsAtPalletLevel)
            Me.columnPricePerUnit = New Global.System.Data.DataColumn("PricePerUnit", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPricePerUnit)
            Me.columnGardeLinAddress = New Global.System.Data.DataColumn("GardeLinAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinAddress)
            Me.columnWeight = New Global.System.Data.DataColumn("Weight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeight)
            Me.columnOrderUnitTypeID = New Global.System.Data.DataColumn("OrderUnitTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderUnitTypeID)
            Me.columnPrimaryDespatch = New Global.System.Data.DataColumn("PrimaryDespatch", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPrimaryDespatch)
            Me.columnCustomOrderNumber = New Global.System.Data.DataColumn("CustomOrderNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomOrderNumber)
            Me.columnClass = New Global.System.Data.DataColumn("Class", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnClass.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "ClassColumn")
            Me.columnClass.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnClass")
            Me.columnClass.ExtendedProperties.Add("Generator_UserColumnName", "Class")
            MyBase.Columns.Add(Me.columnClass)
            Me.columnGrower = New Global.System.Data.DataColumn("Grower", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrower)
            Me.columnHandlingUnitCode = New Global.System.Data.DataColumn("HandlingUnitCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitCode)
            Me.columnPackedOnDate = New Global.System.Data.DataColumn("PackedOnDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackedOnDate)
            Me.columnProduceCode = New Global.System.Data.DataColumn("ProduceCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceCode)
            Me.columnProduceDescription = New Global.System.Data.DataColumn("ProduceDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceDescription)
            Me.columnInwardsReceiptId = New Global.System.Data.DataColumn("InwardsReceiptId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInwardsReceiptId)
            Me.columnEstDepartureDate = New Global.System.Data.DataColumn("EstDepartureDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEstDepartureDate)
            Me.columnShippingCompanyName = New Global.System.Data.DataColumn("ShippingCompanyName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShippingCompanyName)
            Me.columnVesselCode = New Global.System.Data.DataColumn("VesselCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVesselCode)
            Me.columnVesselDescription = New Global.System.Data.DataColumn("VesselDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVesselDescription)
            Me.columnVoyage = New Global.System.Data.DataColumn("Voyage", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVoyage)
            Me.columnContainerTypeCode = New Global.System.Data.DataColumn("ContainerTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerTypeCode)
            Me.columnContainerTypeDescription = New Global.System.Data.DataColumn("ContainerTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerTypeDescription)
            Me.columnContainerNumber = New Global.System.Data.DataColumn("ContainerNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerNumber)
            Me.columnSealNumber = New Global.System.Data.DataColumn("SealNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSealNumber)
            Me.columnShipmentTypeDescription = New Global.System.Data.DataColumn("ShipmentTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShipmentTypeDescription)
            Me.columnLoadPortCode = New Global.System.Data.DataColumn("LoadPortCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLoadPortCode)
            Me.columnLoadPortDescription = New Global.System.Data.DataColumn("LoadPortDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLoadPortDescription)
            Me.columnDestinationPortCode = New Global.System.Data.DataColumn("DestinationPortCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationPortCode)
            Me.columnDestinationPortDescription = New Global.System.Data.DataColumn("DestinationPortDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationPortDescription)
            Me.columnTempRecorder1 = New Global.System.Data.DataColumn("TempRecorder1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTempRecorder1)
            Me.columnTempRecorder2 = New Global.System.Data.DataColumn("TempRecorder2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTempRecorder2)
            Me.columnGrowingMethodCode = New Global.System.Data.DataColumn("GrowingMethodCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowingMethodCode)
            Me.columnGrowingMethodDescription = New Global.System.Data.DataColumn("GrowingMethodDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowingMethodDescription)
            Me.columnNettWeight = New Global.System.Data.DataColumn("NettWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNettWeight)
            Me.columnGrossWeight = New Global.System.Data.DataColumn("GrossWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrossWeight)
            Me.columnPayeLoadWeight = New Global.System.Data.DataColumn("PayeLoadWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayeLoadWeight)
            Me.columnProductWeight = New Global.System.Data.DataColumn("ProductWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductWeight)
            Me.columnTareWeight = New Global.System.Data.DataColumn("TareWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTareWeight)
            Me.columnPalletTareWeight = New Global.System.Data.DataColumn("PalletTareWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTareWeight)
            Me.columnPalletId = New Global.System.Data.DataColumn("PalletId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletId)
            Me.columnAccountNumber = New Global.System.Data.DataColumn("AccountNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAccountNumber)
            Me.columnIsBin = New Global.System.Data.DataColumn("IsBin", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsBin)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnPackrunCode = New Global.System.Data.DataColumn("PackrunCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackrunCode)
            Me.columnPackerCode = New Global.System.Data.DataColumn("PackerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackerCode)
            Me.columnPackerDescription = New Global.System.Data.DataColumn("PackerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackerDescription)
            Me.columnPlantingCode = New Global.System.Data.DataColumn("PlantingCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPlantingCode)
            Me.columnCustomerDescription = New Global.System.Data.DataColumn("CustomerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerDescription)
            Me.columnMarketCode = New Global.System.Data.DataColumn("MarketCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketCode)
            Me.columnMarketDescription = New Global.System.Data.DataColumn("MarketDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketDescription)
            Me.columnDaysToDestination = New Global.System.Data.DataColumn("DaysToDestination", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDaysToDestination)
            Me.columnDeliveryDocketNumber = New Global.System.Data.DataColumn("DeliveryDocketNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeliveryDocketNumber)
            Me.columnBookingRefNo = New Global.System.Data.DataColumn("BookingRefNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBookingRefNo)
            Me.columnContainerGrossWeight = New Global.System.Data.DataColumn("ContainerGrossWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerGrossWeight)
            Me.columnContainerTareWeight = New Global.System.Data.DataColumn("ContainerTareWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerTareWeight)
            Me.columnSupplierDescription = New Global.System.Data.DataColumn("SupplierDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierDescription)
            Me.columnPaddockLine = New Global.System.Data.DataColumn("PaddockLine", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPaddockLine)
            Me.columnTCEs = New Global.System.Data.DataColumn("TCEs", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTCEs)
            Me.columnSubVarietyCode = New Global.System.Data.DataColumn("SubVarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubVarietyCode)
            Me.columnTieredProductDescription = New Global.System.Data.DataColumn("TieredProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTieredProductDescription)
            Me.columnTieredProductCode = New Global.System.Data.DataColumn("TieredProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTieredProductCode)
            Me.columnExportPermitNumber = New Global.System.Data.DataColumn("ExportPermitNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExportPermitNumber)
            Me.columnOrderedQuantity = New Global.System.Data.DataColumn("OrderedQuantity", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderedQuantity)
            Me.columnPaymentTerms = New Global.System.Data.DataColumn("PaymentTerms", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPaymentTerms)
            Me.columnTraderCode = New Global.System.Data.DataColumn("TraderCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTraderCode)
            Me.columnTraderDescription = New Global.System.Data.DataColumn("TraderDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTraderDescription)
            Me.columnBillofLadingComments = New Global.System.Data.DataColumn("BillofLadingComments", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBillofLadingComments)
            Me.columnTransportTemp = New Global.System.Data.DataColumn("TransportTemp", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportTemp)
            Me.columnFreightCustomerNumber = New Global.System.Data.DataColumn("FreightCustomerNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFreightCustomerNumber)
            Me.columnDeliveryNote = New Global.System.Data.DataColumn("DeliveryNote", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeliveryNote)
            Me.columnFreightChargeCode = New Global.System.Data.DataColumn("FreightChargeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFreightChargeCode)
            Me.columnOrderUnitTypeCode = New Global.System.Data.DataColumn("OrderUnitTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderUnitTypeCode)
            Me.columnFreightCN = New Global.System.Data.DataColumn("FreightCN", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFreightCN)
            Me.columnDespatchID.AllowDBNull = false
            Me.columnDespatchRef.AllowDBNull = false
            Me.columnDespatchRef.MaxLength = 50
            Me.columnDespatchDate.AllowDBNull = false
            Me.columnEstimatedArrivalDate.AllowDBNull = false
            Me.columnPalletSpaces.AllowDBNull = false
            Me.columnChepDocketNumber.AllowDBNull = false
            Me.columnChepDocketNumber.MaxLength = 20
            Me.columnOrderID.AllowDBNull = false
            Me.columnOrderTypeID.AllowDBNull = false
            Me.columnOrderNumber.AllowDBNull = false
            Me.columnOrderNumber.MaxLength = 50
            Me.columnPONumber.AllowDBNull = false
            Me.columnPONumber.MaxLength = 50
            Me.columnSourceFacilityCode.AllowDBNull = false
            Me.columnSourceFacilityCode.MaxLength = 10
            Me.columnSourceFacilityDescription.AllowDBNull = false
            Me.columnSourceFacilityDescription.MaxLength = 50
            Me.columnDestinationCode.ReadOnly = true
            Me.columnDestinationCode.MaxLength = 10
            Me.columnDestinationDescription.ReadOnly = true
            Me.columnDestinationDescription.MaxLength = 151
            Me.columnDestinationStreetNo.AllowDBNull = false
            Me.columnDestinationStreetNo.MaxLength = 100
            Me.columnDestinationRoad.AllowDBNull = false
            Me.columnDestinationRoad.MaxLength = 100
            Me.columnDestinationSuburb.AllowDBNull = false
            Me.columnDestinationSuburb.MaxLength = 100
            Me.columnDestinationTown.AllowDBNull = false
            Me.columnDestinationTown.MaxLength = 100
            Me.columnDestinationPostCode.AllowDBNull = false
            Me.columnDestinationPostCode.MaxLength = 10
            Me.columnDestinationCountry.AllowDBNull = false
            Me.columnDestinationCountry.MaxLength = 100
            Me.columnDestinationRegion.AllowDBNull = false
            Me.columnDestinationRegion.MaxLength = 100
            Me.columnPalletNumber.MaxLength = 50
            Me.columnCustomerProductNumber.ReadOnly = true
            Me.columnCustomerProductNumber.MaxLength = 50
            Me.columnCustomerProductDescription.ReadOnly = true
            Me.columnCustomerProductDescription.MaxLength = 100
            Me.columnTransportCompanyCode.ReadOnly = true
            Me.columnTransportCompanyCode.MaxLength = 10
            Me.columnTransportCompanyDescription.ReadOnly = true
            Me.columnTransportCompanyDescription.MaxLength = 50
            Me.columnVendorNumber.ReadOnly = true
            Me.columnVendorNumber.MaxLength = 20
            Me.columnVarietyCode.AllowDBNull = false
            Me.columnVarietyCode.MaxLength = 10
            Me.columnVarietyDescription.AllowDBNull = false
            Me.columnVarietyDescription.MaxLength = 50
            Me.columnPalletTypeDescription.AllowDBNull = false
            Me.columnPalletTypeDescription.MaxLength = 50
            Me.columnPalletTypeCode.AllowDBNull = false
            Me.columnPalletTypeCode.MaxLength = 10
            Me.columnSourceStreetNo.AllowDBNull = false
            Me.columnSourceStreetNo.MaxLength = 100
            Me.columnSourceRoad.AllowDBNull = false
            Me.columnSourceRoad.MaxLength = 100
            Me.columnSourceSuburb.AllowDBNull = false
            Me.columnSourceSuburb.MaxLength = 100
            Me.columnSourceTown.AllowDBNull = false
            Me.columnSourceTown.MaxLength = 100
            Me.columnSourceCountry.AllowDBNull = false
            Me.columnSourceCountry.MaxLength = 100
            Me.columnSourcePostCode.AllowDBNull = false
            Me.columnSourcePostCode.MaxLength = 10
            Me.columnSourceRegion.AllowDBNull = false
            Me.columnSourceRegion.MaxLength = 100
            Me.columnPackTypeId.AllowDBNull = false
            Me.columnPackTypeCode.AllowDBNull = false
            Me.columnPackTypeCode.MaxLength = 10
            Me.columnPackTypeDescription.AllowDBNull = false
            Me.columnPackTypeDescription.MaxLength = 50
            Me.columnProductSizeId.AllowDBNull = false
            Me.columnProductSizeCode.AllowDBNull = false
            Me.columnProductSizeCode.MaxLength = 10
            Me.columnProductSizeDescription.AllowDBNull = false
            Me.columnProductSizeDescription.MaxLength = 50
            Me.columnFruitPerPack.AllowDBNull = false
            Me.columnHandlingUnitId.AllowDBNull = false
            Me.columnHandlingUnitDescription.AllowDBNull = false
            Me.columnHandlingUnitDescription.MaxLength = 50
            Me.columnGradeId.AllowDBNull = false
            Me.columnGradeDescription.AllowDBNull = false
            Me.columnGradeDescription.MaxLength = 50
            Me.columnMarketerId.AllowDBNull = false
            Me.columnUseDetailsForDespatchDocuments.AllowDBNull = false
            Me.columnCustomerPackingNumber.AllowDBNull = false
            Me.columnCustomerPackingNumber.MaxLength = 20
            Me.columnTruck.AllowDBNull = false
            Me.columnTruck.MaxLength = 50
            Me.columnDriver.AllowDBNull = false
            Me.columnDriver.MaxLength = 50
            Me.columnBrandCode.AllowDBNull = false
            Me.columnBrandCode.MaxLength = 10
            Me.columnLabelProductText.AllowDBNull = false
            Me.columnLabelProductText.MaxLength = 100
            Me.columnBrandDescription.AllowDBNull = false
            Me.columnBrandDescription.MaxLength = 50
            Me.columnInstructions.ReadOnly = true
            Me.columnInstructions.MaxLength = 500
            Me.columnReportAddress.AllowDBNull = false
            Me.columnReportAddress.MaxLength = 2147483647
            Me.columnPricePerKg.ReadOnly = true
            Me.columnMarketerDescription.AllowDBNull = false
            Me.columnMarketerDescription.MaxLength = 50
            Me.columnMarketerAddress.AllowDBNull = false
            Me.columnMarketerAddress.MaxLength = 2147483647
            Me.columnCountUnitsAtPalletLevel.AllowDBNull = false
            Me.columnPricePerUnit.AllowDBNull = false
            Me.columnGardeLinAddress.AllowDBNull = false
            Me.columnGardeLinAddress.MaxLength = 2147483647
            Me.columnOrderUnitTypeID.AllowDBNull = false
            Me.columnPrimaryDespatch.AllowDBNull = false
            Me.columnCustomOrderNumber.AllowDBNull = false
            Me.columnCustomOrderNumber.MaxLength = 50
            Me.columnClass.AllowDBNull = false
            Me.columnClass.MaxLength = 10
            Me.columnGrower.AllowDBNull = false
            Me.columnGrower.MaxLength = 15
            Me.columnHandlingUnitCode.AllowDBNull = false
            Me.columnHandlingUnitCode.MaxLength = 20
            Me.columnPackedOnDate.AllowDBNull = false
            Me.columnProduceCode.AllowDBNull = false
            Me.columnProduceCode.MaxLength = 10
            Me.columnProduceDescription.AllowDBNull = false
            Me.columnProduceDescription.MaxLength = 50
            Me.columnInwardsReceiptId.AllowDBNull = false
            Me.columnEstDepartureDate.AllowDBNull = false
            Me.columnShippingCompanyName.ReadOnly = true
            Me.columnShippingCompanyName.MaxLength = 50
            Me.columnVesselCode.ReadOnly = true
            Me.columnVesselCode.MaxLength = 50
            Me.columnVesselDescription.ReadOnly = true
            Me.columnVesselDescription.MaxLength = 50
            Me.columnVoyage.AllowDBNull = false
            Me.columnVoyage.MaxLength = 50
            Me.columnContainerTypeCode.ReadOnly = true
            Me.columnContainerTypeCode.MaxLength = 50
            Me.columnContainerTypeDescription.ReadOnly = true
            Me.columnContainerTypeDescription.MaxLength = 50
            Me.columnContainerNumber.AllowDBNull = false
            Me.columnContainerNumber.MaxLength = 50
            Me.columnSealNumber.AllowDBNull = false
            Me.columnSealNumber.MaxLength = 50
            Me.columnShipmentTypeDescription.ReadOnly = true
            Me.columnShipmentTypeDescription.MaxLength = 50
            Me.columnLoadPortCode.ReadOnly = true
            Me.columnLoadPortCode.MaxLength = 50
            Me.columnLoadPortDescription.ReadOnly = true
            Me.columnLoadPortDescription.MaxLength = 50
            Me.columnDestinationPortCode.ReadOnly = true
            Me.columnDestinationPortCode.MaxLength = 50
            Me.columnDestinationPortDescription.ReadOnly = true
            Me.columnDestinationPortDescription.MaxLength = 50
            Me.columnTempRecorder1.AllowDBNull = false
            Me.columnTempRecorder1.MaxLength = 50
            Me.columnTempRecorder2.AllowDBNull = false
            Me.columnTempRecorder2.MaxLength = 50
            Me.columnGrowingMethodCode.AllowDBNull = false
            Me.columnGrowingMethodCode.MaxLength = 50
            Me.columnGrowingMethodDescription.AllowDBNull = false
            Me.columnGrowingMethodDescription.MaxLength = 50
            Me.columnNettWeight.ReadOnly = true
            Me.columnGrossWeight.ReadOnly = true
            Me.columnPayeLoadWeight.ReadOnly = true
            Me.columnProductWeight.AllowDBNull = false
            Me.columnTareWeight.AllowDBNull = false
            Me.columnPalletTareWeight.AllowDBNull = false
            Me.columnPalletId.AllowDBNull = false
            Me.columnAccountNumber.ReadOnly = true
            Me.columnAccountNumber.MaxLength = 10
            Me.columnIsBin.AllowDBNull = false
            Me.columnProductCode.AllowDBNull = false
            Me.columnProductCode.MaxLength = 50
            Me.columnPackrunCode.ReadOnly = true
            Me.columnPackrunCode.MaxLength = 50
            Me.columnPackerCode.MaxLength = 50
            Me.columnPackerDescription.AllowDBNull = false
            Me.columnPackerDescription.MaxLength = 50
            Me.columnPlantingCode.AllowDBNull = false
            Me.columnPlantingCode.MaxLength = 50
            Me.columnCustomerDescription.ReadOnly = true
            Me.columnCustomerDescription.MaxLength = 50
            Me.columnMarketCode.AllowDBNull = false
            Me.columnMarketCode.MaxLength = 10
            Me.columnMarketDescription.AllowDBNull = false
            Me.columnMarketDescription.MaxLength = 50
            Me.columnDaysToDestination.ReadOnly = true
            Me.columnDeliveryDocketNumber.AllowDBNull = false
            Me.columnDeliveryDocketNumber.MaxLength = 50
            Me.columnBookingRefNo.AllowDBNull = false
            Me.columnBookingRefNo.MaxLength = 50
            Me.columnContainerGrossWeight.AllowDBNull = false
            Me.columnContainerTareWeight.AllowDBNull = false
            Me.columnSupplierDescription.AllowDBNull = false
            Me.columnSupplierDescription.MaxLength = 100
            Me.columnPaddockLine.ReadOnly = true
            Me.columnPaddockLine.MaxLength = 103
            Me.columnTCEs.ReadOnly = true
            Me.columnSubVarietyCode.AllowDBNull = false
            Me.columnSubVarietyCode.MaxLength = 20
            Me.columnTieredProductDescription.ReadOnly = true
            Me.columnTieredProductDescription.MaxLength = 100
            Me.columnTieredProductCode.ReadOnly = true
            Me.columnTieredProductCode.MaxLength = 50
            Me.columnExportPermitNumber.AllowDBNull = false
            Me.columnExportPermitNumber.MaxLength = 50
            Me.columnOrderedQuantity.AllowDBNull = false
            Me.columnPaymentTerms.AllowDBNull = false
            Me.columnPaymentTerms.MaxLength = 2147483647
            Me.columnTraderCode.AllowDBNull = false
            Me.columnTraderCode.MaxLength = 10
            Me.columnTraderDescription.AllowDBNull = false
            Me.columnTraderDescription.MaxLength = 50
            Me.columnBillofLadingComments.AllowDBNull = false
            Me.columnBillofLadingComments.MaxLength = 2147483647
            Me.columnTransportTemp.AllowDBNull = false
            Me.columnTransportTemp.MaxLength = 20
            Me.columnFreightCustomerNumber.AllowDBNull = false
            Me.columnFreightCustomerNumber.MaxLength = 20
            Me.columnDeliveryNote.AllowDBNull = false
            Me.columnDeliveryNote.MaxLength = 2147483647
            Me.columnFreightChargeCode.AllowDBNull = false
            Me.columnFreightChargeCode.MaxLength = 10
            Me.columnOrderUnitTypeCode.AllowDBNull = false
            Me.columnOrderUnitTypeCode.MaxLength = 10
        End Sub
        
    End Class
    
End Class
