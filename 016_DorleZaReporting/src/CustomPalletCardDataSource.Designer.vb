Option Strict Off
Option Explicit On

Partial Public Class CustomPalletCardDataSource
    Inherits Global.System.Data.DataSet
    
    Partial Public Class vw_CustomPalletCardDataDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_CustomPalletCardDataRow)
        
        Private columnPalletId As Global.System.Data.DataColumn
        
        Private columnPalletNumber As Global.System.Data.DataColumn
        
        Private columnPalletTypeCode As Global.System.Data.DataColumn
        
        Private columnPalletTypeDescription As Global.System.Data.DataColumn
        
        Private columnFacilityCode As Global.System.Data.DataColumn
        
        Private columnFacilityDescription As Global.System.Data.DataColumn
        
        Private columnIpNumber As Global.System.Data.DataColumn
        
        Private columnUnits As Global.System.Data.DataColumn
        
        Private columnPackedOnDate As Global.System.Data.DataColumn
        
        Private columnEarliestPackedOnDate As Global.System.Data.DataColumn
        
        Private columnBestBeforeDate As Global.System.Data.DataColumn
        
        Private columnEarliestBestBeforeDate As Global.System.Data.DataColumn
        
        Private columnDisplayUntilDate As Global.System.Data.DataColumn
        
        Private columnFruitPerPack As Global.System.Data.DataColumn
        
        Private columnCustomerBarcode As Global.System.Data.DataColumn
        
        Private columnVendorNumber As Global.System.Data.DataColumn
        
        Private columnProductCode As Global.System.Data.DataColumn
        
        Private columnProductDescription As Global.System.Data.DataColumn
        
        Private columnBatchCode As Global.System.Data.DataColumn
        
        Private columnGrowingRegionDescription As Global.System.Data.DataColumn
        
        Private columnGrowingRegionCode As Global.System.Data.DataColumn
        
        Private columnPackTypeCode As Global.System.Data.DataColumn
        
        Private columnPackTypeDescription As Global.System.Data.DataColumn
        
        Private columnHandlingUnitDescription As Global.System.Data.DataColumn
        
        Private columnHandlingUnitCode As Global.System.Data.DataColumn
        
        Private columnExternalProductCode As Global.System.Data.DataColumn
        
        Private columnExternalProductBarCode As Global.System.Data.DataColumn
        
        Private columnBrandDescription As Global.System.Data.DataColumn
        
        Private columnLabelProductText As Global.System.Data.DataColumn
        
        Private columnWeight As Global.System.Data.DataColumn
        
        Private columnHarvestDate As Global.System.Data.DataColumn
        
        Private columnBrandCode As Global.System.Data.DataColumn
        
        Private columnVarietyDescription As Global.System.Data.DataColumn
        
        Private columnVarietyCode As Global.System.Data.DataColumn
        
        Private columnProduceCode As Global.System.Data.DataColumn
        
        Private columnGradeDescription As Global.System.Data.DataColumn
        
        Private columnGradeCode As Global.System.Data.DataColumn
        
        Private columnProductSizeDescription As Global.System.Data.DataColumn
        
        Private columnProductSizeCode As Global.System.Data.DataColumn
        
        Private columnProduceDescription As Global.System.Data.DataColumn
        
        Private columnCustomerProductDescription As Global.System.Data.DataColumn
        
        Private columnCustomerProductNumber As Global.System.Data.DataColumn
        
        Private columnDespatchRef As Global.System.Data.DataColumn
        
        Private columnConsignmentNo As Global.System.Data.DataColumn
        
        Private columnEstimatedArrivalDate As Global.System.Data.DataColumn
        
        Private columnOrderNumber As Global.System.Data.DataColumn
        
        Private columnPONumber As Global.System.Data.DataColumn
        
        Private columnGTINCode As Global.System.Data.DataColumn
        
        Private columnFullPalletNumber As Global.System.Data.DataColumn
        
        Private columnTrimPalletNumber As Global.System.Data.DataColumn
        
        Private columnCustomerCode As Global.System.Data.DataColumn
        
        Private columnCustomerDescription As Global.System.Data.DataColumn
        
        Private columnSupplierModuleDescription As Global.System.Data.DataColumn
        
        Private columnSupplierModuleCode As Global.System.Data.DataColumn
        
        Private columnBlockDate As Global.System.Data.DataColumn
        
        Private columnGTINRaw As Global.System.Data.DataColumn
        
        Private columnSupplierCode As Global.System.Data.DataColumn
        
        Private columnPlanting_Hpin As Global.System.Data.DataColumn
        
        Private columnPlantingCode As Global.System.Data.DataColumn
        
        Private columnSupplierDescription As Global.System.Data.DataColumn
        
        Private columnSupplier_Hpin As Global.System.Data.DataColumn
        
        Private columnMarketerCode As Global.System.Data.DataColumn
        
        Private columnMarketerDescription As Global.System.Data.DataColumn
        
        Private columnMarketerAddress As Global.System.Data.DataColumn
        
        Private columnSupplierModuleAddress As Global.System.Data.DataColumn
        
        Private columnReceiptedDate As Global.System.Data.DataColumn
        
        Private columnInwardsReceiptNumber As Global.System.Data.DataColumn
        
        Private columnPackrunCode As Global.System.Data.DataColumn
        
        Private columnDespatchDocComment As Global.System.Data.DataColumn
        
        Private columnPropertyNumber As Global.System.Data.DataColumn
        
        Private columnSupplierAlias As Global.System.Data.DataColumn
        
        Private columnAddressSingleLine As Global.System.Data.DataColumn
        
        Private columnDespatchDate As Global.System.Data.DataColumn
        
        Private columnScientificName As Global.System.Data.DataColumn
        
        Private columnDespatchPalletId As Global.System.Data.DataColumn
        
        Private columnPackrunId As Global.System.Data.DataColumn
        
        Private columnExcludedMarkets As Global.System.Data.DataColumn
        
        Private columnWeightOrQuantity As Global.System.Data.DataColumn
        
        Private columnFormattedAddress As Global.System.Data.DataColumn
        
        Private columnAllocatedOrder As Global.System.Data.DataColumn
        
        Private columnAllocatedCustomerDescription As Global.System.Data.DataColumn
        
        Private columnAllocatedTransportCode As Global.System.Data.DataColumn
        
        Private columnAllocatedTransportCompany As Global.System.Data.DataColumn
        
        Private columnSpecWeight As Global.System.Data.DataColumn
        
        Private columnActualPackWeight As Global.System.Data.DataColumn
        
        Private columnReportingUnitID As Global.System.Data.DataColumn
        
        Private columnTransportCompanyCode As Global.System.Data.DataColumn
        
        Private columnTransportCompanyDescription As Global.System.Data.DataColumn
        
        Private columnFieldColumn As Global.System.Data.DataColumn
        
        Private columnRow As Global.System.Data.DataColumn
        
        Private columnRoom As Global.System.Data.DataColumn
        
        Private columnCareOf As Global.System.Data.DataColumn
        
        Private columnCustomLabelText As Global.System.Data.DataColumn
        
        Private columnGardeLinAddress As Global.System.Data.DataColumn
        
        Private columnCityTown As Global.System.Data.DataColumn
        
        Private columnGrowingMethodCode As Global.System.Data.DataColumn
        
        Private columnGrowingMethodDescription As Global.System.Data.DataColumn
        
        Private columnPackHarvestDate As Global.System.Data.DataColumn
        
        Private columnEarliestHarvestDate As Global.System.Data.DataColumn
        
        Private columnHarvestEventCode As Global.System.Data.DataColumn
        
        Private columnBinCardComment As Global.System.Data.DataColumn
        
        Private columnSeedBatchCode As Global.System.Data.DataColumn
        
        Private columnSubVarietyCode As Global.System.Data.DataColumn
        
        Private columnPlantingTableCode As Global.System.Data.DataColumn
        
        Private columnPackjobMarketCode As Global.System.Data.DataColumn
        
        Private columnPackjobMarketDescription As Global.System.Data.DataColumn
        
        Private columnCertifiedSmutFree As Global.System.Data.DataColumn
        
        Private columnSMUTCertNumber As Global.System.Data.DataColumn
        
        Private columnPickerCode As Global.System.Data.DataColumn
        
        Private columnPickerFirstName As Global.System.Data.DataColumn
        
        Private columnPickerLastName As Global.System.Data.DataColumn
        
        Private columnNzGapNumber As Global.System.Data.DataColumn
        
        Private columnNzGapExpiryDate As Global.System.Data.DataColumn
        
        Private columnPrinter As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event vw_CustomPalletCardDataRowDeleting As vw_CustomPalletCardDataRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event vw_CustomPalletCardDataRowDeleted As vw_CustomPalletCardDataRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub Addvw_CustomPalletCardDataRow(ByVal row As vw_CustomPalletCardDataRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function Addvw_CustomPalletCardDataRow( _
                    ByVal PalletId As Integer,  _
                    ByVal PalletNumber As String,  _
                    ByVal PalletTypeCode As String,  _
                    ByVal PalletTypeDescription As String,  _
                    ByVal FacilityCode As String,  _
                    ByVal FacilityDescription As String,  _
                    ByVal IpNumber As String,  _
                    ByVal Units As Integer,  _
                    ByVal PackedOnDate As Date,  _
                    ByVal EarliestPackedOnDate As Date,  _
                    ByVal BestBeforeDate As Date,  _
                    ByVal EarliestBestBeforeDate As Date,  _
                    ByVal DisplayUntilDate As Date,  _
                    ByVal FruitPerPack As Integer,  _
                    ByVal CustomerBarcode As String,  _
                    ByVal VendorNumber As String,  _
                    ByVal ProductCode As String,  _
                    ByVal ProductDescription As String,  _
                    ByVal BatchCode As String,  _
                    ByVal GrowingRegionDescription As String,  _
                    ByVal GrowingRegionCode As String,  _
                    ByVal PackTypeCode As String,  _
                    ByVal PackTypeDescription As String,  _
                    ByVal HandlingUnitDescription As String,  _
                    ByVal HandlingUnitCode As String,  _
                    ByVal ExternalProductCode As String,  _
                    ByVal ExternalProductBarCode As String,  _
                    ByVal BrandDescription As String,  _
                    ByVal LabelProductText As String,  _
                    ByVal Weight As Decimal,  _
                    ByVal HarvestDate As Date,  _
                    ByVal BrandCode As String,  _
                    ByVal VarietyDescription As String,  _
                    ByVal VarietyCode As String,  _
                    ByVal ProduceCode As String,  _
                    ByVal GradeDescription As String,  _
                    ByVal GradeCode As String,  _
                    ByVal ProductSizeDescription As String,  _
                    ByVal ProductSizeCode As String,  _
                    ByVal ProduceDescription As String,  _
                    ByVal CustomerProductDescription As String,  _
                    ByVal CustomerProductNumber As String,  _
                    ByVal DespatchRef As String,  _
                    ByVal ConsignmentNo As String,  _
                    ByVal EstimatedArrivalDate As Date,  _
                    ByVal OrderNumber As String,  _
                    ByVal PONumber As String,  _
                    ByVal GTINCode As String,  _
                    ByVal FullPalletNumber As String,  _
                    ByVal TrimPalletNumber As String,  _
                    ByVal CustomerCode As String,  _
                    ByVal CustomerDescription As String,  _
                    ByVal SupplierModuleDescription As String,  _
                    ByVal SupplierModuleCode As String,  _
                    ByVal BlockDate As String,  _
                    ByVal GTINRaw As String,  _
                    ByVal SupplierCode As String,  _
                    ByVal Planting_Hpin As String,  _
                    ByVal PlantingCode As String,  _
                    ByVal SupplierDescription As String,  _
                    ByVal Supplier_Hpin As String,  _
                    ByVal MarketerCode As String,  _
                    ByVal MarketerDescription As String,  _
                    ByVal MarketerAddress As String,  _
                    ByVal SupplierModuleAddress As String,  _
                    ByVal ReceiptedDate As Date,  _
                    ByVal InwardsReceiptNumber As String,  _
                    ByVal PackrunCode As String,  _
                    ByVal DespatchDocComment As String,  _
                    ByVal PropertyNumber As String,  _
                    ByVal SupplierAlias As String,  _
                    ByVal AddressSingleLine As String,  _
                    ByVal DespatchDate As Date,  _
                    ByVal ScientificName As String,  _
                    ByVal DespatchPalletId As Integer,  _
                    ByVal PackrunId As Integer,  _
                    ByVal ExcludedMarkets As String,  _
                    ByVal WeightOrQuantity As Decimal,  _
                    ByVal FormattedAddress As String,  _
                    ByVal AllocatedOrder As String,  _
                    ByVal AllocatedCustomerDescription As String,  _
                    ByVal AllocatedTransportCode As String,  _
                    ByVal AllocatedTransportCompany As String,  _
                    ByVal SpecWeight As Decimal,  _
                    ByVal ActualPackWeight As Decimal,  _
                    ByVal ReportingUnitID As Integer,  _
                    ByVal TransportCompanyCode As String,  _
                    ByVal TransportCompanyDescription As String,  _
                    ByVal Column As Integer,  _
                    ByVal Row As String,  _
                    ByVal Room As String,  _
                    ByVal CareOf As String,  _
                    ByVal CustomLabelText As String,  _
                    ByVal GardeLinAddress As String,  _
                    ByVal CityTown As String,  _
                    ByVal GrowingMethodCode As String,  _
                    ByVal GrowingMethodDescription As String,  _
                    ByVal PackHarvestDate As Date,  _
                    ByVal EarliestHarvestDate As Date,  _
                    ByVal HarvestEventCode As Integer,  _
                    ByVal BinCardComment As String,  _
                    ByVal SeedBatchCode As String,  _
                    ByVal SubVarietyCode As String,  _
                    ByVal PlantingTableCode As String,  _
                    ByVal PackjobMarketCode As String,  _
                    ByVal PackjobMarketDescription As String,  _
                    ByVal CertifiedSmutFree As String,  _
                    ByVal SMUTCertNumber As String,  _
                    ByVal PickerCode As String,  _
                    ByVal PickerFirstName As String,  _
                    ByVal PickerLastName As String,  _
                    ByVal NzGapNumber As String,  _
                    ByVal NzGapExpiryDate As Date,  _
                    ByVal Printer As String) As vw_CustomPalletCardDataRow
            Dim rowvw_CustomPalletCardDataRow As vw_CustomPalletCardDataRow = CType(Me.NewRow,vw_CustomPalletCardDataRow)
            Dim columnValuesArray() As Object = New Object() {PalletId, PalletNumber, PalletTypeCode, PalletTypeDescription, FacilityCode, FacilityDescription, IpNumber, Units, PackedOnDate, EarliestPackedOnDate, BestBeforeDate, EarliestBestBeforeDate, DisplayUntilDate, FruitPerPack, CustomerBarcode, VendorNumber, ProductCode, ProductDescription, BatchCode, GrowingRegionDescription, GrowingRegionCode, PackTypeCode, PackTypeDescription, HandlingUnitDescription, HandlingUnitCode, ExternalProductCode, ExternalProductBarCode, BrandDescription, LabelProductText, Weight, HarvestDate, BrandCode, VarietyDescription, VarietyCode, ProduceCode, GradeDescription, GradeCode, ProductSizeDescription, ProductSizeCode, ProduceDescription, CustomerProductDescription, CustomerProductNumber, DespatchRef, ConsignmentNo, EstimatedArrivalDate, OrderNumber, PONumber, GTINCode, FullPalletNumber, TrimPalletNumber, CustomerCode, CustomerDescription, SupplierModuleDescription, SupplierModuleCode, BlockDate, GTINRaw, SupplierCode, Planting_Hpin, PlantingCode, SupplierDescription, Supplier_Hpin, MarketerCode, MarketerDescription, MarketerAddress, SupplierModuleAddress, ReceiptedDate, InwardsReceiptNumber, PackrunCode, DespatchDocComment, PropertyNumber, SupplierAlias, AddressSingleLine, DespatchDate, ScientificName, DespatchPalletId, PackrunId, ExcludedMarkets, WeightOrQuantity, FormattedAddress, AllocatedOrder, AllocatedCustomerDescription, AllocatedTransportCode, AllocatedTransportCompany, SpecWeight, ActualPackWeight, ReportingUnitID, TransportCompanyCode, TransportCompanyDescription, Column, Row, Room, CareOf, CustomLabelText, GardeLinAddress, CityTown, GrowingMethodCode, GrowingMethodDescription, PackHarvestDate, EarliestHarvestDate, HarvestEventCode, BinCardComment, SeedBatchCode, SubVarietyCode, PlantingTableCode, PackjobMarketCode, PackjobMarketDescription, CertifiedSmutFree, SMUTCertNumber, PickerCode, PickerFirstName, PickerLastName, NzGapNumber, NzGapExpiryDate, Printer}
            rowvw_CustomPalletCardDataRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowvw_CustomPalletCardDataRow)
            Return rowvw_CustomPalletCardDataRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_CustomPalletCardDataDataTable = CType(MyBase.Clone,vw_CustomPalletCardDataDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_CustomPalletCardDataDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnPalletId = MyBase.Columns("PalletId")
            Me.columnPalletNumber = MyBase.Columns("PalletNumber")
            Me.columnPalletTypeCode = MyBase.Columns("PalletTypeCode")
            Me.columnPalletTypeDescription = MyBase.Columns("PalletTypeDescription")
            Me.columnFacilityCode = MyBase.Columns("FacilityCode")
            Me.columnFacilityDescription = MyBase.Columns("FacilityDescription")
            Me.columnIpNumber = MyBase.Columns("IpNumber")
            Me.columnUnits = MyBase.Columns("Units")
            Me.columnPackedOnDate = MyBase.Columns("PackedOnDate")
            Me.columnEarliestPackedOnDate = MyBase.Columns("EarliestPackedOnDate")
            Me.columnBestBeforeDate = MyBase.Columns("BestBeforeDate")
            Me.columnEarliestBestBeforeDate = MyBase.Columns("EarliestBestBeforeDate")
            Me.columnDisplayUntilDate = MyBase.Columns("DisplayUntilDate")
            Me.columnFruitPerPack = MyBase.Columns("FruitPerPack")
            Me.columnCustomerBarcode = MyBase.Columns("CustomerBarcode")
            Me.columnVendorNumber = MyBase.Columns("VendorNumber")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnProductDescription = MyBase.Columns("ProductDescription")
            Me.columnBatchCode = MyBase.Columns("BatchCode")
            Me.columnGrowingRegionDescription = MyBase.Columns("GrowingRegionDescription")
            Me.columnGrowingRegionCode = MyBase.Columns("GrowingRegionCode")
            Me.columnPackTypeCode = MyBase.Columns("PackTypeCode")
            Me.columnPackTypeDescription = MyBase.Columns("PackTypeDescription")
            Me.columnHandlingUnitDescription = MyBase.Columns("HandlingUnitDescription")
            Me.columnHandlingUnitCode = MyBase.Columns("HandlingUnitCode")
            Me.columnExternalProductCode = MyBase.Columns("ExternalProductCode")
            Me.columnExternalProductBarCode = MyBase.Columns("ExternalProductBarCode")
            Me.columnBrandDescription = MyBase.Columns("BrandDescription")
            Me.columnLabelProductText = MyBase.Columns("LabelProductText")
            Me.columnWeight = MyBase.Columns("Weight")
            Me.columnHarvestDate = MyBase.Columns("HarvestDate")
            Me.columnBrandCode = MyBase.Columns("BrandCode")
            Me.columnVarietyDescription = MyBase.Columns("VarietyDescription")
            Me.columnVarietyCode = MyBase.Columns("VarietyCode")
            Me.columnProduceCode = MyBase.Columns("ProduceCode")
            Me.columnGradeDescription = MyBase.Columns("GradeDescription")
            Me.columnGradeCode = MyBase.Columns("GradeCode")
            Me.columnProductSizeDescription = MyBase.Columns("ProductSizeDescription")
            Me.columnProductSizeCode = MyBase.Columns("ProductSizeCode")
            Me.columnProduceDescription = MyBase.Columns("ProduceDescription")
            Me.columnCustomerProductDescription = MyBase.Columns("CustomerProductDescription")
            Me.columnCustomerProductNumber = MyBase.Columns("CustomerProductNumber")
            Me.columnDespatchRef = MyBase.Columns("DespatchRef")
            Me.columnConsignmentNo = MyBase.Columns("ConsignmentNo")
            Me.columnEstimatedArrivalDate = MyBase.Columns("EstimatedArrivalDate")
            Me.columnOrderNumber = MyBase.Columns("OrderNumber")
            Me.columnPONumber = MyBase.Columns("PONumber")
            Me.columnGTINCode = MyBase.Columns("GTINCode")
            Me.columnFullPalletNumber = MyBase.Columns("FullPalletNumber")
            Me.columnTrimPalletNumber = MyBase.Columns("TrimPalletNumber")
            Me.columnCustomerCode = MyBase.Columns("CustomerCode")
            Me.columnCustomerDescription = MyBase.Columns("CustomerDescription")
            Me.columnSupplierModuleDescription = MyBase.Columns("SupplierModuleDescription")
            Me.columnSupplierModuleCode = MyBase.Columns("SupplierModuleCode")
            Me.columnBlockDate = MyBase.Columns("BlockDate")
            Me.columnGTINRaw = MyBase.Columns("GTINRaw")
            Me.columnSupplierCode = MyBase.Columns("SupplierCode")
            Me.columnPlanting_Hpin = MyBase.Columns("Planting Hpin")
            Me.columnPlantingCode = MyBase.Columns("PlantingCode")
            Me.columnSupplierDescription = MyBase.Columns("SupplierDescription")
            Me.columnSupplier_Hpin = MyBase.Columns("Supplier Hpin")
            Me.columnMarketerCode = MyBase.Columns("MarketerCode")
            Me.columnMarketerDescription = MyBase.Columns("MarketerDescription")
            Me.columnMarketerAddress = MyBase.Columns("MarketerAddress")
            Me.columnSupplierModuleAddress = MyBase.Columns("SupplierModuleAddress")
            Me.columnReceiptedDate = MyBase.Columns("ReceiptedDate")
            Me.columnInwardsReceiptNumber = MyBase.Columns("InwardsReceiptNumber")
            Me.columnPackrunCode = MyBase.Columns("PackrunCode")
            Me.columnDespatchDocComment = MyBase.Columns("DespatchDocComment")
            Me.columnPropertyNumber = MyBase.Columns("PropertyNumber")
            Me.columnSupplierAlias = MyBase.Columns("SupplierAlias")
            Me.columnAddressSingleLine = MyBase.Columns("AddressSingleLine")
            Me.columnDespatchDate = MyBase.Columns("DespatchDate")
            Me.columnScientificName = MyBase.Columns("ScientificName")
            Me.columnDespatchPalletId = MyBase.Columns("DespatchPalletId")
            Me.columnPackrunId = MyBase.Columns("PackrunId")
            Me.columnExcludedMarkets = MyBase.Columns("ExcludedMarkets")
            Me.columnWeightOrQuantity = MyBase.Columns("WeightOrQuantity")
            Me.columnFormattedAddress = MyBase.Columns("FormattedAddress")
            Me.columnAllocatedOrder = MyBase.Columns("AllocatedOrder")
            Me.columnAllocatedCustomerDescription = MyBase.Columns("AllocatedCustomerDescription")
            Me.columnAllocatedTransportCode = MyBase.Columns("AllocatedTransportCode")
            Me.columnAllocatedTransportCompany = MyBase.Columns("AllocatedTransportCompany")
            Me.columnSpecWeight = MyBase.Columns("SpecWeight")
            Me.columnActualPackWeight = MyBase.Columns("ActualPackWeight")
            Me.columnReportingUnitID = MyBase.Columns("ReportingUnitID")
            Me.columnTransportCompanyCode = MyBase.Columns("TransportCompanyCode")
            Me.columnTransportCompanyDescription = MyBase.Columns("TransportCompanyDescription")
            Me.columnFieldColumn = MyBase.Columns("Column")
            Me.columnRow = MyBase.Columns("Row")
            Me.columnRoom = MyBase.Columns("Room")
            Me.columnCareOf = MyBase.Columns("CareOf")
            Me.columnCustomLabelText = MyBase.Columns("CustomLabelText")
            Me.columnGardeLinAddress = MyBase.Columns("GardeLinAddress")
            Me.columnCityTown = MyBase.Columns("CityTown")
            Me.columnGrowingMethodCode = MyBase.Columns("GrowingMethodCode")
            Me.columnGrowingMethodDescription = MyBase.Columns("GrowingMethodDescription")
            Me.columnPackHarvestDate = MyBase.Columns("PackHarvestDate")
            Me.columnEarliestHarvestDate = MyBase.Columns("EarliestHarvestDate")
            Me.columnHarvestEventCode = MyBase.Columns("HarvestEventCode")
            Me.columnBinCardComment = MyBase.Columns("BinCardComment")
            Me.columnSeedBatchCode = MyBase.Columns("SeedBatchCode")
            Me.columnSubVarietyCode = MyBase.Columns("SubVarietyCode")
            Me.columnPlantingTableCode = MyBase.Columns("PlantingTableCode")
            Me.columnPackjobMarketCode = MyBase.Columns("PackjobMarketCode")
            Me.columnPackjobMarketDescription = MyBase.Columns("PackjobMarketDescription")
            Me.columnCertifiedSmutFree = MyBase.Columns("CertifiedSmutFree")
            Me.columnSMUTCertNumber = MyBase.Columns("SMUTCertNumber")
            Me.columnPickerCode = MyBase.Columns("PickerCode")
            Me.columnPickerFirstName = MyBase.Columns("PickerFirstName")
            Me.columnPickerLastName = MyBase.Columns("PickerLastName")
            Me.columnNzGapNumber = MyBase.Columns("NzGapNumber")
            Me.columnNzGapExpiryDate = MyBase.Columns("NzGapExpiryDate")
            Me.columnPrinter = MyBase.Columns("Printer")
        End Sub
        
    End Class
    
End Class
