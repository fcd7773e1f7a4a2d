Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("CustomLabelDataSource"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class CustomLabelDataSource
    Inherits Global.System.Data.DataSet
    
    Private tablevw_CustomLabelData As vw_CustomLabelDataDataTable
    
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
            If (Not (ds.Tables("vw_CustomLabelData")) Is Nothing) Then
                MyBase.Tables.Add(New vw_CustomLabelDataDataTable(ds.Tables("vw_CustomLabelData")))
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
    Public ReadOnly Property vw_CustomLabelData() As vw_CustomLabelDataDataTable
        Get
            Return Me.tablevw_CustomLabelData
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
        Dim cln As CustomLabelDataSource = CType(MyBase.Clone,CustomLabelDataSource)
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
            If (Not (ds.Tables("vw_CustomLabelData")) Is Nothing) Then
                MyBase.Tables.Add(New vw_CustomLabelDataDataTable(ds.Tables("vw_CustomLabelData")))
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
        Me.tablevw_CustomLabelData = CType(MyBase.Tables("vw_CustomLabelData"),vw_CustomLabelDataDataTable)
        If (initTable = true) Then
            If (Not (Me.tablevw_CustomLabelData) Is Nothing) Then
                Me.tablevw_CustomLabelData.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "CustomLabelDataSource"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/CustomLabelDataSource.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablevw_CustomLabelData = New vw_CustomLabelDataDataTable()
        MyBase.Tables.Add(Me.tablevw_CustomLabelData)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializevw_CustomLabelData() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As CustomLabelDataSource = New CustomLabelDataSource()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub vw_CustomLabelDataRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_CustomLabelDataRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class vw_CustomLabelDataDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_CustomLabelDataRow)
        
        Private columnPackNumber As Global.System.Data.DataColumn
        
        Private columnPackedOnDate As Global.System.Data.DataColumn
        
        Private columnBestBeforeDate As Global.System.Data.DataColumn
        
        Private columnDisplayUntilDate As Global.System.Data.DataColumn
        
        Private columnFruitPerPack As Global.System.Data.DataColumn
        
        Private columnCustomerBarcode As Global.System.Data.DataColumn
        
        Private columnVendorNumber As Global.System.Data.DataColumn
        
        Private columnFacilityCode As Global.System.Data.DataColumn
        
        Private columnProductCode As Global.System.Data.DataColumn
        
        Private columnProductDescription As Global.System.Data.DataColumn
        
        Private columnBatchCode As Global.System.Data.DataColumn
        
        Private columnProduceCode As Global.System.Data.DataColumn
        
        Private columnProductSizeCode As Global.System.Data.DataColumn
        
        Private columnProductSizeDescription As Global.System.Data.DataColumn
        
        Private columnGradeCode As Global.System.Data.DataColumn
        
        Private columnGradeDescription As Global.System.Data.DataColumn
        
        Private columnProduceDescription As Global.System.Data.DataColumn
        
        Private columnFacilityDescription As Global.System.Data.DataColumn
        
        Private columnPackID As Global.System.Data.DataColumn
        
        Private columnVarietyCode As Global.System.Data.DataColumn
        
        Private columnVarietyDescription As Global.System.Data.DataColumn
        
        Private columnIpNumber As Global.System.Data.DataColumn
        
        Private columnHarvestDate As Global.System.Data.DataColumn
        
        Private columnWeight As Global.System.Data.DataColumn
        
        Private columnLabelProductText As Global.System.Data.DataColumn
        
        Private columnBrandCode As Global.System.Data.DataColumn
        
        Private columnBrandDescription As Global.System.Data.DataColumn
        
        Private columnExternalProductBarCode As Global.System.Data.DataColumn
        
        Private columnExternalProductCode As Global.System.Data.DataColumn
        
        Private columnPackrunCode As Global.System.Data.DataColumn
        
        Private columnGraderCode As Global.System.Data.DataColumn
        
        Private columnGraderDescription As Global.System.Data.DataColumn
        
        Private columnHandlingUnitCode As Global.System.Data.DataColumn
        
        Private columnHandlingUnitDescription As Global.System.Data.DataColumn
        
        Private columnPackTypeDescription As Global.System.Data.DataColumn
        
        Private columnPackTypeCode As Global.System.Data.DataColumn
        
        Private columnGrowingRegionCode As Global.System.Data.DataColumn
        
        Private columnGrowingRegionDescription As Global.System.Data.DataColumn
        
        Private columnLabelAddressText As Global.System.Data.DataColumn
        
        Private columnPalletID As Global.System.Data.DataColumn
        
        Private columnCustomerProductDescription As Global.System.Data.DataColumn
        
        Private columnSupplierModuleCode As Global.System.Data.DataColumn
        
        Private columnSupplierModuleDescription As Global.System.Data.DataColumn
        
        Private columnPlantingCode As Global.System.Data.DataColumn
        
        Private columnPackerLabelAddressText As Global.System.Data.DataColumn
        
        Private columnProductOfText As Global.System.Data.DataColumn
        
        Private columnCustomerProductNumber As Global.System.Data.DataColumn
        
        Private columnHpin As Global.System.Data.DataColumn
        
        Private columnOrderNumber As Global.System.Data.DataColumn
        
        Private columnCustomerCode As Global.System.Data.DataColumn
        
        Private columnCustomerDescription As Global.System.Data.DataColumn
        
        Private columnMarketerCode As Global.System.Data.DataColumn
        
        Private columnMarketerDescription As Global.System.Data.DataColumn
        
        Private columnMarketerAddress As Global.System.Data.DataColumn
        
        Private columnSupplierModuleAddress As Global.System.Data.DataColumn
        
        Private columnHandlingUnitTypeDescription As Global.System.Data.DataColumn
        
        Private columnPONumber As Global.System.Data.DataColumn
        
        Private columnExtraText As Global.System.Data.DataColumn
        
        Private columnLargeText As Global.System.Data.DataColumn
        
        Private columnGrower As Global.System.Data.DataColumn
        
        Private columnPackAlias As Global.System.Data.DataColumn
        
        Private columnGrowerDetail As Global.System.Data.DataColumn
        
        Private columnPropertyNumber As Global.System.Data.DataColumn
        
        Private columnExportLabelCode As Global.System.Data.DataColumn
        
        Private columnNzGapNumber As Global.System.Data.DataColumn
        
        Private columnNzGapExpiryDate As Global.System.Data.DataColumn
        
        Private columnInwardsReceiptNumber As Global.System.Data.DataColumn
        
        Private columnDespatchPONumber As Global.System.Data.DataColumn
        
        Private columnDespatchOrderNumber As Global.System.Data.DataColumn
        
        Private columnDespatchFacilityCode As Global.System.Data.DataColumn
        
        Private columnDespatchFacilityDescription As Global.System.Data.DataColumn
        
        Private columnDespatchLabelAddressText As Global.System.Data.DataColumn
        
        Private columnDespatchOrderDate As Global.System.Data.DataColumn
        
        Private columnDespatchMarketerCode As Global.System.Data.DataColumn
        
        Private columnDespatchMarketerDescription As Global.System.Data.DataColumn
        
        Private columnDespatchMarketerAddress As Global.System.Data.DataColumn
        
        Private columnDespatchVendorNumber As Global.System.Data.DataColumn
        
        Private columnJulianPackDate As Global.System.Data.DataColumn
        
        Private columnSupplierCode As Global.System.Data.DataColumn
        
        Private columnSupplierDescription As Global.System.Data.DataColumn
        
        Private columnMMCount As Global.System.Data.DataColumn

        Private columnProduct_GS1_No_Barcode As Global.System.Data.DataColumn

        Private columnProduct_GS1_No_Barcode_Readable As Global.System.Data.DataColumn

        Private columnSupplierHpin As Global.System.Data.DataColumn

        Private columnSeedBatchCode As Global.System.Data.DataColumn

        Private columnSubVarietyCode As Global.System.Data.DataColumn

        Private columnPlantingTableCode As Global.System.Data.DataColumn

        Private columnGerminationDate As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "vw_CustomLabelData"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackedOnDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackedOnDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BestBeforeDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBestBeforeDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DisplayUntilDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDisplayUntilDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property FruitPerPackColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFruitPerPack
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CustomerBarcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerBarcode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property VendorNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVendorNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property FacilityCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFacilityCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BatchCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBatchCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProduceCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProduceCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductSizeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductSizeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductSizeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductSizeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property GradeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGradeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property GradeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGradeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProduceDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProduceDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property FacilityDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFacilityDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property VarietyCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVarietyCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property VarietyDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVarietyDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property IpNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIpNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property HarvestDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHarvestDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property WeightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeight
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LabelProductTextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLabelProductText
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BrandCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBrandCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BrandDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBrandDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ExternalProductBarCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExternalProductBarCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ExternalProductCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExternalProductCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackrunCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackrunCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property GraderCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGraderCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property GraderDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGraderDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property HandlingUnitCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHandlingUnitCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property HandlingUnitDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHandlingUnitDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackTypeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackTypeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property GrowingRegionCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrowingRegionCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property GrowingRegionDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrowingRegionDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LabelAddressTextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLabelAddressText
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PalletIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CustomerProductDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerProductDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SupplierModuleCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplierModuleCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SupplierModuleDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplierModuleDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PlantingCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPlantingCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackerLabelAddressTextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackerLabelAddressText
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductOfTextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductOfText
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CustomerProductNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerProductNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property HpinColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHpin
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property OrderNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CustomerCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CustomerDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MarketerCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMarketerCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MarketerDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMarketerDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MarketerAddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMarketerAddress
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SupplierModuleAddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplierModuleAddress
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property HandlingUnitTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHandlingUnitTypeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PONumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPONumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ExtraTextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtraText
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LargeTextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLargeText
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property GrowerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrower
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackAliasColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackAlias
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property GrowerDetailColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrowerDetail
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PropertyNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPropertyNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ExportLabelCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExportLabelCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property NzGapNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNzGapNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property NzGapExpiryDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNzGapExpiryDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property InwardsReceiptNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInwardsReceiptNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchPONumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchPONumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchOrderNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchOrderNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchFacilityCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchFacilityCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchFacilityDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchFacilityDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchLabelAddressTextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchLabelAddressText
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchOrderDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchOrderDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchMarketerCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchMarketerCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchMarketerDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchMarketerDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchMarketerAddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchMarketerAddress
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchVendorNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchVendorNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property JulianPackDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnJulianPackDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SupplierCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplierCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SupplierDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplierDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MMCountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMMCount
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public ReadOnly Property Product_GS1_No_BarcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProduct_GS1_No_Barcode
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public ReadOnly Property Product_GS1_No_Barcode_ReadableColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProduct_GS1_No_Barcode_Readable
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public ReadOnly Property SupplierHpinColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplierHpin
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public ReadOnly Property SeedBatchCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeedBatchCode
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public ReadOnly Property SubVarietyCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSubVarietyCode
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public ReadOnly Property PlantingTableCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPlantingTableCode
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public ReadOnly Property GerminationDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGerminationDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As vw_CustomLabelDataRow
            Get
                Return CType(Me.Rows(index),vw_CustomLabelDataRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_CustomLabelDataRowChanging As vw_CustomLabelDataRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_CustomLabelDataRowChanged As vw_CustomLabelDataRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_CustomLabelDataRowDeleting As vw_CustomLabelDataRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_CustomLabelDataRowDeleted As vw_CustomLabelDataRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub Addvw_CustomLabelDataRow(ByVal row As vw_CustomLabelDataRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function Addvw_CustomLabelDataRow( _
                    ByVal PackNumber As String,  _
                    ByVal PackedOnDate As Date,  _
                    ByVal BestBeforeDate As Date,  _
                    ByVal DisplayUntilDate As Date,  _
                    ByVal FruitPerPack As Integer,  _
                    ByVal CustomerBarcode As String,  _
                    ByVal VendorNumber As String,  _
                    ByVal FacilityCode As String,  _
                    ByVal ProductCode As String,  _
                    ByVal ProductDescription As String,  _
                    ByVal BatchCode As String,  _
                    ByVal ProduceCode As String,  _
                    ByVal ProductSizeCode As String,  _
                    ByVal ProductSizeDescription As String,  _
                    ByVal GradeCode As String,  _
                    ByVal GradeDescription As String,  _
                    ByVal ProduceDescription As String,  _
                    ByVal FacilityDescription As String,  _
                    ByVal PackID As Integer,  _
                    ByVal VarietyCode As String,  _
                    ByVal VarietyDescription As String,  _
                    ByVal IpNumber As String,  _
                    ByVal HarvestDate As Date,  _
                    ByVal Weight As Decimal,  _
                    ByVal LabelProductText As String,  _
                    ByVal BrandCode As String,  _
                    ByVal BrandDescription As String,  _
                    ByVal ExternalProductBarCode As String,  _
                    ByVal ExternalProductCode As String,  _
                    ByVal PackrunCode As String,  _
                    ByVal GraderCode As String,  _
                    ByVal GraderDescription As String,  _
                    ByVal HandlingUnitCode As String,  _
                    ByVal HandlingUnitDescription As String,  _
                    ByVal PackTypeDescription As String,  _
                    ByVal PackTypeCode As String,  _
                    ByVal GrowingRegionCode As String,  _
                    ByVal GrowingRegionDescription As String,  _
                    ByVal LabelAddressText As String,  _
                    ByVal PalletID As Integer,  _
                    ByVal CustomerProductDescription As String,  _
                    ByVal SupplierModuleCode As String,  _
                    ByVal SupplierModuleDescription As String,  _
                    ByVal PlantingCode As String,  _
                    ByVal PackerLabelAddressText As String,  _
                    ByVal ProductOfText As String,  _
                    ByVal CustomerProductNumber As String,  _
                    ByVal Hpin As String,  _
                    ByVal OrderNumber As String,  _
                    ByVal CustomerCode As String,  _
                    ByVal CustomerDescription As String,  _
                    ByVal MarketerCode As String,  _
                    ByVal MarketerDescription As String,  _
                    ByVal MarketerAddress As String,  _
                    ByVal SupplierModuleAddress As String,  _
                    ByVal HandlingUnitTypeDescription As String,  _
                    ByVal PONumber As String,  _
                    ByVal ExtraText As String,  _
                    ByVal LargeText As String,  _
                    ByVal Grower As String,  _
                    ByVal PackAlias As String,  _
                    ByVal GrowerDetail As String,  _
                    ByVal PropertyNumber As String,  _
                    ByVal ExportLabelCode As String,  _
                    ByVal NzGapNumber As String,  _
                    ByVal NzGapExpiryDate As Date,  _
                    ByVal InwardsReceiptNumber As String,  _
                    ByVal DespatchPONumber As String,  _
                    ByVal DespatchOrderNumber As String,  _
                    ByVal DespatchFacilityCode As String,  _
                    ByVal DespatchFacilityDescription As String,  _
                    ByVal DespatchLabelAddressText As String,  _
                    ByVal DespatchOrderDate As Date,  _
                    ByVal DespatchMarketerCode As String,  _
                    ByVal DespatchMarketerDescription As String,  _
                    ByVal DespatchMarketerAddress As String,  _
                    ByVal DespatchVendorNumber As String,  _
                    ByVal JulianPackDate As Integer,  _
                    ByVal SupplierCode As String,  _
                    ByVal SupplierDescription As String,  _
                    ByVal MMCount As String,
                    ByVal Product_GS1_No_Barcode As String,
                    ByVal Product_GS1_No_Barcode_Readable As String,
                    ByVal SupplierHpin As String,
                    ByVal SeedBatchCode As String,
                    ByVal SubVarietyCode As String,
                    ByVal PlantingTableCode As String,
                    ByVal GerminationDate As String) As vw_CustomLabelDataRow
            Dim rowvw_CustomLabelDataRow As vw_CustomLabelDataRow = CType(Me.NewRow,vw_CustomLabelDataRow)
            Dim columnValuesArray() As Object = New Object() {PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, FruitPerPack, CustomerBarcode, VendorNumber, FacilityCode, ProductCode, ProductDescription, BatchCode, ProduceCode, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, ProduceDescription, FacilityDescription, PackID, VarietyCode, VarietyDescription, IpNumber, HarvestDate, Weight, LabelProductText, BrandCode, BrandDescription, ExternalProductBarCode, ExternalProductCode, PackrunCode, GraderCode, GraderDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeDescription, PackTypeCode, GrowingRegionCode, GrowingRegionDescription, LabelAddressText, PalletID, CustomerProductDescription, SupplierModuleCode, SupplierModuleDescription, PlantingCode, PackerLabelAddressText, ProductOfText, CustomerProductNumber, Hpin, OrderNumber, CustomerCode, CustomerDescription, MarketerCode, MarketerDescription, MarketerAddress, SupplierModuleAddress, HandlingUnitTypeDescription, PONumber, ExtraText, LargeText, Grower, PackAlias, GrowerDetail, PropertyNumber, ExportLabelCode, NzGapNumber, NzGapExpiryDate, InwardsReceiptNumber, DespatchPONumber, DespatchOrderNumber, DespatchFacilityCode, DespatchFacilityDescription, DespatchLabelAddressText, DespatchOrderDate, DespatchMarketerCode, DespatchMarketerDescription, DespatchMarketerAddress, DespatchVendorNumber, JulianPackDate, SupplierCode, SupplierDescription, MMCount, Product_GS1_No_Barcode, Product_GS1_No_Barcode_Readable, SupplierHpin, SeedBatchCode, SubVarietyCode, PlantingTableCode, GerminationDate}
            rowvw_CustomLabelDataRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowvw_CustomLabelDataRow)
            Return rowvw_CustomLabelDataRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_CustomLabelDataDataTable = CType(MyBase.Clone,vw_CustomLabelDataDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_CustomLabelDataDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnPackNumber = MyBase.Columns("PackNumber")
            Me.columnPackedOnDate = MyBase.Columns("PackedOnDate")
            Me.columnBestBeforeDate = MyBase.Columns("BestBeforeDate")
            Me.columnDisplayUntilDate = MyBase.Columns("DisplayUntilDate")
            Me.columnFruitPerPack = MyBase.Columns("FruitPerPack")
            Me.columnCustomerBarcode = MyBase.Columns("CustomerBarcode")
            Me.columnVendorNumber = MyBase.Columns("VendorNumber")
            Me.columnFacilityCode = MyBase.Columns("FacilityCode")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnProductDescription = MyBase.Columns("ProductDescription")
            Me.columnBatchCode = MyBase.Columns("BatchCode")
            Me.columnProduceCode = MyBase.Columns("ProduceCode")
            Me.columnProductSizeCode = MyBase.Columns("ProductSizeCode")
            Me.columnProductSizeDescription = MyBase.Columns("ProductSizeDescription")
            Me.columnGradeCode = MyBase.Columns("GradeCode")
            Me.columnGradeDescription = MyBase.Columns("GradeDescription")
            Me.columnProduceDescription = MyBase.Columns("ProduceDescription")
            Me.columnFacilityDescription = MyBase.Columns("FacilityDescription")
            Me.columnPackID = MyBase.Columns("PackID")
            Me.columnVarietyCode = MyBase.Columns("VarietyCode")
            Me.columnVarietyDescription = MyBase.Columns("VarietyDescription")
            Me.columnIpNumber = MyBase.Columns("IpNumber")
            Me.columnHarvestDate = MyBase.Columns("HarvestDate")
            Me.columnWeight = MyBase.Columns("Weight")
            Me.columnLabelProductText = MyBase.Columns("LabelProductText")
            Me.columnBrandCode = MyBase.Columns("BrandCode")
            Me.columnBrandDescription = MyBase.Columns("BrandDescription")
            Me.columnExternalProductBarCode = MyBase.Columns("ExternalProductBarCode")
            Me.columnExternalProductCode = MyBase.Columns("ExternalProductCode")
            Me.columnPackrunCode = MyBase.Columns("PackrunCode")
            Me.columnGraderCode = MyBase.Columns("GraderCode")
            Me.columnGraderDescription = MyBase.Columns("GraderDescription")
            Me.columnHandlingUnitCode = MyBase.Columns("HandlingUnitCode")
            Me.columnHandlingUnitDescription = MyBase.Columns("HandlingUnitDescription")
            Me.columnPackTypeDescription = MyBase.Columns("PackTypeDescription")
            Me.columnPackTypeCode = MyBase.Columns("PackTypeCode")
            Me.columnGrowingRegionCode = MyBase.Columns("GrowingRegionCode")
            Me.columnGrowingRegionDescription = MyBase.Columns("GrowingRegionDescription")
            Me.columnLabelAddressText = MyBase.Columns("LabelAddressText")
            Me.columnPalletID = MyBase.Columns("PalletID")
            Me.columnCustomerProductDescription = MyBase.Columns("CustomerProductDescription")
            Me.columnSupplierModuleCode = MyBase.Columns("SupplierModuleCode")
            Me.columnSupplierModuleDescription = MyBase.Columns("SupplierModuleDescription")
            Me.columnPlantingCode = MyBase.Columns("PlantingCode")
            Me.columnPackerLabelAddressText = MyBase.Columns("PackerLabelAddressText")
            Me.columnProductOfText = MyBase.Columns("ProductOfText")
            Me.columnCustomerProductNumber = MyBase.Columns("CustomerProductNumber")
            Me.columnHpin = MyBase.Columns("Hpin")
            Me.columnOrderNumber = MyBase.Columns("OrderNumber")
            Me.columnCustomerCode = MyBase.Columns("CustomerCode")
            Me.columnCustomerDescription = MyBase.Columns("CustomerDescription")
            Me.columnMarketerCode = MyBase.Columns("MarketerCode")
            Me.columnMarketerDescription = MyBase.Columns("MarketerDescription")
            Me.columnMarketerAddress = MyBase.Columns("MarketerAddress")
            Me.columnSupplierModuleAddress = MyBase.Columns("SupplierModuleAddress")
            Me.columnHandlingUnitTypeDescription = MyBase.Columns("HandlingUnitTypeDescription")
            Me.columnPONumber = MyBase.Columns("PONumber")
            Me.columnExtraText = MyBase.Columns("ExtraText")
            Me.columnLargeText = MyBase.Columns("LargeText")
            Me.columnGrower = MyBase.Columns("Grower")
            Me.columnPackAlias = MyBase.Columns("PackAlias")
            Me.columnGrowerDetail = MyBase.Columns("GrowerDetail")
            Me.columnPropertyNumber = MyBase.Columns("PropertyNumber")
            Me.columnExportLabelCode = MyBase.Columns("ExportLabelCode")
            Me.columnNzGapNumber = MyBase.Columns("NzGapNumber")
            Me.columnNzGapExpiryDate = MyBase.Columns("NzGapExpiryDate")
            Me.columnInwardsReceiptNumber = MyBase.Columns("InwardsReceiptNumber")
            Me.columnDespatchPONumber = MyBase.Columns("DespatchPONumber")
            Me.columnDespatchOrderNumber = MyBase.Columns("DespatchOrderNumber")
            Me.columnDespatchFacilityCode = MyBase.Columns("DespatchFacilityCode")
            Me.columnDespatchFacilityDescription = MyBase.Columns("DespatchFacilityDescription")
            Me.columnDespatchLabelAddressText = MyBase.Columns("DespatchLabelAddressText")
            Me.columnDespatchOrderDate = MyBase.Columns("DespatchOrderDate")
            Me.columnDespatchMarketerCode = MyBase.Columns("DespatchMarketerCode")
            Me.columnDespatchMarketerDescription = MyBase.Columns("DespatchMarketerDescription")
            Me.columnDespatchMarketerAddress = MyBase.Columns("DespatchMarketerAddress")
            Me.columnDespatchVendorNumber = MyBase.Columns("DespatchVendorNumber")
            Me.columnJulianPackDate = MyBase.Columns("JulianPackDate")
            Me.columnSupplierCode = MyBase.Columns("SupplierCode")
            Me.columnSupplierDescription = MyBase.Columns("SupplierDescription")
            Me.columnMMCount = MyBase.Columns("MMCount")
            Me.columnProduct_GS1_No_Barcode = MyBase.Columns("Product GS1 No Barcode")
            Me.columnProduct_GS1_No_Barcode_Readable = MyBase.Columns("Product GS1 No Barcode Readable")
            Me.columnSupplierHpin = MyBase.Columns("SupplierHpin")
            Me.columnSeedBatchCode = MyBase.Columns("SeedBatchCode")
            Me.columnSubVarietyCode = MyBase.Columns("SubVarietyCode")
            Me.columnPlantingTableCode = MyBase.Columns("PlantingTableCode")
            Me.columnGerminationDate = MyBase.Columns("GerminationDate")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnPackNumber = New Global.System.Data.DataColumn("PackNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackNumber)
            Me.columnPackedOnDate = New Global.System.Data.DataColumn("PackedOnDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackedOnDate)
            Me.columnBestBeforeDate = New Global.System.Data.DataColumn("BestBeforeDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBestBeforeDate)
            Me.columnDisplayUntilDate = New Global.System.Data.DataColumn("DisplayUntilDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDisplayUntilDate)
            Me.columnFruitPerPack = New Global.System.Data.DataColumn("FruitPerPack", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFruitPerPack)
            Me.columnCustomerBarcode = New Global.System.Data.DataColumn("CustomerBarcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerBarcode)
            Me.columnVendorNumber = New Global.System.Data.DataColumn("VendorNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVendorNumber)
            Me.columnFacilityCode = New Global.System.Data.DataColumn("FacilityCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacilityCode)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnProductDescription = New Global.System.Data.DataColumn("ProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductDescription)
            Me.columnBatchCode = New Global.System.Data.DataColumn("BatchCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBatchCode)
            Me.columnProduceCode = New Global.System.Data.DataColumn("ProduceCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceCode)
            Me.columnProductSizeCode = New Global.System.Data.DataColumn("ProductSizeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeCode)
            Me.columnProductSizeDescription = New Global.System.Data.DataColumn("ProductSizeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeDescription)
            Me.columnGradeCode = New Global.System.Data.DataColumn("GradeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeCode)
            Me.columnGradeDescription = New Global.System.Data.DataColumn("GradeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeDescription)
            Me.columnProduceDescription = New Global.System.Data.DataColumn("ProduceDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceDescription)
            Me.columnFacilityDescription = New Global.System.Data.DataColumn("FacilityDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacilityDescription)
            Me.columnPackID = New Global.System.Data.DataColumn("PackID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackID)
            Me.columnVarietyCode = New Global.System.Data.DataColumn("VarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyCode)
            Me.columnVarietyDescription = New Global.System.Data.DataColumn("VarietyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyDescription)
            Me.columnIpNumber = New Global.System.Data.DataColumn("IpNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIpNumber)
            Me.columnHarvestDate = New Global.System.Data.DataColumn("HarvestDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHarvestDate)
            Me.columnWeight = New Global.System.Data.DataColumn("Weight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeight)
            Me.columnLabelProductText = New Global.System.Data.DataColumn("LabelProductText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLabelProductText)
            Me.columnBrandCode = New Global.System.Data.DataColumn("BrandCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandCode)
            Me.columnBrandDescription = New Global.System.Data.DataColumn("BrandDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandDescription)
            Me.columnExternalProductBarCode = New Global.System.Data.DataColumn("ExternalProductBarCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExternalProductBarCode)
            Me.columnExternalProductCode = New Global.System.Data.DataColumn("ExternalProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExternalProductCode)
            Me.columnPackrunCode = New Global.System.Data.DataColumn("PackrunCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackrunCode)
            Me.columnGraderCode = New Global.System.Data.DataColumn("GraderCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGraderCode)
            Me.columnGraderDescription = New Global.System.Data.DataColumn("GraderDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGraderDescription)
            Me.columnHandlingUnitCode = New Global.System.Data.DataColumn("HandlingUnitCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitCode)
            Me.columnHandlingUnitDescription = New Global.System.Data.DataColumn("HandlingUnitDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitDescription)
            Me.columnPackTypeDescription = New Global.System.Data.DataColumn("PackTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeDescription)
            Me.columnPackTypeCode = New Global.System.Data.DataColumn("PackTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeCode)
            Me.columnGrowingRegionCode = New Global.System.Data.DataColumn("GrowingRegionCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowingRegionCode)
            Me.columnGrowingRegionDescription = New Global.System.Data.DataColumn("GrowingRegionDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowingRegionDescription)
            Me.columnLabelAddressText = New Global.System.Data.DataColumn("LabelAddressText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLabelAddressText)
            Me.columnPalletID = New Global.System.Data.DataColumn("PalletID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletID)
            Me.columnCustomerProductDescription = New Global.System.Data.DataColumn("CustomerProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerProductDescription)
            Me.columnSupplierModuleCode = New Global.System.Data.DataColumn("SupplierModuleCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierModuleCode)
            Me.columnSupplierModuleDescription = New Global.System.Data.DataColumn("SupplierModuleDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierModuleDescription)
            Me.columnPlantingCode = New Global.System.Data.DataColumn("PlantingCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPlantingCode)
            Me.columnPackerLabelAddressText = New Global.System.Data.DataColumn("PackerLabelAddressText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackerLabelAddressText)
            Me.columnProductOfText = New Global.System.Data.DataColumn("ProductOfText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductOfText)
            Me.columnCustomerProductNumber = New Global.System.Data.DataColumn("CustomerProductNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerProductNumber)
            Me.columnHpin = New Global.System.Data.DataColumn("Hpin", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHpin)
            Me.columnOrderNumber = New Global.System.Data.DataColumn("OrderNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderNumber)
            Me.columnCustomerCode = New Global.System.Data.DataColumn("CustomerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerCode)
            Me.columnCustomerDescription = New Global.System.Data.DataColumn("CustomerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerDescription)
            Me.columnMarketerCode = New Global.System.Data.DataColumn("MarketerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketerCode)
            Me.columnMarketerDescription = New Global.System.Data.DataColumn("MarketerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketerDescription)
            Me.columnMarketerAddress = New Global.System.Data.DataColumn("MarketerAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketerAddress)
            Me.columnSupplierModuleAddress = New Global.System.Data.DataColumn("SupplierModuleAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierModuleAddress)
            Me.columnHandlingUnitTypeDescription = New Global.System.Data.DataColumn("HandlingUnitTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitTypeDescription)
            Me.columnPONumber = New Global.System.Data.DataColumn("PONumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPONumber)
            Me.columnExtraText = New Global.System.Data.DataColumn("ExtraText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExtraText)
            Me.columnLargeText = New Global.System.Data.DataColumn("LargeText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLargeText)
            Me.columnGrower = New Global.System.Data.DataColumn("Grower", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrower)
            Me.columnPackAlias = New Global.System.Data.DataColumn("PackAlias", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackAlias)
            Me.columnGrowerDetail = New Global.System.Data.DataColumn("GrowerDetail", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowerDetail)
            Me.columnPropertyNumber = New Global.System.Data.DataColumn("PropertyNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPropertyNumber)
            Me.columnExportLabelCode = New Global.System.Data.DataColumn("ExportLabelCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExportLabelCode)
            Me.columnNzGapNumber = New Global.System.Data.DataColumn("NzGapNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNzGapNumber)
            Me.columnNzGapExpiryDate = New Global.System.Data.DataColumn("NzGapExpiryDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNzGapExpiryDate)
            Me.columnInwardsReceiptNumber = New Global.System.Data.DataColumn("InwardsReceiptNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInwardsReceiptNumber)
            Me.columnDespatchPONumber = New Global.System.Data.DataColumn("DespatchPONumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchPONumber)
            Me.columnDespatchOrderNumber = New Global.System.Data.DataColumn("DespatchOrderNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchOrderNumber)
            Me.columnDespatchFacilityCode = New Global.System.Data.DataColumn("DespatchFacilityCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchFacilityCode)
            Me.columnDespatchFacilityDescription = New Global.System.Data.DataColumn("DespatchFacilityDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchFacilityDescription)
            Me.columnDespatchLabelAddressText = New Global.System.Data.DataColumn("DespatchLabelAddressText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchLabelAddressText)
            Me.columnDespatchOrderDate = New Global.System.Data.DataColumn("DespatchOrderDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchOrderDate)
            Me.columnDespatchMarketerCode = New Global.System.Data.DataColumn("DespatchMarketerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchMarketerCode)
            Me.columnDespatchMarketerDescription = New Global.System.Data.DataColumn("DespatchMarketerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchMarketerDescription)
            Me.columnDespatchMarketerAddress = New Global.System.Data.DataColumn("DespatchMarketerAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchMarketerAddress)
            Me.columnDespatchVendorNumber = New Global.System.Data.DataColumn("DespatchVendorNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchVendorNumber)
            Me.columnJulianPackDate = New Global.System.Data.DataColumn("JulianPackDate", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnJulianPackDate)
            Me.columnSupplierCode = New Global.System.Data.DataColumn("SupplierCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierCode)
            Me.columnSupplierDescription = New Global.System.Data.DataColumn("SupplierDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierDescription)
            Me.columnMMCount = New Global.System.Data.DataColumn("MMCount", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMMCount)
            Me.columnProduct_GS1_No_Barcode = New Global.System.Data.DataColumn("Product GS1 No Barcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduct_GS1_No_Barcode)
            Me.columnProduct_GS1_No_Barcode_Readable = New Global.System.Data.DataColumn("Product GS1 No Barcode Readable", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduct_GS1_No_Barcode_Readable)
            Me.columnSupplierHpin = New Global.System.Data.DataColumn("SupplierHpin", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierHpin)
            Me.columnSeedBatchCode = New Global.System.Data.DataColumn("SeedBatchCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeedBatchCode)
            Me.columnSubVarietyCode = New Global.System.Data.DataColumn("SubVarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubVarietyCode)
            Me.columnPlantingTableCode = New Global.System.Data.DataColumn("PlantingTableCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPlantingTableCode)
            Me.columnGerminationDate = New Global.System.Data.DataColumn("GerminationDate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGerminationDate)
            Me.columnPackNumber.AllowDBNull = false
            Me.columnPackNumber.MaxLength = 10
            Me.columnPackedOnDate.AllowDBNull = false
            Me.columnBestBeforeDate.AllowDBNull = false
            Me.columnDisplayUntilDate.AllowDBNull = false
            Me.columnFruitPerPack.AllowDBNull = false
            Me.columnCustomerBarcode.ReadOnly = true
            Me.columnCustomerBarcode.MaxLength = 50
            Me.columnVendorNumber.ReadOnly = true
            Me.columnVendorNumber.MaxLength = 20
            Me.columnFacilityCode.AllowDBNull = false
            Me.columnFacilityCode.MaxLength = 10
            Me.columnProductCode.AllowDBNull = false
            Me.columnProductCode.MaxLength = 50
            Me.columnProductDescription.AllowDBNull = false
            Me.columnProductDescription.MaxLength = 50
            Me.columnBatchCode.AllowDBNull = false
            Me.columnBatchCode.MaxLength = 50
            Me.columnProduceCode.AllowDBNull = false
            Me.columnProduceCode.MaxLength = 10
            Me.columnProductSizeCode.AllowDBNull = false
            Me.columnProductSizeCode.MaxLength = 10
            Me.columnProductSizeDescription.AllowDBNull = false
            Me.columnProductSizeDescription.MaxLength = 50
            Me.columnGradeCode.AllowDBNull = false
            Me.columnGradeCode.MaxLength = 10
            Me.columnGradeDescription.AllowDBNull = false
            Me.columnGradeDescription.MaxLength = 50
            Me.columnProduceDescription.AllowDBNull = false
            Me.columnProduceDescription.MaxLength = 50
            Me.columnFacilityDescription.AllowDBNull = false
            Me.columnFacilityDescription.MaxLength = 50
            Me.columnPackID.AllowDBNull = false
            Me.columnVarietyCode.AllowDBNull = false
            Me.columnVarietyCode.MaxLength = 10
            Me.columnVarietyDescription.AllowDBNull = false
            Me.columnVarietyDescription.MaxLength = 50
            Me.columnIpNumber.AllowDBNull = false
            Me.columnIpNumber.MaxLength = 20
            Me.columnHarvestDate.AllowDBNull = false
            Me.columnWeight.AllowDBNull = false
            Me.columnLabelProductText.AllowDBNull = false
            Me.columnLabelProductText.MaxLength = 100
            Me.columnBrandCode.AllowDBNull = false
            Me.columnBrandCode.MaxLength = 10
            Me.columnBrandDescription.AllowDBNull = false
            Me.columnBrandDescription.MaxLength = 50
            Me.columnExternalProductBarCode.AllowDBNull = false
            Me.columnExternalProductBarCode.MaxLength = 50
            Me.columnExternalProductCode.AllowDBNull = false
            Me.columnExternalProductCode.MaxLength = 50
            Me.columnPackrunCode.AllowDBNull = false
            Me.columnPackrunCode.MaxLength = 50
            Me.columnGraderCode.AllowDBNull = false
            Me.columnGraderCode.MaxLength = 15
            Me.columnGraderDescription.AllowDBNull = false
            Me.columnGraderDescription.MaxLength = 50
            Me.columnHandlingUnitCode.AllowDBNull = false
            Me.columnHandlingUnitCode.MaxLength = 10
            Me.columnHandlingUnitDescription.AllowDBNull = false
            Me.columnHandlingUnitDescription.MaxLength = 50
            Me.columnPackTypeDescription.AllowDBNull = false
            Me.columnPackTypeDescription.MaxLength = 50
            Me.columnPackTypeCode.AllowDBNull = false
            Me.columnPackTypeCode.MaxLength = 10
            Me.columnGrowingRegionCode.MaxLength = 10
            Me.columnGrowingRegionDescription.MaxLength = 50
            Me.columnLabelAddressText.MaxLength = 100
            Me.columnPalletID.AllowDBNull = false
            Me.columnCustomerProductDescription.ReadOnly = true
            Me.columnCustomerProductDescription.MaxLength = 50
            Me.columnSupplierModuleCode.MaxLength = 30
            Me.columnSupplierModuleDescription.MaxLength = 50
            Me.columnPlantingCode.AllowDBNull = false
            Me.columnPlantingCode.MaxLength = 50
            Me.columnPackerLabelAddressText.AllowDBNull = false
            Me.columnPackerLabelAddressText.MaxLength = 2147483647
            Me.columnProductOfText.ReadOnly = true
            Me.columnProductOfText.MaxLength = 111
            Me.columnCustomerProductNumber.ReadOnly = true
            Me.columnCustomerProductNumber.MaxLength = 50
            Me.columnHpin.AllowDBNull = false
            Me.columnHpin.MaxLength = 50
            Me.columnOrderNumber.AllowDBNull = false
            Me.columnOrderNumber.MaxLength = 50
            Me.columnCustomerCode.AllowDBNull = false
            Me.columnCustomerCode.MaxLength = 10
            Me.columnCustomerDescription.AllowDBNull = false
            Me.columnCustomerDescription.MaxLength = 50
            Me.columnMarketerCode.AllowDBNull = false
            Me.columnMarketerCode.MaxLength = 10
            Me.columnMarketerDescription.AllowDBNull = false
            Me.columnMarketerDescription.MaxLength = 50
            Me.columnMarketerAddress.AllowDBNull = false
            Me.columnMarketerAddress.MaxLength = 2147483647
            Me.columnSupplierModuleAddress.MaxLength = 2147483647
            Me.columnHandlingUnitTypeDescription.AllowDBNull = false
            Me.columnHandlingUnitTypeDescription.MaxLength = 50
            Me.columnPONumber.AllowDBNull = false
            Me.columnPONumber.MaxLength = 50
            Me.columnExtraText.AllowDBNull = false
            Me.columnExtraText.MaxLength = 200
            Me.columnLargeText.AllowDBNull = false
            Me.columnLargeText.MaxLength = 10
            Me.columnGrower.MaxLength = 50
            Me.columnPackAlias.MaxLength = 50
            Me.columnGrowerDetail.ReadOnly = true
            Me.columnGrowerDetail.MaxLength = 152
            Me.columnPropertyNumber.MaxLength = 10
            Me.columnExportLabelCode.AllowDBNull = false
            Me.columnExportLabelCode.MaxLength = 2
            Me.columnNzGapNumber.MaxLength = 50
            Me.columnInwardsReceiptNumber.ReadOnly = true
            Me.columnInwardsReceiptNumber.MaxLength = 15
            Me.columnDespatchPONumber.ReadOnly = true
            Me.columnDespatchPONumber.MaxLength = 50
            Me.columnDespatchOrderNumber.ReadOnly = true
            Me.columnDespatchOrderNumber.MaxLength = 50
            Me.columnDespatchFacilityCode.ReadOnly = true
            Me.columnDespatchFacilityCode.MaxLength = 10
            Me.columnDespatchFacilityDescription.ReadOnly = true
            Me.columnDespatchFacilityDescription.MaxLength = 50
            Me.columnDespatchLabelAddressText.ReadOnly = true
            Me.columnDespatchLabelAddressText.MaxLength = 2147483647
            Me.columnDespatchOrderDate.ReadOnly = true
            Me.columnDespatchMarketerCode.ReadOnly = true
            Me.columnDespatchMarketerCode.MaxLength = 10
            Me.columnDespatchMarketerDescription.ReadOnly = true
            Me.columnDespatchMarketerDescription.MaxLength = 50
            Me.columnDespatchMarketerAddress.ReadOnly = true
            Me.columnDespatchMarketerAddress.MaxLength = 2147483647
            Me.columnDespatchVendorNumber.ReadOnly = true
            Me.columnDespatchVendorNumber.MaxLength = 20
            Me.columnJulianPackDate.ReadOnly = true
            Me.columnSupplierCode.MaxLength = 10
            Me.columnSupplierDescription.MaxLength = 50
            Me.columnMMCount.AllowDBNull = false
            Me.columnMMCount.MaxLength = 50

            Me.columnProduct_GS1_No_Barcode.ReadOnly = true
            Me.columnProduct_GS1_No_Barcode.MaxLength = 63
            Me.columnProduct_GS1_No_Barcode_Readable.ReadOnly = true
            Me.columnProduct_GS1_No_Barcode_Readable.MaxLength = 69
            Me.columnSupplierHpin.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function Newvw_CustomLabelDataRow() As vw_CustomLabelDataRow
            Return CType(Me.NewRow,vw_CustomLabelDataRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New vw_CustomLabelDataRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(vw_CustomLabelDataRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.vw_CustomLabelDataRowChangedEvent) Is Nothing) Then
                RaiseEvent vw_CustomLabelDataRowChanged(Me, New vw_CustomLabelDataRowChangeEvent(CType(e.Row,vw_CustomLabelDataRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.vw_CustomLabelDataRowChangingEvent) Is Nothing) Then
                RaiseEvent vw_CustomLabelDataRowChanging(Me, New vw_CustomLabelDataRowChangeEvent(CType(e.Row,vw_CustomLabelDataRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.vw_CustomLabelDataRowDeletedEvent) Is Nothing) Then
                RaiseEvent vw_CustomLabelDataRowDeleted(Me, New vw_CustomLabelDataRowChangeEvent(CType(e.Row,vw_CustomLabelDataRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.vw_CustomLabelDataRowDeletingEvent) Is Nothing) Then
                RaiseEvent vw_CustomLabelDataRowDeleting(Me, New vw_CustomLabelDataRowChangeEvent(CType(e.Row,vw_CustomLabelDataRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub Removevw_CustomLabelDataRow(ByVal row As vw_CustomLabelDataRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As CustomLabelDataSource = New CustomLabelDataSource()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "vw_CustomLabelDataDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class vw_CustomLabelDataRow
        Inherits Global.System.Data.DataRow
        
        Private tablevw_CustomLabelData As vw_CustomLabelDataDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablevw_CustomLabelData = CType(Me.Table,vw_CustomLabelDataDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackNumber() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PackNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PackNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackedOnDate() As Date
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PackedOnDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PackedOnDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BestBeforeDate() As Date
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.BestBeforeDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.BestBeforeDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DisplayUntilDate() As Date
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.DisplayUntilDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DisplayUntilDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FruitPerPack() As Integer
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.FruitPerPackColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.FruitPerPackColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CustomerBarcode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.CustomerBarcodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomerBarcode' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.CustomerBarcodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VendorNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.VendorNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'VendorNumber' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.VendorNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FacilityCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.FacilityCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.FacilityCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ProductCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ProductCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ProductDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ProductDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BatchCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.BatchCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.BatchCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ProduceCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ProduceCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductSizeCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ProductSizeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ProductSizeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductSizeDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ProductSizeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ProductSizeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.GradeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.GradeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.GradeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.GradeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ProduceDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ProduceDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FacilityDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.FacilityDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.FacilityDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackID() As Integer
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PackIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PackIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.VarietyCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.VarietyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.VarietyDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.VarietyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property IpNumber() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.IpNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.IpNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HarvestDate() As Date
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.HarvestDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.HarvestDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Weight() As Decimal
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.WeightColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.WeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LabelProductText() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.LabelProductTextColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.LabelProductTextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BrandCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.BrandCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.BrandCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BrandDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.BrandDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.BrandDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ExternalProductBarCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ExternalProductBarCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ExternalProductBarCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ExternalProductCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ExternalProductCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ExternalProductCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackrunCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PackrunCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PackrunCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GraderCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.GraderCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.GraderCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GraderDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.GraderDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.GraderDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.HandlingUnitCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.HandlingUnitCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.HandlingUnitDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.HandlingUnitDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackTypeDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PackTypeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PackTypeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackTypeCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PackTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PackTypeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GrowingRegionCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.GrowingRegionCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GrowingRegionCode' in table 'vw_CustomLabelData' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.GrowingRegionCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GrowingRegionDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.GrowingRegionDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GrowingRegionDescription' in table 'vw_CustomLabelData' is"& _ 
                            " DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.GrowingRegionDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LabelAddressText() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.LabelAddressTextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LabelAddressText' in table 'vw_CustomLabelData' is DBNull."& _ 
                            "", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.LabelAddressTextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletID() As Integer
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PalletIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PalletIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CustomerProductDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.CustomerProductDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomerProductDescription' in table 'vw_CustomLabelData' i"& _ 
                            "s DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.CustomerProductDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SupplierModuleCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.SupplierModuleCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierModuleCode' in table 'vw_CustomLabelData' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.SupplierModuleCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SupplierModuleDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.SupplierModuleDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierModuleDescription' in table 'vw_CustomLabelData' is "& _ 
                            "DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.SupplierModuleDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PlantingCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PlantingCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PlantingCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackerLabelAddressText() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PackerLabelAddressTextColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PackerLabelAddressTextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductOfText() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.ProductOfTextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProductOfText' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ProductOfTextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CustomerProductNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.CustomerProductNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomerProductNumber' in table 'vw_CustomLabelData' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.CustomerProductNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Hpin() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.HpinColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.HpinColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderNumber() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.OrderNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.OrderNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CustomerCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.CustomerCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.CustomerCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CustomerDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.CustomerDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.CustomerDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property MarketerCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.MarketerCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.MarketerCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property MarketerDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.MarketerDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.MarketerDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property MarketerAddress() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.MarketerAddressColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.MarketerAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SupplierModuleAddress() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.SupplierModuleAddressColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierModuleAddress' in table 'vw_CustomLabelData' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.SupplierModuleAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitTypeDescription() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.HandlingUnitTypeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.HandlingUnitTypeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PONumber() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.PONumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PONumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ExtraText() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ExtraTextColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ExtraTextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LargeText() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.LargeTextColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.LargeTextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Grower() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.GrowerColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Grower' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.GrowerColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackAlias() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.PackAliasColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackAlias' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PackAliasColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GrowerDetail() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.GrowerDetailColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GrowerDetail' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.GrowerDetailColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PropertyNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.PropertyNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PropertyNumber' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PropertyNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ExportLabelCode() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.ExportLabelCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.ExportLabelCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property NzGapNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.NzGapNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NzGapNumber' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.NzGapNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property NzGapExpiryDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.NzGapExpiryDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NzGapExpiryDate' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.NzGapExpiryDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property InwardsReceiptNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.InwardsReceiptNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'InwardsReceiptNumber' in table 'vw_CustomLabelData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.InwardsReceiptNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchPONumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchPONumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchPONumber' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchPONumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchOrderNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchOrderNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchOrderNumber' in table 'vw_CustomLabelData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchOrderNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchFacilityCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchFacilityCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchFacilityCode' in table 'vw_CustomLabelData' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchFacilityCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchFacilityDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchFacilityDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchFacilityDescription' in table 'vw_CustomLabelData' i"& _ 
                            "s DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchFacilityDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchLabelAddressText() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchLabelAddressTextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchLabelAddressText' in table 'vw_CustomLabelData' is "& _ 
                            "DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchLabelAddressTextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchOrderDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchOrderDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchOrderDate' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchOrderDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchMarketerCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchMarketerCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchMarketerCode' in table 'vw_CustomLabelData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchMarketerCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchMarketerDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchMarketerDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchMarketerDescription' in table 'vw_CustomLabelData' i"& _ 
                            "s DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchMarketerDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchMarketerAddress() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchMarketerAddressColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchMarketerAddress' in table 'vw_CustomLabelData' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchMarketerAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchVendorNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.DespatchVendorNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchVendorNumber' in table 'vw_CustomLabelData' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.DespatchVendorNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property JulianPackDate() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.JulianPackDateColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'JulianPackDate' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.JulianPackDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SupplierCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.SupplierCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierCode' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.SupplierCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SupplierDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomLabelData.SupplierDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierDescription' in table 'vw_CustomLabelData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.SupplierDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property MMCount() As String
            Get
                Return CType(Me(Me.tablevw_CustomLabelData.MMCountColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.MMCountColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Property Product_GS1_No_Barcode() As String
            Get
                Try
                    Return CType(Me(Me.tablevw_CustomLabelData.Product_GS1_No_BarcodeColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Product GS1 No Barcode' in table 'vw_CustomLabelData' is DBN" &
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.Product_GS1_No_BarcodeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Property Product_GS1_No_Barcode_Readable() As String
            Get
                Try
                    Return CType(Me(Me.tablevw_CustomLabelData.Product_GS1_No_Barcode_ReadableColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Product GS1 No Barcode Readable' in table 'vw_CustomLabelDat" &
                            "a' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.Product_GS1_No_Barcode_ReadableColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Property SupplierHpin() As String
            Get
                Try
                    Return CType(Me(Me.tablevw_CustomLabelData.SupplierHpinColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierHpin' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.SupplierHpinColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Property SeedBatchCode() As String
            Get
                Try
                    Return CType(Me(Me.tablevw_CustomLabelData.SeedBatchCodeColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SeedBatchCode' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.SeedBatchCodeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Property SubVarietyCode() As String
            Get
                Try
                    Return CType(Me(Me.tablevw_CustomLabelData.SubVarietyCodeColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SubVarietyCode' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.SubVarietyCodeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Property PlantingTableCode() As String
            Get
                Try
                    Return CType(Me(Me.tablevw_CustomLabelData.PlantingTableCodeColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PlantingTableCode' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.PlantingTableCodeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Property GerminationDate() As String
            Get
                Try
                    Return CType(Me(Me.tablevw_CustomLabelData.GerminationDateColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GerminationDate' in table 'vw_CustomLabelData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomLabelData.GerminationDateColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsCustomerBarcodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.CustomerBarcodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetCustomerBarcodeNull()
            Me(Me.tablevw_CustomLabelData.CustomerBarcodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsVendorNumberNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.VendorNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetVendorNumberNull()
            Me(Me.tablevw_CustomLabelData.VendorNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsGrowingRegionCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.GrowingRegionCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetGrowingRegionCodeNull()
            Me(Me.tablevw_CustomLabelData.GrowingRegionCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsGrowingRegionDescriptionNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.GrowingRegionDescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetGrowingRegionDescriptionNull()
            Me(Me.tablevw_CustomLabelData.GrowingRegionDescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsLabelAddressTextNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.LabelAddressTextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetLabelAddressTextNull()
            Me(Me.tablevw_CustomLabelData.LabelAddressTextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsCustomerProductDescriptionNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.CustomerProductDescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetCustomerProductDescriptionNull()
            Me(Me.tablevw_CustomLabelData.CustomerProductDescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSupplierModuleCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.SupplierModuleCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSupplierModuleCodeNull()
            Me(Me.tablevw_CustomLabelData.SupplierModuleCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSupplierModuleDescriptionNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.SupplierModuleDescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSupplierModuleDescriptionNull()
            Me(Me.tablevw_CustomLabelData.SupplierModuleDescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsProductOfTextNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.ProductOfTextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetProductOfTextNull()
            Me(Me.tablevw_CustomLabelData.ProductOfTextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsCustomerProductNumberNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.CustomerProductNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetCustomerProductNumberNull()
            Me(Me.tablevw_CustomLabelData.CustomerProductNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSupplierModuleAddressNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.SupplierModuleAddressColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSupplierModuleAddressNull()
            Me(Me.tablevw_CustomLabelData.SupplierModuleAddressColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsGrowerNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.GrowerColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetGrowerNull()
            Me(Me.tablevw_CustomLabelData.GrowerColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPackAliasNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.PackAliasColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPackAliasNull()
            Me(Me.tablevw_CustomLabelData.PackAliasColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsGrowerDetailNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.GrowerDetailColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetGrowerDetailNull()
            Me(Me.tablevw_CustomLabelData.GrowerDetailColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPropertyNumberNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.PropertyNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPropertyNumberNull()
            Me(Me.tablevw_CustomLabelData.PropertyNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsNzGapNumberNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.NzGapNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetNzGapNumberNull()
            Me(Me.tablevw_CustomLabelData.NzGapNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsNzGapExpiryDateNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.NzGapExpiryDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetNzGapExpiryDateNull()
            Me(Me.tablevw_CustomLabelData.NzGapExpiryDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsInwardsReceiptNumberNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.InwardsReceiptNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetInwardsReceiptNumberNull()
            Me(Me.tablevw_CustomLabelData.InwardsReceiptNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchPONumberNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchPONumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchPONumberNull()
            Me(Me.tablevw_CustomLabelData.DespatchPONumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchOrderNumberNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchOrderNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchOrderNumberNull()
            Me(Me.tablevw_CustomLabelData.DespatchOrderNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchFacilityCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchFacilityCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchFacilityCodeNull()
            Me(Me.tablevw_CustomLabelData.DespatchFacilityCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchFacilityDescriptionNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchFacilityDescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchFacilityDescriptionNull()
            Me(Me.tablevw_CustomLabelData.DespatchFacilityDescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchLabelAddressTextNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchLabelAddressTextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchLabelAddressTextNull()
            Me(Me.tablevw_CustomLabelData.DespatchLabelAddressTextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchOrderDateNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchOrderDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchOrderDateNull()
            Me(Me.tablevw_CustomLabelData.DespatchOrderDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchMarketerCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchMarketerCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchMarketerCodeNull()
            Me(Me.tablevw_CustomLabelData.DespatchMarketerCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchMarketerDescriptionNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchMarketerDescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchMarketerDescriptionNull()
            Me(Me.tablevw_CustomLabelData.DespatchMarketerDescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchMarketerAddressNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchMarketerAddressColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchMarketerAddressNull()
            Me(Me.tablevw_CustomLabelData.DespatchMarketerAddressColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchVendorNumberNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.DespatchVendorNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchVendorNumberNull()
            Me(Me.tablevw_CustomLabelData.DespatchVendorNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsJulianPackDateNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.JulianPackDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetJulianPackDateNull()
            Me(Me.tablevw_CustomLabelData.JulianPackDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSupplierCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.SupplierCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSupplierCodeNull()
            Me(Me.tablevw_CustomLabelData.SupplierCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSupplierDescriptionNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.SupplierDescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSupplierDescriptionNull()
            Me(Me.tablevw_CustomLabelData.SupplierDescriptionColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Function IsProduct_GS1_No_BarcodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.Product_GS1_No_BarcodeColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Sub SetProduct_GS1_No_BarcodeNull()
            Me(Me.tablevw_CustomLabelData.Product_GS1_No_BarcodeColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Function IsProduct_GS1_No_Barcode_ReadableNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.Product_GS1_No_Barcode_ReadableColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Sub SetProduct_GS1_No_Barcode_ReadableNull()
            Me(Me.tablevw_CustomLabelData.Product_GS1_No_Barcode_ReadableColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Function IsSupplierHpinNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.SupplierHpinColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Sub SetSupplierHpinNull()
            Me(Me.tablevw_CustomLabelData.SupplierHpinColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Function IsSeedBatchCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.SeedBatchCodeColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Sub SetSeedBatchCodeNull()
            Me(Me.tablevw_CustomLabelData.SeedBatchCodeColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Function IsSubVarietyCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.SubVarietyCodeColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Sub SetSubVarietyCodeNull()
            Me(Me.tablevw_CustomLabelData.SubVarietyCodeColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Function IsPlantingTableCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.PlantingTableCodeColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Sub SetPlantingTableCodeNull()
            Me(Me.tablevw_CustomLabelData.PlantingTableCodeColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Function IsGerminationDateNull() As Boolean
            Return Me.IsNull(Me.tablevw_CustomLabelData.GerminationDateColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>
        Public Sub SetGerminationDateNull()
            Me(Me.tablevw_CustomLabelData.GerminationDateColumn) = Global.System.Convert.DBNull
        End Sub

    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class vw_CustomLabelDataRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As vw_CustomLabelDataRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As vw_CustomLabelDataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Row() As vw_CustomLabelDataRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
