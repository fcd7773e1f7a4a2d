Option Strict Off
Option Explicit On

Partial Public Class MasterDataSet
    Inherits Global.System.Data.DataSet
    
    Private tableVariety As VarietyDataTable
    
    Private tableProduce As ProduceDataTable
    
    Private tablePackType As PackTypeDataTable
    
    Private tableProductClass As ProductClassDataTable
    
    Private tableGrade As GradeDataTable
    
    Private tableBrand As BrandDataTable
    
    Private tableProductSize As ProductSizeDataTable
    
    Private tableProductToPalletType As ProductToPalletTypeDataTable
    
    Private tableGrower As GrowerDataTable
    
    Private tableProductionArea As ProductionAreaDataTable
    
    Private tablePalletType As PalletTypeDataTable
    
    Private tableGrowingMethod As GrowingMethodDataTable
    
    Private tableExporter As ExporterDataTable
    
    Private tableProduct As ProductDataTable
    
    Private table_Tables As _TablesDataTable
    
    Private tableBinType As BinTypeDataTable
    
    Private tablePort As PortDataTable
    
    Private tableCarrier As CarrierDataTable
    
    Private tableShippingCompany As ShippingCompanyDataTable
    
    Private tableCustomer As CustomerDataTable
    
    Private tableDispatchType As DispatchTypeDataTable
    
    Private tableMarket As MarketDataTable
    
    Private tableLabelIndicator As LabelIndicatorDataTable
    
    Private tableProductGroup As ProductGroupDataTable
    
    Private tableSupplier As SupplierDataTable
    
    Private tableCustomerGroup As CustomerGroupDataTable
    
    Private table_ExportTables As _ExportTablesDataTable
    
    Private tableCustomerDeliveryAddress As CustomerDeliveryAddressDataTable
    
    Private tableShipmentType As ShipmentTypeDataTable
    
    Private tableStorageType As StorageTypeDataTable
    
    Private tableCustomerSuitability As CustomerSuitabilityDataTable
    
    Private tableSubmissionProfile As SubmissionProfileDataTable
    
    Private tableVessel As VesselDataTable
    
    Private tableContainerType As ContainerTypeDataTable
    
    Private tableUSDABlock As USDABlockDataTable
    
    Private tableSite As SiteDataTable
    
    Private tableSiteDeliveryAddress As SiteDeliveryAddressDataTable
    
    Private tablePackingTreatment As PackingTreatmentDataTable
    
    Private tablePalletIndicatorType As PalletIndicatorTypeDataTable
    
    Private tablePalletIndicator As PalletIndicatorDataTable
    
    Private tableSalesInvoiceFileProductMapping As SalesInvoiceFileProductMappingDataTable
    
    Private tableProblemRisk As ProblemRiskDataTable
    
    Private relationGrade_Product As Global.System.Data.DataRelation
    
    Private relationVariety_Product As Global.System.Data.DataRelation
    
    Private relationGrowingMethod_Product As Global.System.Data.DataRelation
    
    Private relationPackType_Product As Global.System.Data.DataRelation
    
    Private relationProductSize_Product As Global.System.Data.DataRelation
    
    Private relationBrand_Product As Global.System.Data.DataRelation
    
    Private relationExporter_Product As Global.System.Data.DataRelation
    
    Private relationProduct_ProductToPalletType As Global.System.Data.DataRelation
    
    Private relationPalletType_ProductToPalletType As Global.System.Data.DataRelation
    
    Private relationGrower_ProductionArea As Global.System.Data.DataRelation
    
    Private relationVariety_ProductionArea As Global.System.Data.DataRelation
    
    Private relationProduce_Variety As Global.System.Data.DataRelation
    
    Private relationBinType_ProductToPalletType As Global.System.Data.DataRelation
    
    Private relationLabelIndicator_Product As Global.System.Data.DataRelation
    
    Private relationProduct_ProductGroup As Global.System.Data.DataRelation
    
    Private relationProductClass_ProductGroup As Global.System.Data.DataRelation
    
    Private relationSupplier_Grower As Global.System.Data.DataRelation
    
    Private relationCustomerGroup_Customer As Global.System.Data.DataRelation
    
    Private relationCustomer_CustomerDeliveryAddress As Global.System.Data.DataRelation
    
    Private relationSite_DeliveryAddress As Global.System.Data.DataRelation
    
    Private relationPackagingTreatment_Product As Global.System.Data.DataRelation
    
    Private relationPalletIndicatorType_PalletIndicator As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property USDABlock() As USDABlockDataTable
        Get
            Return Me.tableUSDABlock
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public Shadows ReadOnly Property Site() As SiteDataTable
        Get
            Return Me.tableSite
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SiteDeliveryAddress() As SiteDeliveryAddressDataTable
        Get
            Return Me.tableSiteDeliveryAddress
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PackingTreatment() As PackingTreatmentDataTable
        Get
            Return Me.tablePackingTreatment
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PalletIndicatorType() As PalletIndicatorTypeDataTable
        Get
            Return Me.tablePalletIndicatorType
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PalletIndicator() As PalletIndicatorDataTable
        Get
            Return Me.tablePalletIndicator
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SalesInvoiceFileProductMapping() As SalesInvoiceFileProductMappingDataTable
        Get
            Return Me.tableSalesInvoiceFileProductMapping
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ProblemRisk() As ProblemRiskDataTable
        Get
            Return Me.tableProblemRisk
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As MasterDataSet = CType(MyBase.Clone,MasterDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("Variety")) Is Nothing) Then
                MyBase.Tables.Add(New VarietyDataTable(ds.Tables("Variety")))
            End If
            If (Not (ds.Tables("Produce")) Is Nothing) Then
                MyBase.Tables.Add(New ProduceDataTable(ds.Tables("Produce")))
            End If
            If (Not (ds.Tables("PackType")) Is Nothing) Then
                MyBase.Tables.Add(New PackTypeDataTable(ds.Tables("PackType")))
            End If
            If (Not (ds.Tables("ProductClass")) Is Nothing) Then
                MyBase.Tables.Add(New ProductClassDataTable(ds.Tables("ProductClass")))
            End If
            If (Not (ds.Tables("Grade")) Is Nothing) Then
                MyBase.Tables.Add(New GradeDataTable(ds.Tables("Grade")))
            End If
            If (Not (ds.Tables("Brand")) Is Nothing) Then
                MyBase.Tables.Add(New BrandDataTable(ds.Tables("Brand")))
            End If
            If (Not (ds.Tables("ProductSize")) Is Nothing) Then
                MyBase.Tables.Add(New ProductSizeDataTable(ds.Tables("ProductSize")))
            End If
            If (Not (ds.Tables("ProductToPalletType")) Is Nothing) Then
                MyBase.Tables.Add(New ProductToPalletTypeDataTable(ds.Tables("ProductToPalletType")))
            End If
            If (Not (ds.Tables("Grower")) Is Nothing) Then
                MyBase.Tables.Add(New GrowerDataTable(ds.Tables("Grower")))
            End If
            If (Not (ds.Tables("ProductionArea")) Is Nothing) Then
                MyBase.Tables.Add(New ProductionAreaDataTable(ds.Tables("ProductionArea")))
            End If
            If (Not (ds.Tables("PalletType")) Is Nothing) Then
                MyBase.Tables.Add(New PalletTypeDataTable(ds.Tables("PalletType")))
            End If
            If (Not (ds.Tables("GrowingMethod")) Is Nothing) Then
                MyBase.Tables.Add(New GrowingMethodDataTable(ds.Tables("GrowingMethod")))
            End If
            If (Not (ds.Tables("Exporter")) Is Nothing) Then
                MyBase.Tables.Add(New ExporterDataTable(ds.Tables("Exporter")))
            End If
            If (Not (ds.Tables("Product")) Is Nothing) Then
                MyBase.Tables.Add(New ProductDataTable(ds.Tables("Product")))
            End If
            If (Not (ds.Tables("_Tables")) Is Nothing) Then
                MyBase.Tables.Add(New _TablesDataTable(ds.Tables("_Tables")))
            End If
            If (Not (ds.Tables("BinType")) Is Nothing) Then
                MyBase.Tables.Add(New BinTypeDataTable(ds.Tables("BinType")))
            End If
            If (Not (ds.Tables("Port")) Is Nothing) Then
                MyBase.Tables.Add(New PortDataTable(ds.Tables("Port")))
            End If
            If (Not (ds.Tables("Carrier")) Is Nothing) Then
                MyBase.Tables.Add(New CarrierDataTable(ds.Tables("Carrier")))
            End If
            If (Not (ds.Tables("ShippingCompany")) Is Nothing) Then
                MyBase.Tables.Add(New ShippingCompanyDataTable(ds.Tables("ShippingCompany")))
            End If
            If (Not (ds.Tables("Customer")) Is Nothing) Then
                MyBase.Tables.Add(New CustomerDataTable(ds.Tables("Customer")))
            End If
            If (Not (ds.Tables("DispatchType")) Is Nothing) Then
                MyBase.Tables.Add(New DispatchTypeDataTable(ds.Tables("DispatchType")))
            End If
            If (Not (ds.Tables("Market")) Is Nothing) Then
                MyBase.Tables.Add(New MarketDataTable(ds.Tables("Market")))
            End If
            If (Not (ds.Tables("LabelIndicator")) Is Nothing) Then
                MyBase.Tables.Add(New LabelIndicatorDataTable(ds.Tables("LabelIndicator")))
            End If
            If (Not (ds.Tables("ProductGroup")) Is Nothing) Then
                MyBase.Tables.Add(New ProductGroupDataTable(ds.Tables("ProductGroup")))
            End If
            If (Not (ds.Tables("Supplier")) Is Nothing) Then
                MyBase.Tables.Add(New SupplierDataTable(ds.Tables("Supplier")))
            End If
            If (Not (ds.Tables("CustomerGroup")) Is Nothing) Then
                MyBase.Tables.Add(New CustomerGroupDataTable(ds.Tables("CustomerGroup")))
            End If
            If (Not (ds.Tables("_ExportTables")) Is Nothing) Then
                MyBase.Tables.Add(New _ExportTablesDataTable(ds.Tables("_ExportTables")))
            End If
            If (Not (ds.Tables("CustomerDeliveryAddress")) Is Nothing) Then
                MyBase.Tables.Add(New CustomerDeliveryAddressDataTable(ds.Tables("CustomerDeliveryAddress")))
            End If
            If (Not (ds.Tables("ShipmentType")) Is Nothing) Then
                MyBase.Tables.Add(New ShipmentTypeDataTable(ds.Tables("ShipmentType")))
            End If
            If (Not (ds.Tables("StorageType")) Is Nothing) Then
                MyBase.Tables.Add(New StorageTypeDataTable(ds.Tables("StorageType")))
            End If
            If (Not (ds.Tables("CustomerSuitability")) Is Nothing) Then
                MyBase.Tables.Add(New CustomerSuitabilityDataTable(ds.Tables("CustomerSuitability")))
            End If
            If (Not (ds.Tables("SubmissionProfile")) Is Nothing) Then
                MyBase.Tables.Add(New SubmissionProfileDataTable(ds.Tables("SubmissionProfile")))
            End If
            If (Not (ds.Tables("Vessel")) Is Nothing) Then
                MyBase.Tables.Add(New VesselDataTable(ds.Tables("Vessel")))
            End If
            If (Not (ds.Tables("ContainerType")) Is Nothing) Then
                MyBase.Tables.Add(New ContainerTypeDataTable(ds.Tables("ContainerType")))
            End If
            If (Not (ds.Tables("UsdaBlock")) Is Nothing) Then
                MyBase.Tables.Add(New USDABlockDataTable(ds.Tables("UsdaBlock")))
            End If
            If (Not (ds.Tables("Site")) Is Nothing) Then
                MyBase.Tables.Add(New SiteDataTable(ds.Tables("Site")))
            End If
            If (Not (ds.Tables("SiteDeliveryAddress")) Is Nothing) Then
                MyBase.Tables.Add(New SiteDeliveryAddressDataTable(ds.Tables("SiteDeliveryAddress")))
            End If
            If (Not (ds.Tables("PackingTreatment")) Is Nothing) Then
                MyBase.Tables.Add(New PackingTreatmentDataTable(ds.Tables("PackingTreatment")))
            End If
            If (Not (ds.Tables("PalletIndicatorType")) Is Nothing) Then
                MyBase.Tables.Add(New PalletIndicatorTypeDataTable(ds.Tables("PalletIndicatorType")))
            End If
            If (Not (ds.Tables("PalletIndicator")) Is Nothing) Then
                MyBase.Tables.Add(New PalletIndicatorDataTable(ds.Tables("PalletIndicator")))
            End If
            If (Not (ds.Tables("SalesInvoiceFileProductMapping")) Is Nothing) Then
                MyBase.Tables.Add(New SalesInvoiceFileProductMappingDataTable(ds.Tables("SalesInvoiceFileProductMapping")))
            End If
            If (Not (ds.Tables("ProblemRisk")) Is Nothing) Then
                MyBase.Tables.Add(New ProblemRiskDataTable(ds.Tables("ProblemRisk")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableVariety = CType(MyBase.Tables("Variety"),VarietyDataTable)
        If (initTable = true) Then
            If (Not (Me.tableVariety) Is Nothing) Then
                Me.tableVariety.InitVars
            End If
        End If
        Me.tableProduce = CType(MyBase.Tables("Produce"),ProduceDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProduce) Is Nothing) Then
                Me.tableProduce.InitVars
            End If
        End If
        Me.tablePackType = CType(MyBase.Tables("PackType"),PackTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePackType) Is Nothing) Then
                Me.tablePackType.InitVars
            End If
        End If
        Me.tableProductClass = CType(MyBase.Tables("ProductClass"),ProductClassDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProductClass) Is Nothing) Then
                Me.tableProductClass.InitVars
            End If
        End If
        Me.tableGrade = CType(MyBase.Tables("Grade"),GradeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableGrade) Is Nothing) Then
                Me.tableGrade.InitVars
            End If
        End If
        Me.tableBrand = CType(MyBase.Tables("Brand"),BrandDataTable)
        If (initTable = true) Then
            If (Not (Me.tableBrand) Is Nothing) Then
                Me.tableBrand.InitVars
            End If
        End If
        Me.tableProductSize = CType(MyBase.Tables("ProductSize"),ProductSizeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProductSize) Is Nothing) Then
                Me.tableProductSize.InitVars
            End If
        End If
        Me.tableProductToPalletType = CType(MyBase.Tables("ProductToPalletType"),ProductToPalletTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProductToPalletType) Is Nothing) Then
                Me.tableProductToPalletType.InitVars
            End If
        End If
        Me.tableGrower = CType(MyBase.Tables("Grower"),GrowerDataTable)
        If (initTable = true) Then
            If (Not (Me.tableGrower) Is Nothing) Then
                Me.tableGrower.InitVars
            End If
        End If
        Me.tableProductionArea = CType(MyBase.Tables("ProductionArea"),ProductionAreaDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProductionArea) Is Nothing) Then
                Me.tableProductionArea.InitVars
            End If
        End If
        Me.tablePalletType = CType(MyBase.Tables("PalletType"),PalletTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePalletType) Is Nothing) Then
                Me.tablePalletType.InitVars
            End If
        End If
        Me.tableGrowingMethod = CType(MyBase.Tables("GrowingMethod"),GrowingMethodDataTable)
        If (initTable = true) Then
            If (Not (Me.tableGrowingMethod) Is Nothing) Then
                Me.tableGrowingMethod.InitVars
            End If
        End If
        Me.tableExporter = CType(MyBase.Tables("Exporter"),ExporterDataTable)
        If (initTable = true) Then
            If (Not (Me.tableExporter) Is Nothing) Then
                Me.tableExporter.InitVars
            End If
        End If
        Me.tableProduct = CType(MyBase.Tables("Product"),ProductDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProduct) Is Nothing) Then
                Me.tableProduct.InitVars
            End If
        End If
        Me.table_Tables = CType(MyBase.Tables("_Tables"),_TablesDataTable)
        If (initTable = true) Then
            If (Not (Me.table_Tables) Is Nothing) Then
                Me.table_Tables.InitVars
            End If
        End If
        Me.tableBinType = CType(MyBase.Tables("BinType"),BinTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableBinType) Is Nothing) Then
                Me.tableBinType.InitVars
            End If
        End If
        Me.tablePort = CType(MyBase.Tables("Port"),PortDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePort) Is Nothing) Then
                Me.tablePort.InitVars
            End If
        End If
        Me.tableCarrier = CType(MyBase.Tables("Carrier"),CarrierDataTable)
        If (initTable = true) Then
            If (Not (Me.tableCarrier) Is Nothing) Then
                Me.tableCarrier.InitVars
            End If
        End If
        Me.tableShippingCompany = CType(MyBase.Tables("ShippingCompany"),ShippingCompanyDataTable)
        If (initTable = true) Then
            If (Not (Me.tableShippingCompany) Is Nothing) Then
                Me.tableShippingCompany.InitVars
            End If
        End If
        Me.tableCustomer = CType(MyBase.Tables("Customer"),CustomerDataTable)
        If (initTable = true) Then
            If (Not (Me.tableCustomer) Is Nothing) Then
                Me.tableCustomer.InitVars
            End If
        End If
        Me.tableDispatchType = CType(MyBase.Tables("DispatchType"),DispatchTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDispatchType) Is Nothing) Then
                Me.tableDispatchType.InitVars
            End If
        End If
        Me.tableMarket = CType(MyBase.Tables("Market"),MarketDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMarket) Is Nothing) Then
                Me.tableMarket.InitVars
            End If
        End If
        Me.tableLabelIndicator = CType(MyBase.Tables("LabelIndicator"),LabelIndicatorDataTable)
        If (initTable = true) Then
            If (Not (Me.tableLabelIndicator) Is Nothing) Then
                Me.tableLabelIndicator.InitVars
            End If
        End If
        Me.tableProductGroup = CType(MyBase.Tables("ProductGroup"),ProductGroupDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProductGroup) Is Nothing) Then
                Me.tableProductGroup.InitVars
            End If
        End If
        Me.tableSupplier = CType(MyBase.Tables("Supplier"),SupplierDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSupplier) Is Nothing) Then
                Me.tableSupplier.InitVars
            End If
        End If
        Me.tableCustomerGroup = CType(MyBase.Tables("CustomerGroup"),CustomerGroupDataTable)
        If (initTable = true) Then
            If (Not (Me.tableCustomerGroup) Is Nothing) Then
                Me.tableCustomerGroup.InitVars
            End If
        End If
        Me.table_ExportTables = CType(MyBase.Tables("_ExportTables"),_ExportTablesDataTable)
        If (initTable = true) Then
            If (Not (Me.table_ExportTables) Is Nothing) Then
                Me.table_ExportTables.InitVars
            End If
        End If
        Me.tableCustomerDeliveryAddress = CType(MyBase.Tables("CustomerDeliveryAddress"),CustomerDeliveryAddressDataTable)
        If (initTable = true) Then
            If (Not (Me.tableCustomerDeliveryAddress) Is Nothing) Then
                Me.tableCustomerDeliveryAddress.InitVars
            End If
        End If
        Me.tableShipmentType = CType(MyBase.Tables("ShipmentType"),ShipmentTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableShipmentType) Is Nothing) Then
                Me.tableShipmentType.InitVars
            End If
        End If
        Me.tableStorageType = CType(MyBase.Tables("StorageType"),StorageTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableStorageType) Is Nothing) Then
                Me.tableStorageType.InitVars
            End If
        End If
        Me.tableCustomerSuitability = CType(MyBase.Tables("CustomerSuitability"),CustomerSuitabilityDataTable)
        If (initTable = true) Then
            If (Not (Me.tableCustomerSuitability) Is Nothing) Then
                Me.tableCustomerSuitability.InitVars
            End If
        End If
        Me.tableSubmissionProfile = CType(MyBase.Tables("SubmissionProfile"),SubmissionProfileDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSubmissionProfile) Is Nothing) Then
                Me.tableSubmissionProfile.InitVars
            End If
        End If
        Me.tableVessel = CType(MyBase.Tables("Vessel"),VesselDataTable)
        If (initTable = true) Then
            If (Not (Me.tableVessel) Is Nothing) Then
                Me.tableVessel.InitVars
            End If
        End If
        Me.tableContainerType = CType(MyBase.Tables("ContainerType"),ContainerTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableContainerType) Is Nothing) Then
                Me.tableContainerType.InitVars
            End If
        End If
        Me.tableUSDABlock = CType(MyBase.Tables("UsdaBlock"),USDABlockDataTable)
        If (initTable = true) Then
            If (Not (Me.tableUSDABlock) Is Nothing) Then
                Me.tableUSDABlock.InitVars
            End If
        End If
        Me.tableSite = CType(MyBase.Tables("Site"),SiteDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSite) Is Nothing) Then
                Me.tableSite.InitVars
            End If
        End If
        Me.tableSiteDeliveryAddress = CType(MyBase.Tables("SiteDeliveryAddress"),SiteDeliveryAddressDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSiteDeliveryAddress) Is Nothing) Then
                Me.tableSiteDeliveryAddress.InitVars
            End If
        End If
        Me.tablePackingTreatment = CType(MyBase.Tables("PackingTreatment"),PackingTreatmentDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePackingTreatment) Is Nothing) Then
                Me.tablePackingTreatment.InitVars
            End If
        End If
        Me.tablePalletIndicatorType = CType(MyBase.Tables("PalletIndicatorType"),PalletIndicatorTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePalletIndicatorType) Is Nothing) Then
                Me.tablePalletIndicatorType.InitVars
            End If
        End If
        Me.tablePalletIndicator = CType(MyBase.Tables("PalletIndicator"),PalletIndicatorDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePalletIndicator) Is Nothing) Then
                Me.tablePalletIndicator.InitVars
            End If
        End If
        Me.tableSalesInvoiceFileProductMapping = CType(MyBase.Tables("SalesInvoiceFileProductMapping"),SalesInvoiceFileProductMappingDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSalesInvoiceFileProductMapping) Is Nothing) Then
                Me.tableSalesInvoiceFileProductMapping.InitVars
            End If
        End If
        Me.tableProblemRisk = CType(MyBase.Tables("ProblemRisk"),ProblemRiskDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProblemRisk) Is Nothing) Then
                Me.tableProblemRisk.InitVars
            End If
        End If
        Me.relationGrade_Product = Me.Relations("Grade_Product")
        Me.relationVariety_Product = Me.Relations("Variety_Product")
        Me.relationGrowingMethod_Product = Me.Relations("GrowingMethod_Product")
        Me.relationPackType_Product = Me.Relations("PackType_Product")
        Me.relationProductSize_Product = Me.Relations("ProductSize_Product")
        Me.relationBrand_Product = Me.Relations("Brand_Product")
        Me.relationExporter_Product = Me.Relations("Exporter_Product")
        Me.relationProduct_ProductToPalletType = Me.Relations("Product_ProductToPalletType")
        Me.relationPalletType_ProductToPalletType = Me.Relations("PalletType_ProductToPalletType")
        Me.relationGrower_ProductionArea = Me.Relations("Grower_ProductionArea")
        Me.relationVariety_ProductionArea = Me.Relations("Variety_ProductionArea")
        Me.relationProduce_Variety = Me.Relations("Produce_Variety")
        Me.relationBinType_ProductToPalletType = Me.Relations("BinType_ProductToPalletType")
        Me.relationLabelIndicator_Product = Me.Relations("LabelIndicator_Product")
        Me.relationProduct_ProductGroup = Me.Relations("Product_ProductGroup")
        Me.relationProductClass_ProductGroup = Me.Relations("ProductClass_ProductGroup")
        Me.relationSupplier_Grower = Me.Relations("Supplier_Grower")
        Me.relationCustomerGroup_Customer = Me.Relations("CustomerGroup_Customer")
        Me.relationCustomer_CustomerDeliveryAddress = Me.Relations("Customer_CustomerDeliveryAddress")
        Me.relationSite_DeliveryAddress = Me.Relations("Site_DeliveryAddress")
        Me.relationPackagingTreatment_Product = Me.Relations("PackagingTreatment_Product")
        Me.relationPalletIndicatorType_PalletIndicator = Me.Relations("PalletIndicatorType_PalletIndicator")
    End Sub
    
End Class
