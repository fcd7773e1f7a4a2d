Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("NewDataSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class NewDataSet
    Inherits Global.System.Data.DataSet
    
    Private tableTransaction As TransactionDataTable
    
    Private tablePallets As PalletsDataTable
    
    Private tablePallet As PalletDataTable
    
    Private tableMarketDeclaration As MarketDeclarationDataTable
    
    Private tablePalletLine As PalletLineDataTable
    
    Private tableCarton As CartonDataTable
    
    Private tableBinLine As BinLineDataTable
    
    Private tableReferences As ReferencesDataTable
    
    Private tableProductLines As ProductLinesDataTable
    
    Private tableProductLine As ProductLineDataTable
    
    Private tableBinBatchLines As BinBatchLinesDataTable
    
    Private tableBinBatchLine As BinBatchLineDataTable
    
    Private tableMaterials As MaterialsDataTable
    
    Private tableMaterial As MaterialDataTable
    
    Private tableBlocks As BlocksDataTable
    
    Private tableBlock As BlockDataTable
    
    Private tableTransfersOut As TransfersOutDataTable
    
    Private tableTransfer As TransferDataTable
    
    Private relationTransaction_Pallets As Global.System.Data.DataRelation
    
    Private relationPallets_Pallet As Global.System.Data.DataRelation
    
    Private relationPallet_MarketDeclaration As Global.System.Data.DataRelation
    
    Private relationPallet_PalletLine As Global.System.Data.DataRelation
    
    Private relationPalletLine_Carton As Global.System.Data.DataRelation
    
    Private relationPallet_BinLine As Global.System.Data.DataRelation
    
    Private relationTransaction_References As Global.System.Data.DataRelation
    
    Private relationReferences_ProductLines As Global.System.Data.DataRelation
    
    Private relationProductLines_ProductLine As Global.System.Data.DataRelation
    
    Private relationReferences_BinBatchLines As Global.System.Data.DataRelation
    
    Private relationBinBatchLines_BinBatchLine As Global.System.Data.DataRelation
    
    Private relationReferences_Materials As Global.System.Data.DataRelation
    
    Private relationMaterials_Material As Global.System.Data.DataRelation
    
    Private relationReferences_Blocks As Global.System.Data.DataRelation
    
    Private relationBlocks_Block As Global.System.Data.DataRelation
    
    Private relationReferences_TransfersOut As Global.System.Data.DataRelation
    
    Private relationTransfersOut_Transfer As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("Transaction")) Is Nothing) Then
                MyBase.Tables.Add(New TransactionDataTable(ds.Tables("Transaction")))
            End If
            If (Not (ds.Tables("Pallets")) Is Nothing) Then
                MyBase.Tables.Add(New PalletsDataTable(ds.Tables("Pallets")))
            End If
            If (Not (ds.Tables("Pallet")) Is Nothing) Then
                MyBase.Tables.Add(New PalletDataTable(ds.Tables("Pallet")))
            End If
            If (Not (ds.Tables("MarketDeclaration")) Is Nothing) Then
                MyBase.Tables.Add(New MarketDeclarationDataTable(ds.Tables("MarketDeclaration")))
            End If
            If (Not (ds.Tables("PalletLine")) Is Nothing) Then
                MyBase.Tables.Add(New PalletLineDataTable(ds.Tables("PalletLine")))
            End If
            If (Not (ds.Tables("Carton")) Is Nothing) Then
                MyBase.Tables.Add(New CartonDataTable(ds.Tables("Carton")))
            End If
            If (Not (ds.Tables("BinLine")) Is Nothing) Then
                MyBase.Tables.Add(New BinLineDataTable(ds.Tables("BinLine")))
            End If
            If (Not (ds.Tables("References")) Is Nothing) Then
                MyBase.Tables.Add(New ReferencesDataTable(ds.Tables("References")))
            End If
            If (Not (ds.Tables("ProductLines")) Is Nothing) Then
                MyBase.Tables.Add(New ProductLinesDataTable(ds.Tables("ProductLines")))
            End If
            If (Not (ds.Tables("ProductLine")) Is Nothing) Then
                MyBase.Tables.Add(New ProductLineDataTable(ds.Tables("ProductLine")))
            End If
            If (Not (ds.Tables("BinBatchLines")) Is Nothing) Then
                MyBase.Tables.Add(New BinBatchLinesDataTable(ds.Tables("BinBatchLines")))
            End If
            If (Not (ds.Tables("BinBatchLine")) Is Nothing) Then
                MyBase.Tables.Add(New BinBatchLineDataTable(ds.Tables("BinBatchLine")))
            End If
            If (Not (ds.Tables("Materials")) Is Nothing) Then
                MyBase.Tables.Add(New MaterialsDataTable(ds.Tables("Materials")))
            End If
            If (Not (ds.Tables("Material")) Is Nothing) Then
                MyBase.Tables.Add(New MaterialDataTable(ds.Tables("Material")))
            End If
            If (Not (ds.Tables("Blocks")) Is Nothing) Then
                MyBase.Tables.Add(New BlocksDataTable(ds.Tables("Blocks")))
            End If
            If (Not (ds.Tables("Block")) Is Nothing) Then
                MyBase.Tables.Add(New BlockDataTable(ds.Tables("Block")))
            End If
            If (Not (ds.Tables("TransfersOut")) Is Nothing) Then
                MyBase.Tables.Add(New TransfersOutDataTable(ds.Tables("TransfersOut")))
            End If
            If (Not (ds.Tables("Transfer")) Is Nothing) Then
                MyBase.Tables.Add(New TransferDataTable(ds.Tables("Transfer")))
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
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Transaction() As TransactionDataTable
        Get
            Return Me.tableTransaction
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Pallets() As PalletsDataTable
        Get
            Return Me.tablePallets
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Pallet() As PalletDataTable
        Get
            Return Me.tablePallet
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property MarketDeclaration() As MarketDeclarationDataTable
        Get
            Return Me.tableMarketDeclaration
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PalletLine() As PalletLineDataTable
        Get
            Return Me.tablePalletLine
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Carton() As CartonDataTable
        Get
            Return Me.tableCarton
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property BinLine() As BinLineDataTable
        Get
            Return Me.tableBinLine
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property References() As ReferencesDataTable
        Get
            Return Me.tableReferences
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ProductLines() As ProductLinesDataTable
        Get
            Return Me.tableProductLines
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ProductLine() As ProductLineDataTable
        Get
            Return Me.tableProductLine
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property BinBatchLines() As BinBatchLinesDataTable
        Get
            Return Me.tableBinBatchLines
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property BinBatchLine() As BinBatchLineDataTable
        Get
            Return Me.tableBinBatchLine
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Materials() As MaterialsDataTable
        Get
            Return Me.tableMaterials
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Material() As MaterialDataTable
        Get
            Return Me.tableMaterial
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Blocks() As BlocksDataTable
        Get
            Return Me.tableBlocks
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Block() As BlockDataTable
        Get
            Return Me.tableBlock
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TransfersOut() As TransfersOutDataTable
        Get
            Return Me.tableTransfersOut
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Transfer() As TransferDataTable
        Get
            Return Me.tableTransfer
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As NewDataSet = CType(MyBase.Clone,NewDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("Transaction")) Is Nothing) Then
                MyBase.Tables.Add(New TransactionDataTable(ds.Tables("Transaction")))
            End If
            If (Not (ds.Tables("Pallets")) Is Nothing) Then
                MyBase.Tables.Add(New PalletsDataTable(ds.Tables("Pallets")))
            End If
            If (Not (ds.Tables("Pallet")) Is Nothing) Then
                MyBase.Tables.Add(New PalletDataTable(ds.Tables("Pallet")))
            End If
            If (Not (ds.Tables("MarketDeclaration")) Is Nothing) Then
                MyBase.Tables.Add(New MarketDeclarationDataTable(ds.Tables("MarketDeclaration")))
            End If
            If (Not (ds.Tables("PalletLine")) Is Nothing) Then
                MyBase.Tables.Add(New PalletLineDataTable(ds.Tables("PalletLine")))
            End If
            If (Not (ds.Tables("Carton")) Is Nothing) Then
                MyBase.Tables.Add(New CartonDataTable(ds.Tables("Carton")))
            End If
            If (Not (ds.Tables("BinLine")) Is Nothing) Then
                MyBase.Tables.Add(New BinLineDataTable(ds.Tables("BinLine")))
            End If
            If (Not (ds.Tables("References")) Is Nothing) Then
                MyBase.Tables.Add(New ReferencesDataTable(ds.Tables("References")))
            End If
            If (Not (ds.Tables("ProductLines")) Is Nothing) Then
                MyBase.Tables.Add(New ProductLinesDataTable(ds.Tables("ProductLines")))
            End If
            If (Not (ds.Tables("ProductLine")) Is Nothing) Then
                MyBase.Tables.Add(New ProductLineDataTable(ds.Tables("ProductLine")))
            End If
            If (Not (ds.Tables("BinBatchLines")) Is Nothing) Then
                MyBase.Tables.Add(New BinBatchLinesDataTable(ds.Tables("BinBatchLines")))
            End If
            If (Not (ds.Tables("BinBatchLine")) Is Nothing) Then
                MyBase.Tables.Add(New BinBatchLineDataTable(ds.Tables("BinBatchLine")))
            End If
            If (Not (ds.Tables("Materials")) Is Nothing) Then
                MyBase.Tables.Add(New MaterialsDataTable(ds.Tables("Materials")))
            End If
            If (Not (ds.Tables("Material")) Is Nothing) Then
                MyBase.Tables.Add(New MaterialDataTable(ds.Tables("Material")))
            End If
            If (Not (ds.Tables("Blocks")) Is Nothing) Then
                MyBase.Tables.Add(New BlocksDataTable(ds.Tables("Blocks")))
            End If
            If (Not (ds.Tables("Block")) Is Nothing) Then
                MyBase.Tables.Add(New BlockDataTable(ds.Tables("Block")))
            End If
            If (Not (ds.Tables("TransfersOut")) Is Nothing) Then
                MyBase.Tables.Add(New TransfersOutDataTable(ds.Tables("TransfersOut")))
            End If
            If (Not (ds.Tables("Transfer")) Is Nothing) Then
                MyBase.Tables.Add(New TransferDataTable(ds.Tables("Transfer")))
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableTransaction = CType(MyBase.Tables("Transaction"),TransactionDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTransaction) Is Nothing) Then
                Me.tableTransaction.InitVars
            End If
        End If
        Me.tablePallets = CType(MyBase.Tables("Pallets"),PalletsDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePallets) Is Nothing) Then
                Me.tablePallets.InitVars
            End If
        End If
        Me.tablePallet = CType(MyBase.Tables("Pallet"),PalletDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePallet) Is Nothing) Then
                Me.tablePallet.InitVars
            End If
        End If
        Me.tableMarketDeclaration = CType(MyBase.Tables("MarketDeclaration"),MarketDeclarationDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMarketDeclaration) Is Nothing) Then
                Me.tableMarketDeclaration.InitVars
            End If
        End If
        Me.tablePalletLine = CType(MyBase.Tables("PalletLine"),PalletLineDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePalletLine) Is Nothing) Then
                Me.tablePalletLine.InitVars
            End If
        End If
        Me.tableCarton = CType(MyBase.Tables("Carton"),CartonDataTable)
        If (initTable = true) Then
            If (Not (Me.tableCarton) Is Nothing) Then
                Me.tableCarton.InitVars
            End If
        End If
        Me.tableBinLine = CType(MyBase.Tables("BinLine"),BinLineDataTable)
        If (initTable = true) Then
            If (Not (Me.tableBinLine) Is Nothing) Then
                Me.tableBinLine.InitVars
            End If
        End If
        Me.tableReferences = CType(MyBase.Tables("References"),ReferencesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableReferences) Is Nothing) Then
                Me.tableReferences.InitVars
            End If
        End If
        Me.tableProductLines = CType(MyBase.Tables("ProductLines"),ProductLinesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProductLines) Is Nothing) Then
                Me.tableProductLines.InitVars
            End If
        End If
        Me.tableProductLine = CType(MyBase.Tables("ProductLine"),ProductLineDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProductLine) Is Nothing) Then
                Me.tableProductLine.InitVars
            End If
        End If
        Me.tableBinBatchLines = CType(MyBase.Tables("BinBatchLines"),BinBatchLinesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableBinBatchLines) Is Nothing) Then
                Me.tableBinBatchLines.InitVars
            End If
        End If
        Me.tableBinBatchLine = CType(MyBase.Tables("BinBatchLine"),BinBatchLineDataTable)
        If (initTable = true) Then
            If (Not (Me.tableBinBatchLine) Is Nothing) Then
                Me.tableBinBatchLine.InitVars
            End If
        End If
        Me.tableMaterials = CType(MyBase.Tables("Materials"),MaterialsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMaterials) Is Nothing) Then
                Me.tableMaterials.InitVars
            End If
        End If
        Me.tableMaterial = CType(MyBase.Tables("Material"),MaterialDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMaterial) Is Nothing) Then
                Me.tableMaterial.InitVars
            End If
        End If
        Me.tableBlocks = CType(MyBase.Tables("Blocks"),BlocksDataTable)
        If (initTable = true) Then
            If (Not (Me.tableBlocks) Is Nothing) Then
                Me.tableBlocks.InitVars
            End If
        End If
        Me.tableBlock = CType(MyBase.Tables("Block"),BlockDataTable)
        If (initTable = true) Then
            If (Not (Me.tableBlock) Is Nothing) Then
                Me.tableBlock.InitVars
            End If
        End If
        Me.tableTransfersOut = CType(MyBase.Tables("TransfersOut"),TransfersOutDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTransfersOut) Is Nothing) Then
                Me.tableTransfersOut.InitVars
            End If
        End If
        Me.tableTransfer = CType(MyBase.Tables("Transfer"),TransferDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTransfer) Is Nothing) Then
                Me.tableTransfer.InitVars
            End If
        End If
        Me.relationTransaction_Pallets = Me.Relations("Transaction_Pallets")
        Me.relationPallets_Pallet = Me.Relations("Pallets_Pallet")
        Me.relationPallet_MarketDeclaration = Me.Relations("Pallet_MarketDeclaration")
        Me.relationPallet_PalletLine = Me.Relations("Pallet_PalletLine")
        Me.relationPalletLine_Carton = Me.Relations("PalletLine_Carton")
        Me.relationPallet_BinLine = Me.Relations("Pallet_BinLine")
        Me.relationTransaction_References = Me.Relations("Transaction_References")
        Me.relationReferences_ProductLines = Me.Relations("References_ProductLines")
        Me.relationProductLines_ProductLine = Me.Relations("ProductLines_ProductLine")
        Me.relationReferences_BinBatchLines = Me.Relations("References_BinBatchLines")
        Me.relationBinBatchLines_BinBatchLine = Me.Relations("BinBatchLines_BinBatchLine")
        Me.relationReferences_Materials = Me.Relations("References_Materials")
        Me.relationMaterials_Material = Me.Relations("Materials_Material")
        Me.relationReferences_Blocks = Me.Relations("References_Blocks")
        Me.relationBlocks_Block = Me.Relations("Blocks_Block")
        Me.relationReferences_TransfersOut = Me.Relations("References_TransfersOut")
        Me.relationTransfersOut_Transfer = Me.Relations("TransfersOut_Transfer")
    End Sub
    
End Class
