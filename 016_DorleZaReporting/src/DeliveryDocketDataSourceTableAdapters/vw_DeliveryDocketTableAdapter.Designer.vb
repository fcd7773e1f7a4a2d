Namespace DeliveryDocketDataSourceTableAdapters
    
    '''<summary>
    '''Represents the connection and commands used to retrieve and save data.
    '''</summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DataObjectAttribute(true),  _
     Global.System.ComponentModel.DesignerAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterDesigner, Microsoft.VSDesigner"& _ 
        ", Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
    Public Class vw_DeliveryDocketTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        
        Private _transaction As Global.System.Data.SqlClient.SqlTransaction
        
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        
        Private _clearBeforeFill As Boolean
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                If (Not (Me.Adapter.InsertCommand) Is Nothing) Then
                    Me.Adapter.InsertCommand.Connection = value
                End If
                If (Not (Me.Adapter.DeleteCommand) Is Nothing) Then
                    Me.Adapter.DeleteCommand.Connection = value
                End If
                If (Not (Me.Adapter.UpdateCommand) Is Nothing) Then
                    Me.Adapter.UpdateCommand.Connection = value
                End If
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.DeleteCommand) Is Nothing)) Then
                    Me.Adapter.DeleteCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.InsertCommand) Is Nothing)) Then
                    Me.Adapter.InsertCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.UpdateCommand) Is Nothing)) Then
                    Me.Adapter.UpdateCommand.Transaction = Me._transaction
                End If
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "vw_DeliveryDocket"
            tableMapping.ColumnMappings.Add("DespatchID", "DespatchID")
            tableMapping.ColumnMappings.Add("DespatchRef", "DespatchRef")
            tableMapping.ColumnMappings.Add("DespatchDate", "DespatchDate")
            tableMapping.ColumnMappings.Add("EstimatedArrivalDate", "EstimatedArrivalDate")
            tableMapping.ColumnMappings.Add("PalletSpaces", "PalletSpaces")
            tableMapping.ColumnMappings.Add("ChepDocketNumber", "ChepDocketNumber")
            tableMapping.ColumnMappings.Add("OrderID", "OrderID")
            tableMapping.ColumnMappings.Add("OrderTypeID", "OrderTypeID")
            tableMapping.ColumnMappings.Add("OrderNumber", "OrderNumber")
            tableMapping.ColumnMappings.Add("PONumber", "PONumber")
            tableMapping.ColumnMappings.Add("SourceFacilityCode", "SourceFacilityCode")
            tableMapping.ColumnMappings.Add("SourceFacilityDescription", "SourceFacilityDescription")
            tableMapping.ColumnMappings.Add("DestinationCode", "DestinationCode")
            tableMapping.ColumnMappings.Add("DestinationDescription", "DestinationDescription")
            tableMapping.ColumnMappings.Add("DestinationStreetNo", "DestinationStreetNo")
            tableMapping.ColumnMappings.Add("DestinationRoad", "DestinationRoad")
            tableMapping.ColumnMappings.Add("DestinationSuburb", "DestinationSuburb")
            tableMapping.ColumnMappings.Add("DestinationTown", "DestinationTown")
            tableMapping.ColumnMappings.Add("DestinationPostCode", "DestinationPostCode")
            tableMapping.ColumnMappings.Add("DestinationCountry", "DestinationCountry")
            tableMapping.ColumnMappings.Add("DestinationRegion", "DestinationRegion")
            tableMapping.ColumnMappings.Add("PalletNumber", "PalletNumber")
            tableMapping.ColumnMappings.Add("CustomerProductNumber", "CustomerProductNumber")
            tableMapping.ColumnMappings.Add("CustomerProductDescription", "CustomerProductDescription")
            tableMapping.ColumnMappings.Add("Quantity", "Quantity")
            tableMapping.ColumnMappings.Add("TransportCompanyCode", "TransportCompanyCode")
            tableMapping.ColumnMappings.Add("TransportCompanyDescription", "TransportCompanyDescription")
            tableMapping.ColumnMappings.Add("VendorNumber", "VendorNumber")
            tableMapping.ColumnMappings.Add("VarietyCode", "VarietyCode")
            tableMapping.ColumnMappings.Add("VarietyDescription", "VarietyDescription")
            tableMapping.ColumnMappings.Add("PalletTypeDescription", "PalletTypeDescription")
            tableMapping.ColumnMappings.Add("PalletTypeCode", "PalletTypeCode")
            tableMapping.ColumnMappings.Add("SourceStreetNo", "SourceStreetNo")
            tableMapping.ColumnMappings.Add("SourceRoad", "SourceRoad")
            tableMapping.ColumnMappings.Add("SourceSuburb", "SourceSuburb")
            tableMapping.ColumnMappings.Add("SourceTown", "SourceTown")
            tableMapping.ColumnMappings.Add("SourceCountry", "SourceCountry")
            tableMapping.ColumnMappings.Add("SourcePostCode", "SourcePostCode")
            tableMapping.ColumnMappings.Add("SourceRegion", "SourceRegion")
            tableMapping.ColumnMappings.Add("PackTypeId", "PackTypeId")
            tableMapping.ColumnMappings.Add("PackTypeCode", "PackTypeCode")
            tableMapping.ColumnMappings.Add("PackTypeDescription", "PackTypeDescription")
            tableMapping.ColumnMappings.Add("ProductSizeId", "ProductSizeId")
            tableMapping.ColumnMappings.Add("ProductSizeCode", "ProductSizeCode")
            tableMapping.ColumnMappings.Add("ProductSizeDescription", "ProductSizeDescription")
            tableMapping.ColumnMappings.Add("FruitPerPack", "FruitPerPack")
            tableMapping.ColumnMappings.Add("HandlingUnitId", "HandlingUnitId")
            tableMapping.ColumnMappings.Add("HandlingUnitDescription", "HandlingUnitDescription")
            tableMapping.ColumnMappings.Add("GradeId", "GradeId")
            tableMapping.ColumnMappings.Add("GradeDescription", "GradeDescription")
            tableMapping.ColumnMappings.Add("MarketerId", "MarketerId")
            tableMapping.ColumnMappings.Add("UseDetailsForDespatchDocuments", "UseDetailsForDespatchDocuments")
            tableMapping.ColumnMappings.Add("CustomerPackingNumber", "CustomerPackingNumber")
            tableMapping.ColumnMappings.Add("Truck", "Truck")
            tableMapping.ColumnMappings.Add("Driver", "Driver")
            tableMapping.ColumnMappings.Add("BrandCode", "BrandCode")
            tableMapping.ColumnMappings.Add("LabelProductText", "LabelProductText")
            tableMapping.ColumnMappings.Add("BrandDescription", "BrandDescription")
            tableMapping.ColumnMappings.Add("Instructions", "Instructions")
            tableMapping.ColumnMappings.Add("ReportAddress", "ReportAddress")
            tableMapping.ColumnMappings.Add("Kgs", "Kgs")
            tableMapping.ColumnMappings.Add("PricePerKg", "PricePerKg")
            tableMapping.ColumnMappings.Add("MarketerDescription", "MarketerDescription")
            tableMapping.ColumnMappings.Add("MarketerAddress", "MarketerAddress")
            tableMapping.ColumnMappings.Add("CountUnitsAtPalletLevel", "CountUnitsAtPalletLevel")
            tableMapping.ColumnMappings.Add("PricePerUnit", "PricePerUnit")
            tableMapping.ColumnMappings.Add("GardeLinAddress", "GardeLinAddress")
            tableMapping.ColumnMappings.Add("Weight", "Weight")
            tableMapping.ColumnMappings.Add("OrderUnitTypeID", "OrderUnitTypeID")
            tableMapping.ColumnMappings.Add("PrimaryDespatch", "PrimaryDespatch")
            tableMapping.ColumnMappings.Add("CustomOrderNumber", "CustomOrderNumber")
            tableMapping.ColumnMappings.Add("Class", "Class")
            tableMapping.ColumnMappings.Add("Grower", "Grower")
            tableMapping.ColumnMappings.Add("HandlingUnitCode", "HandlingUnitCode")
            tableMapping.ColumnMappings.Add("PackedOnDate", "PackedOnDate")
            tableMapping.ColumnMappings.Add("ProduceCode", "ProduceCode")
            tableMapping.ColumnMappings.Add("ProduceDescription", "ProduceDescription")
            tableMapping.ColumnMappings.Add("InwardsReceiptId", "InwardsReceiptId")
            tableMapping.ColumnMappings.Add("EstDepartureDate", "EstDepartureDate")
            tableMapping.ColumnMappings.Add("ShippingCompanyName", "ShippingCompanyName")
            tableMapping.ColumnMappings.Add("VesselCode", "VesselCode")
            tableMapping.ColumnMappings.Add("VesselDescription", "VesselDescription")
            tableMapping.ColumnMappings.Add("Voyage", "Voyage")
            tableMapping.ColumnMappings.Add("ContainerTypeCode", "ContainerTypeCode")
            tableMapping.ColumnMappings.Add("ContainerTypeDescription", "ContainerTypeDescription")
            tableMapping.ColumnMappings.Add("ContainerNumber", "ContainerNumber")
            tableMapping.ColumnMappings.Add("SealNumber", "SealNumber")
            tableMapping.ColumnMappings.Add("ShipmentTypeDescription", "ShipmentTypeDescription")
            tableMapping.ColumnMappings.Add("LoadPortCode", "LoadPortCode")
            tableMapping.ColumnMappings.Add("LoadPortDescription", "LoadPortDescription")
            tableMapping.ColumnMappings.Add("DestinationPortCode", "DestinationPortCode")
            tableMapping.ColumnMappings.Add("DestinationPortDescription", "DestinationPortDescription")
            tableMapping.ColumnMappings.Add("TempRecorder1", "TempRecorder1")
            tableMapping.ColumnMappings.Add("TempRecorder2", "TempRecorder2")
            tableMapping.ColumnMappings.Add("GrowingMethodCode", "GrowingMethodCode")
            tableMapping.ColumnMappings.Add("GrowingMethodDescription", "GrowingMethodDescription")
            tableMapping.ColumnMappings.Add("NettWeight", "NettWeight")
            tableMapping.ColumnMappings.Add("GrossWeight", "GrossWeight")
            tableMapping.ColumnMappings.Add("PayeLoadWeight", "PayeLoadWeight")
            tableMapping.ColumnMappings.Add("ProductWeight", "ProductWeight")
            tableMapping.ColumnMappings.Add("TareWeight", "TareWeight")
            tableMapping.ColumnMappings.Add("PalletTareWeight", "PalletTareWeight")
            tableMapping.ColumnMappings.Add("PalletId", "PalletId")
            tableMapping.ColumnMappings.Add("AccountNumber", "AccountNumber")
            tableMapping.ColumnMappings.Add("IsBin", "IsBin")
            tableMapping.ColumnMappings.Add("ProductCode", "ProductCode")
            tableMapping.ColumnMappings.Add("PackrunCode", "PackrunCode")
            tableMapping.ColumnMappings.Add("PackerCode", "PackerCode")
            tableMapping.ColumnMappings.Add("PackerDescription", "PackerDescription")
            tableMapping.ColumnMappings.Add("PlantingCode", "PlantingCode")
            tableMapping.ColumnMappings.Add("CustomerDescription", "CustomerDescription")
            tableMapping.ColumnMappings.Add("MarketCode", "MarketCode")
            tableMapping.ColumnMappings.Add("MarketDescription", "MarketDescription")
            tableMapping.ColumnMappings.Add("DaysToDestination", "DaysToDestination")
            tableMapping.ColumnMappings.Add("DeliveryDocketNumber", "DeliveryDocketNumber")
            tableMapping.ColumnMappings.Add("BookingRefNo", "BookingRefNo")
            tableMapping.ColumnMappings.Add("ContainerGrossWeight", "ContainerGrossWeight")
            tableMapping.ColumnMappings.Add("ContainerTareWeight", "ContainerTareWeight")
            tableMapping.ColumnMappings.Add("SupplierDescription", "SupplierDescription")
            tableMapping.ColumnMappings.Add("PaddockLine", "PaddockLine")
            tableMapping.ColumnMappings.Add("TCEs", "TCEs")
            tableMapping.ColumnMappings.Add("SubVarietyCode", "SubVarietyCode")
            tableMapping.ColumnMappings.Add("TieredProductDescription", "TieredProductDescription")
            tableMapping.ColumnMappings.Add("TieredProductCode", "TieredProductCode")
            tableMapping.ColumnMappings.Add("ExportPermitNumber", "ExportPermitNumber")
            tableMapping.ColumnMappings.Add("OrderedQuantity", "OrderedQuantity")
            tableMapping.ColumnMappings.Add("PaymentTerms", "PaymentTerms")
            tableMapping.ColumnMappings.Add("TraderCode", "TraderCode")
            tableMapping.ColumnMappings.Add("TraderDescription", "TraderDescription")
            tableMapping.ColumnMappings.Add("BillofLadingComments", "BillofLadingComments")
            tableMapping.ColumnMappings.Add("TransportTemp", "TransportTemp")
            tableMapping.ColumnMappings.Add("FreightCustomerNumber", "FreightCustomerNumber")
            tableMapping.ColumnMappings.Add("DeliveryNote", "DeliveryNote")
            tableMapping.ColumnMappings.Add("FreightChargeCode", "FreightChargeCode")
            tableMapping.ColumnMappings.Add("OrderUnitTypeCode", "OrderUnitTypeCode")
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = My.MySettings.Default.FPM_DorrotiaNAConnectionString
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces,"& _ 
                " ChepDocketNumber, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityC"& _ 
                "ode, SourceFacilityDescription, DestinationCode, DestinationDescription, Destina"& _ 
                "tionStreetNo, DestinationRoad, DestinationSuburb, DestinationTown, DestinationPo"& _ 
                "stCode, DestinationCountry, DestinationRegion, PalletNumber, CustomerProductNumb"& _ 
                "er, CustomerProductDescription, Quantity, TransportCompanyCode, TransportCompany"& _ 
                "Description, VendorNumber, VarietyCode, VarietyDescription, PalletTypeDescriptio"& _ 
                "n, PalletTypeCode, SourceStreetNo, SourceRoad, SourceSuburb, SourceTown, SourceC"& _ 
                "ountry, SourcePostCode, SourceRegion, PackTypeId, PackTypeCode, PackTypeDescript"& _ 
                "ion, ProductSizeId, ProductSizeCode, ProductSizeDescription, FruitPerPack, Handl"& _ 
                "ingUnitId, HandlingUnitDescription, GradeId, GradeDescription, MarketerId, UseDe"& _ 
                "tailsForDespatchDocuments, CustomerPackingNumber, Truck, Driver, BrandCode, Labe"& _ 
                "lProductText, BrandDescription, Instructions, ReportAddress, Kgs, PricePerKg, Ma"& _ 
                "rketerDescription, MarketerAddress, CountUnitsAtPalletLevel, PricePerUnit, Fresh"& _ 
                "SalesAddress, Weight, OrderUnitTypeID, PrimaryDespatch, CustomOrderNumber, Class"& _ 
                ", Grower, HandlingUnitCode, PackedOnDate, ProduceCode, ProduceDescription, Inwar"& _ 
                "dsReceiptId, EstDepartureDate, ShippingCompanyName, VesselCode, VesselDescriptio"& _ 
                "n, Voyage, ContainerTypeCode, ContainerTypeDescription, ContainerNumber, SealNum"& _ 
                "ber, ShipmentTypeDescription, LoadPortCode, LoadPortDescription, DestinationPortC"& _ 
                "ode, DestinationPortDescription, TempRecorder1, TempRecorder2, GrowingMethodCode"& _ 
                ", GrowingMethodDescription, NettWeight, GrossWeight, PayeLoadWeight, ProductWeig"& _ 
                "ht, TareWeight, PalletTareWeight, PalletId, AccountNumber, IsBin, ProductCode, P"& _ 
                "ackrunCode, PackerCode, PackerDescription, PlantingCode, CustomerDescription, Ma"& _ 
                "rketCode, MarketDescription, DaysToDestination, DeliveryDocketNumber, BookingRef"& _ 
                "No, ContainerGrossWeight, ContainerTareWeight, SupplierDescription, PaddockLine,"& _ 
                " TCEs, SubVarietyCode, TieredProductDescription, TieredProductCode, ExportPermit"& _ 
                "Number, OrderedQuantity, PaymentTerms, TraderCode, TraderDescription, BillofLadi"& _ 
                "ngComments, TransportTemp, FreightCustomerNumber, DeliveryNote, FreightChargeCod"& _ 
                "e, OrderUnitTypeCode FROM dbo.vw_DeliveryDocket"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, true)>  _
        Public Overloads Overridable Function Fill(ByVal dataTable As DeliveryDocketDataSource.vw_DeliveryDocketDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], true)>  _
        Public Overloads Overridable Function GetData() As DeliveryDocketDataSource.vw_DeliveryDocketDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Dim dataTable As DeliveryDocketDataSource.vw_DeliveryDocketDataTable = New DeliveryDocketDataSource.vw_DeliveryDocketDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
    End Class
    
End Namespace
