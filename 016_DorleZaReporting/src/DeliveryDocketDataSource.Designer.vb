Option Strict Off
Option Explicit On

Partial Public Class DeliveryDocketDataSource
    Inherits Global.System.Data.DataSet
    
    Partial Public Class vw_DeliveryDocketDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_DeliveryDocketRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property FreightCustomerNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFreightCustomerNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property DeliveryNoteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeliveryNote
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property FreightChargeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFreightChargeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property OrderUnitTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderUnitTypeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property FreightCNColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFreightCN
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Default Public ReadOnly Property Item(ByVal index As Integer) As vw_DeliveryDocketRow
            Get
                Return CType(Me.Rows(index),vw_DeliveryDocketRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event vw_DeliveryDocketRowChanging As vw_DeliveryDocketRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event vw_DeliveryDocketRowChanged As vw_DeliveryDocketRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event vw_DeliveryDocketRowDeleting As vw_DeliveryDocketRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event vw_DeliveryDocketRowDeleted As vw_DeliveryDocketRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub Addvw_DeliveryDocketRow(ByVal row As vw_DeliveryDocketRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function Addvw_DeliveryDocketRow( _
                    ByVal DespatchID As Integer,  _
                    ByVal DespatchRef As String,  _
                    ByVal DespatchDate As Date,  _
                    ByVal EstimatedArrivalDate As Date,  _
                    ByVal PalletSpaces As Decimal,  _
                    ByVal ChepDocketNumber As String,  _
                    ByVal OrderID As Integer,  _
                    ByVal OrderTypeID As Integer,  _
                    ByVal OrderNumber As String,  _
                    ByVal PONumber As String,  _
                    ByVal SourceFacilityCode As String,  _
                    ByVal SourceFacilityDescription As String,  _
                    ByVal DestinationCode As String,  _
                    ByVal DestinationDescription As String,  _
                    ByVal DestinationStreetNo As String,  _
                    ByVal DestinationRoad As String,  _
                    ByVal DestinationSuburb As String,  _
                    ByVal DestinationTown As String,  _
                    ByVal DestinationPostCode As String,  _
                    ByVal DestinationCountry As String,  _
                    ByVal DestinationRegion As String,  _
                    ByVal PalletNumber As String,  _
                    ByVal CustomerProductNumber As String,  _
                    ByVal CustomerProductDescription As String,  _
                    ByVal Quantity As Integer,  _
                    ByVal TransportCompanyCode As String,  _
                    ByVal TransportCompanyDescription As String,  _
                    ByVal VendorNumber As String,  _
                    ByVal VarietyCode As String,  _
                    ByVal VarietyDescription As String,  _
                    ByVal PalletTypeDescription As String,  _
                    ByVal PalletTypeCode As String,  _
                    ByVal SourceStreetNo As String,  _
                    ByVal SourceRoad As String,  _
                    ByVal SourceSuburb As String,  _
                    ByVal SourceTown As String,  _
                    ByVal SourceCountry As String,  _
                    ByVal SourcePostCode As String,  _
                    ByVal SourceRegion As String,  _
                    ByVal PackTypeId As Integer,  _
                    ByVal PackTypeCode As String,  _
                    ByVal PackTypeDescription As String,  _
                    ByVal ProductSizeId As Integer,  _
                    ByVal ProductSizeCode As String,  _
                    ByVal ProductSizeDescription As String,  _
                    ByVal FruitPerPack As Integer,  _
                    ByVal HandlingUnitId As Integer,  _
                    ByVal HandlingUnitDescription As String,  _
                    ByVal GradeId As Integer,  _
                    ByVal GradeDescription As String,  _
                    ByVal MarketerId As Integer,  _
                    ByVal UseDetailsForDespatchDocuments As Boolean,  _
                    ByVal CustomerPackingNumber As String,  _
                    ByVal Truck As String,  _
                    ByVal Driver As String,  _
                    ByVal BrandCode As String,  _
                    ByVal LabelProductText As String,  _
                    ByVal BrandDescription As String,  _
                    ByVal Instructions As String,  _
                    ByVal ReportAddress As String,  _
                    ByVal Kgs As Decimal,  _
                    ByVal PricePerKg As Decimal,  _
                    ByVal MarketerDescription As String,  _
                    ByVal MarketerAddress As String,  _
                    ByVal CountUnitsAtPalletLevel As Boolean,  _
                    ByVal PricePerUnit As Decimal,  _
                    ByVal GardeLinAddress As String,  _
                    ByVal Weight As Decimal,  _
                    ByVal OrderUnitTypeID As Integer,  _
                    ByVal PrimaryDespatch As Boolean,  _
                    ByVal CustomOrderNumber As String,  _
                    ByVal _Class As String,  _
                    ByVal Grower As String,  _
                    ByVal HandlingUnitCode As String,  _
                    ByVal PackedOnDate As Date,  _
                    ByVal ProduceCode As String,  _
                    ByVal ProduceDescription As String,  _
                    ByVal InwardsReceiptId As Integer,  _
                    ByVal EstDepartureDate As Date,  _
                    ByVal ShippingCompanyName As String,  _
                    ByVal VesselCode As String,  _
                    ByVal VesselDescription As String,  _
                    ByVal Voyage As String,  _
                    ByVal ContainerTypeCode As String,  _
                    ByVal ContainerTypeDescription As String,  _
                    ByVal ContainerNumber As String,  _
                    ByVal SealNumber As String,  _
                    ByVal ShipmentTypeDescription As String,  _
                    ByVal LoadPortCode As String,  _
                    ByVal LoadPortDescription As String,  _
                    ByVal DestinationPortCode As String,  _
                    ByVal DestinationPortDescription As String,  _
                    ByVal TempRecorder1 As String,  _
                    ByVal TempRecorder2 As String,  _
                    ByVal GrowingMethodCode As String,  _
                    ByVal GrowingMethodDescription As String,  _
                    ByVal NettWeight As Decimal,  _
                    ByVal GrossWeight As Decimal,  _
                    ByVal PayeLoadWeight As Decimal,  _
                    ByVal ProductWeight As Decimal,  _
                    ByVal TareWeight As Decimal,  _
                    ByVal PalletTareWeight As Decimal,  _
                    ByVal PalletId As Integer,  _
                    ByVal AccountNumber As String,  _
                    ByVal IsBin As Boolean,  _
                    ByVal ProductCode As String,  _
                    ByVal PackrunCode As String,  _
                    ByVal PackerCode As String,  _
                    ByVal PackerDescription As String,  _
                    ByVal PlantingCode As String,  _
                    ByVal CustomerDescription As String,  _
                    ByVal MarketCode As String,  _
                    ByVal MarketDescription As String,  _
                    ByVal DaysToDestination As Integer,  _
                    ByVal DeliveryDocketNumber As String,  _
                    ByVal BookingRefNo As String,  _
                    ByVal ContainerGrossWeight As Decimal,  _
                    ByVal ContainerTareWeight As Decimal,  _
                    ByVal SupplierDescription As String,  _
                    ByVal PaddockLine As String,  _
                    ByVal TCEs As Decimal,  _
                    ByVal SubVarietyCode As String,  _
                    ByVal TieredProductDescription As String,  _
                    ByVal TieredProductCode As String,  _
                    ByVal ExportPermitNumber As String,  _
                    ByVal OrderedQuantity As Decimal,  _
                    ByVal PaymentTerms As String,  _
                    ByVal TraderCode As String,  _
                    ByVal TraderDescription As String,  _
                    ByVal BillofLadingComments As String,  _
                    ByVal TransportTemp As String,  _
                    ByVal FreightCustomerNumber As String,  _
                    ByVal DeliveryNote As String,  _
                    ByVal FreightChargeCode As String,  _
                    ByVal OrderUnitTypeCode As String,  _
                    ByVal FreightCN As String) As vw_DeliveryDocketRow
            Dim rowvw_DeliveryDocketRow As vw_DeliveryDocketRow = CType(Me.NewRow,vw_DeliveryDocketRow)
            Dim columnValuesArray() As Object = New Object() {DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, ChepDocketNumber, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDescription, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationTown, DestinationPostCode, DestinationCountry, DestinationRegion, PalletNumber, CustomerProductNumber, CustomerProductDescription, Quantity, TransportCompanyCode, TransportCompanyDescription, VendorNumber, VarietyCode, VarietyDescription, PalletTypeDescription, PalletTypeCode, SourceStreetNo, SourceRoad, SourceSuburb, SourceTown, SourceCountry, SourcePostCode, SourceRegion, PackTypeId, PackTypeCode, PackTypeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, FruitPerPack, HandlingUnitId, HandlingUnitDescription, GradeId, GradeDescription, MarketerId, UseDetailsForDespatchDocuments, CustomerPackingNumber, Truck, Driver, BrandCode, LabelProductText, BrandDescription, Instructions, ReportAddress, Kgs, PricePerKg, MarketerDescription, MarketerAddress, CountUnitsAtPalletLevel, PricePerUnit, GardeLinAddress, Weight, OrderUnitTypeID, PrimaryDespatch, CustomOrderNumber, _Class, Grower, HandlingUnitCode, PackedOnDate, ProduceCode, ProduceDescription, InwardsReceiptId, EstDepartureDate, ShippingCompanyName, VesselCode, VesselDescription, Voyage, ContainerTypeCode, ContainerTypeDescription, ContainerNumber, SealNumber, ShipmentTypeDescription, LoadPortCode, LoadPortDescription, DestinationPortCode, DestinationPortDescription, TempRecorder1, TempRecorder2, GrowingMethodCode, GrowingMethodDescription, NettWeight, GrossWeight, PayeLoadWeight, ProductWeight, TareWeight, PalletTareWeight, PalletId, AccountNumber, IsBin, ProductCode, PackrunCode, PackerCode, PackerDescription, PlantingCode, CustomerDescription, MarketCode, MarketDescription, DaysToDestination, DeliveryDocketNumber, BookingRefNo, ContainerGrossWeight, ContainerTareWeight, SupplierDescription, PaddockLine, TCEs, SubVarietyCode, TieredProductDescription, TieredProductCode, ExportPermitNumber, OrderedQuantity, PaymentTerms, TraderCode, TraderDescription, BillofLadingComments, TransportTemp, FreightCustomerNumber, DeliveryNote, FreightChargeCode, OrderUnitTypeCode, FreightCN}
            rowvw_DeliveryDocketRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowvw_DeliveryDocketRow)
            Return rowvw_DeliveryDocketRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_DeliveryDocketDataTable = CType(MyBase.Clone,vw_DeliveryDocketDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_DeliveryDocketDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnDespatchID = MyBase.Columns("DespatchID")
            Me.columnDespatchRef = MyBase.Columns("DespatchRef")
            Me.columnDespatchDate = MyBase.Columns("DespatchDate")
            Me.columnEstimatedArrivalDate = MyBase.Columns("EstimatedArrivalDate")
            Me.columnPalletSpaces = MyBase.Columns("PalletSpaces")
            Me.columnChepDocketNumber = MyBase.Columns("ChepDocketNumber")
            Me.columnOrderID = MyBase.Columns("OrderID")
            Me.columnOrderTypeID = MyBase.Columns("OrderTypeID")
            Me.columnOrderNumber = MyBase.Columns("OrderNumber")
            Me.columnPONumber = MyBase.Columns("PONumber")
            Me.columnSourceFacilityCode = MyBase.Columns("SourceFacilityCode")
            Me.columnSourceFacilityDescription = MyBase.Columns("SourceFacilityDescription")
            Me.columnDestinationCode = MyBase.Columns("DestinationCode")
            Me.columnDestinationDescription = MyBase.Columns("DestinationDescription")
            Me.columnDestinationStreetNo = MyBase.Columns("DestinationStreetNo")
            Me.columnDestinationRoad = MyBase.Columns("DestinationRoad")
            Me.columnDestinationSuburb = MyBase.Columns("DestinationSuburb")
            Me.columnDestinationTown = MyBase.Columns("DestinationTown")
            Me.columnDestinationPostCode = MyBase.Columns("DestinationPostCode")
            Me.columnDestinationCountry = MyBase.Columns("DestinationCountry")
            Me.columnDestinationRegion = MyBase.Columns("DestinationRegion")
            Me.columnPalletNumber = MyBase.Columns("PalletNumber")
            Me.columnCustomerProductNumber = MyBase.Columns("CustomerProductNumber")
            Me.columnCustomerProductDescription = MyBase.Columns("CustomerProductDescription")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnTransportCompanyCode = MyBase.Columns("TransportCompanyCode")
            Me.columnTransportCompanyDescription = MyBase.Columns("TransportCompanyDescription")
            Me.columnVendorNumber = MyBase.Columns("VendorNumber")
            Me.columnVarietyCode = MyBase.Columns("VarietyCode")
            Me.columnVarietyDescription = MyBase.Columns("VarietyDescription")
            Me.columnPalletTypeDescription = MyBase.Columns("PalletTypeDescription")
            Me.columnPalletTypeCode = MyBase.Columns("PalletTypeCode")
            Me.columnSourceStreetNo = MyBase.Columns("SourceStreetNo")
            Me.columnSourceRoad = MyBase.Columns("SourceRoad")
            Me.columnSourceSuburb = MyBase.Columns("SourceSuburb")
            Me.columnSourceTown = MyBase.Columns("SourceTown")
            Me.columnSourceCountry = MyBase.Columns("SourceCountry")
            Me.columnSourcePostCode = MyBase.Columns("SourcePostCode")
            Me.columnSourceRegion = MyBase.Columns("SourceRegion")
            Me.columnPackTypeId = MyBase.Columns("PackTypeId")
            Me.columnPackTypeCode = MyBase.Columns("PackTypeCode")
            Me.columnPackTypeDescription = MyBase.Columns("PackTypeDescription")
            Me.columnProductSizeId = MyBase.Columns("ProductSizeId")
            Me.columnProductSizeCode = MyBase.Columns("ProductSizeCode")
            Me.columnProductSizeDescription = MyBase.Columns("ProductSizeDescription")
            Me.columnFruitPerPack = MyBase.Columns("FruitPerPack")
            Me.columnHandlingUnitId = MyBase.Columns("HandlingUnitId")
            Me.columnHandlingUnitDescription = MyBase.Columns("HandlingUnitDescription")
            Me.columnGradeId = MyBase.Columns("GradeId")
            Me.columnGradeDescription = MyBase.Columns("GradeDescription")
            Me.columnMarketerId = MyBase.Columns("MarketerId")
            Me.columnUseDetailsForDespatchDocuments = MyBase.Columns("UseDetailsForDespatchDocuments")
            Me.columnCustomerPackingNumber = MyBase.Columns("CustomerPackingNumber")
            Me.columnTruck = MyBase.Columns("Truck")
            Me.columnDriver = MyBase.Columns("Driver")
            Me.columnBrandCode = MyBase.Columns("BrandCode")
            Me.columnLabelProductText = MyBase.Columns("LabelProductText")
            Me.columnBrandDescription = MyBase.Columns("BrandDescription")
            Me.columnInstructions = MyBase.Columns("Instructions")
            Me.columnReportAddress = MyBase.Columns("ReportAddress")
            Me.columnKgs = MyBase.Columns("Kgs")
            Me.columnPricePerKg = MyBase.Columns("PricePerKg")
            Me.columnMarketerDescription = MyBase.Columns("MarketerDescription")
            Me.columnMarketerAddress = MyBase.Columns("MarketerAddress")
            Me.columnCountUnitsAtPalletLevel = MyBase.Columns("CountUnitsAtPalletLevel")
            Me.columnPricePerUnit = MyBase.Columns("PricePerUnit")
            Me.columnGardeLinAddress = MyBase.Columns("GardeLinAddress")
            Me.columnWeight = MyBase.Columns("Weight")
            Me.columnOrderUnitTypeID = MyBase.Columns("OrderUnitTypeID")
            Me.columnPrimaryDespatch = MyBase.Columns("PrimaryDespatch")
            Me.columnCustomOrderNumber = MyBase.Columns("CustomOrderNumber")
            Me.columnClass = MyBase.Columns("Class")
            Me.columnGrower = MyBase.Columns("Grower")
            Me.columnHandlingUnitCode = MyBase.Columns("HandlingUnitCode")
            Me.columnPackedOnDate = MyBase.Columns("PackedOnDate")
            Me.columnProduceCode = MyBase.Columns("ProduceCode")
            Me.columnProduceDescription = MyBase.Columns("ProduceDescription")
            Me.columnInwardsReceiptId = MyBase.Columns("InwardsReceiptId")
            Me.columnEstDepartureDate = MyBase.Columns("EstDepartureDate")
            Me.columnShippingCompanyName = MyBase.Columns("ShippingCompanyName")
            Me.columnVesselCode = MyBase.Columns("VesselCode")
            Me.columnVesselDescription = MyBase.Columns("VesselDescription")
            Me.columnVoyage = MyBase.Columns("Voyage")
            Me.columnContainerTypeCode = MyBase.Columns("ContainerTypeCode")
            Me.columnContainerTypeDescription = MyBase.Columns("ContainerTypeDescription")
            Me.columnContainerNumber = MyBase.Columns("ContainerNumber")
            Me.columnSealNumber = MyBase.Columns("SealNumber")
            Me.columnShipmentTypeDescription = MyBase.Columns("ShipmentTypeDescription")
            Me.columnLoadPortCode = MyBase.Columns("LoadPortCode")
            Me.columnLoadPortDescription = MyBase.Columns("LoadPortDescription")
            Me.columnDestinationPortCode = MyBase.Columns("DestinationPortCode")
            Me.columnDestinationPortDescription = MyBase.Columns("DestinationPortDescription")
            Me.columnTempRecorder1 = MyBase.Columns("TempRecorder1")
            Me.columnTempRecorder2 = MyBase.Columns("TempRecorder2")
            Me.columnGrowingMethodCode = MyBase.Columns("GrowingMethodCode")
            Me.columnGrowingMethodDescription = MyBase.Columns("GrowingMethodDescription")
            Me.columnNettWeight = MyBase.Columns("NettWeight")
            Me.columnGrossWeight = MyBase.Columns("GrossWeight")
            Me.columnPayeLoadWeight = MyBase.Columns("PayeLoadWeight")
            Me.columnProductWeight = MyBase.Columns("ProductWeight")
            Me.columnTareWeight = MyBase.Columns("TareWeight")
            Me.columnPalletTareWeight = MyBase.Columns("PalletTareWeight")
            Me.columnPalletId = MyBase.Columns("PalletId")
            Me.columnAccountNumber = MyBase.Columns("AccountNumber")
            Me.columnIsBin = MyBase.Columns("IsBin")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnPackrunCode = MyBase.Columns("PackrunCode")
            Me.columnPackerCode = MyBase.Columns("PackerCode")
            Me.columnPackerDescription = MyBase.Columns("PackerDescription")
            Me.columnPlantingCode = MyBase.Columns("PlantingCode")
            Me.columnCustomerDescription = MyBase.Columns("CustomerDescription")
            Me.columnMarketCode = MyBase.Columns("MarketCode")
            Me.columnMarketDescription = MyBase.Columns("MarketDescription")
            Me.columnDaysToDestination = MyBase.Columns("DaysToDestination")
            Me.columnDeliveryDocketNumber = MyBase.Columns("DeliveryDocketNumber")
            Me.columnBookingRefNo = MyBase.Columns("BookingRefNo")
            Me.columnContainerGrossWeight = MyBase.Columns("ContainerGrossWeight")
            Me.columnContainerTareWeight = MyBase.Columns("ContainerTareWeight")
            Me.columnSupplierDescription = MyBase.Columns("SupplierDescription")
            Me.columnPaddockLine = MyBase.Columns("PaddockLine")
            Me.columnTCEs = MyBase.Columns("TCEs")
            Me.columnSubVarietyCode = MyBase.Columns("SubVarietyCode")
            Me.columnTieredProductDescription = MyBase.Columns("TieredProductDescription")
            Me.columnTieredProductCode = MyBase.Columns("TieredProductCode")
            Me.columnExportPermitNumber = MyBase.Columns("ExportPermitNumber")
            Me.columnOrderedQuantity = MyBase.Columns("OrderedQuantity")
            Me.columnPaymentTerms = MyBase.Columns("PaymentTerms")
            Me.columnTraderCode = MyBase.Columns("TraderCode")
            Me.columnTraderDescription = MyBase.Columns("TraderDescription")
            Me.columnBillofLadingComments = MyBase.Columns("BillofLadingComments")
            Me.columnTransportTemp = MyBase.Columns("TransportTemp")
            Me.columnFreightCustomerNumber = MyBase.Columns("FreightCustomerNumber")
            Me.columnDeliveryNote = MyBase.Columns("DeliveryNote")
            Me.columnFreightChargeCode = MyBase.Columns("FreightChargeCode")
            Me.columnOrderUnitTypeCode = MyBase.Columns("OrderUnitTypeCode")
            Me.columnFreightCN = MyBase.Columns("FreightCN")
        End Sub
        
    End Class
    
End Class
