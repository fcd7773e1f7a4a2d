Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("ProductPackagingChargesScheduleDataSource"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class ProductPackagingChargesScheduleDataSource
    Inherits Global.System.Data.DataSet
    
    Private tablevw_ProductPackagingChargesSchedule As vw_ProductPackagingChargesScheduleDataTable
    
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
            If (Not (ds.Tables("vw_ProductPackagingChargesSchedule")) Is Nothing) Then
                MyBase.Tables.Add(New vw_ProductPackagingChargesScheduleDataTable(ds.Tables("vw_ProductPackagingChargesSchedule")))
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
    Public ReadOnly Property vw_ProductPackagingChargesSchedule() As vw_ProductPackagingChargesScheduleDataTable
        Get
            Return Me.tablevw_ProductPackagingChargesSchedule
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
        Dim cln As ProductPackagingChargesScheduleDataSource = CType(MyBase.Clone,ProductPackagingChargesScheduleDataSource)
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
            If (Not (ds.Tables("vw_ProductPackagingChargesSchedule")) Is Nothing) Then
                MyBase.Tables.Add(New vw_ProductPackagingChargesScheduleDataTable(ds.Tables("vw_ProductPackagingChargesSchedule")))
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
        Me.tablevw_ProductPackagingChargesSchedule = CType(MyBase.Tables("vw_ProductPackagingChargesSchedule"),vw_ProductPackagingChargesScheduleDataTable)
        If (initTable = true) Then
            If (Not (Me.tablevw_ProductPackagingChargesSchedule) Is Nothing) Then
                Me.tablevw_ProductPackagingChargesSchedule.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "ProductPackagingChargesScheduleDataSource"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ProductPackagingChargesScheduleDataSource.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablevw_ProductPackagingChargesSchedule = New vw_ProductPackagingChargesScheduleDataTable()
        MyBase.Tables.Add(Me.tablevw_ProductPackagingChargesSchedule)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializevw_ProductPackagingChargesSchedule() As Boolean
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
        Dim ds As ProductPackagingChargesScheduleDataSource = New ProductPackagingChargesScheduleDataSource()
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
    Public Delegate Sub vw_ProductPackagingChargesScheduleRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_ProductPackagingChargesScheduleRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class vw_ProductPackagingChargesScheduleDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_ProductPackagingChargesScheduleRow)
        
        Private columnProductId As Global.System.Data.DataColumn
        
        Private columnProductCode As Global.System.Data.DataColumn
        
        Private columnProductDescription As Global.System.Data.DataColumn
        
        Private columnVarietyId As Global.System.Data.DataColumn
        
        Private columnVarietyCode As Global.System.Data.DataColumn
        
        Private columnVarietyDescription As Global.System.Data.DataColumn
        
        Private columnGradeId As Global.System.Data.DataColumn
        
        Private columnGradeCode As Global.System.Data.DataColumn
        
        Private columnGradeDescription As Global.System.Data.DataColumn
        
        Private columnProduceId As Global.System.Data.DataColumn
        
        Private columnProduceCode As Global.System.Data.DataColumn
        
        Private columnProduceDescription As Global.System.Data.DataColumn
        
        Private columnHandlingUnitId As Global.System.Data.DataColumn
        
        Private columnHandlingUnitCode As Global.System.Data.DataColumn
        
        Private columnHandlingUnitDescription As Global.System.Data.DataColumn
        
        Private columnPackTypeId As Global.System.Data.DataColumn
        
        Private columnPackTypeCode As Global.System.Data.DataColumn
        
        Private columnPackTypeDescription As Global.System.Data.DataColumn
        
        Private columnProductSizeId As Global.System.Data.DataColumn
        
        Private columnProductSizeCode As Global.System.Data.DataColumn
        
        Private columnProductSizeDescription As Global.System.Data.DataColumn
        
        Private columnProductGroupID As Global.System.Data.DataColumn
        
        Private columnProductGroupCode As Global.System.Data.DataColumn
        
        Private columnProductGroupDescription As Global.System.Data.DataColumn
        
        Private columnOrderVarietyId As Global.System.Data.DataColumn
        
        Private columnOrderVarietyCode As Global.System.Data.DataColumn
        
        Private columnOrderVarietyDescription As Global.System.Data.DataColumn
        
        Private columnPickingMethodId As Global.System.Data.DataColumn
        
        Private columnPickingMethodCode As Global.System.Data.DataColumn
        
        Private columnPickingMethodDescription As Global.System.Data.DataColumn
        
        Private columnBrandID As Global.System.Data.DataColumn
        
        Private columnBrandCode As Global.System.Data.DataColumn
        
        Private columnBrandDescription As Global.System.Data.DataColumn
        
        Private columnOrderSizeID As Global.System.Data.DataColumn
        
        Private columnOrderSizeCode As Global.System.Data.DataColumn
        
        Private columnOrderSizeDescription As Global.System.Data.DataColumn
        
        Private columnProductToPalletTypeId As Global.System.Data.DataColumn
        
        Private columnPalletTypeID As Global.System.Data.DataColumn
        
        Private columnPalletTypeCode As Global.System.Data.DataColumn
        
        Private columnPalletTypeDescription As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialSetId As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialSetCode As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialSetDescription As Global.System.Data.DataColumn
        
        Private columnInwardsProduct As Global.System.Data.DataColumn
        
        Private columnCreatedDateTime As Global.System.Data.DataColumn
        
        Private columnUnitsPerPallet As Global.System.Data.DataColumn
        
        Private columnWeight As Global.System.Data.DataColumn
        
        Private columnHandlingUnitRate As Global.System.Data.DataColumn
        
        Private columnPalletRate As Global.System.Data.DataColumn
        
        Private columnSetRate As Global.System.Data.DataColumn
        
        Private columnTotalKgRate As Global.System.Data.DataColumn
        
        Private columnTotalUnitRate As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "vw_ProductPackagingChargesSchedule"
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
        Public ReadOnly Property ProductIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductId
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
        Public ReadOnly Property VarietyIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVarietyId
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
        Public ReadOnly Property GradeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGradeId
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
        Public ReadOnly Property ProduceIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProduceId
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
        Public ReadOnly Property ProduceDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProduceDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property HandlingUnitIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHandlingUnitId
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
        Public ReadOnly Property PackTypeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackTypeId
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
        Public ReadOnly Property PackTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackTypeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductSizeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductSizeId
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
        Public ReadOnly Property ProductGroupIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductGroupID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductGroupCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductGroupCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductGroupDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductGroupDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property OrderVarietyIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderVarietyId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property OrderVarietyCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderVarietyCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property OrderVarietyDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderVarietyDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PickingMethodIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPickingMethodId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PickingMethodCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPickingMethodCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PickingMethodDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPickingMethodDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BrandIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBrandID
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
        Public ReadOnly Property OrderSizeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderSizeID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property OrderSizeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderSizeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property OrderSizeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderSizeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductToPalletTypeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductToPalletTypeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PalletTypeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletTypeID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PalletTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletTypeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PalletTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletTypeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackagingMaterialSetIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackagingMaterialSetId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackagingMaterialSetCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackagingMaterialSetCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackagingMaterialSetDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackagingMaterialSetDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property InwardsProductColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInwardsProduct
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CreatedDateTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCreatedDateTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property UnitsPerPalletColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUnitsPerPallet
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
        Public ReadOnly Property HandlingUnitRateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHandlingUnitRate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PalletRateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletRate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SetRateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSetRate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TotalKgRateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalKgRate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TotalUnitRateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalUnitRate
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As vw_ProductPackagingChargesScheduleRow
            Get
                Return CType(Me.Rows(index),vw_ProductPackagingChargesScheduleRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_ProductPackagingChargesScheduleRowChanging As vw_ProductPackagingChargesScheduleRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_ProductPackagingChargesScheduleRowChanged As vw_ProductPackagingChargesScheduleRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_ProductPackagingChargesScheduleRowDeleting As vw_ProductPackagingChargesScheduleRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_ProductPackagingChargesScheduleRowDeleted As vw_ProductPackagingChargesScheduleRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub Addvw_ProductPackagingChargesScheduleRow(ByVal row As vw_ProductPackagingChargesScheduleRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function Addvw_ProductPackagingChargesScheduleRow( _
                    ByVal ProductId As Integer,  _
                    ByVal ProductCode As String,  _
                    ByVal ProductDescription As String,  _
                    ByVal VarietyId As Integer,  _
                    ByVal VarietyCode As String,  _
                    ByVal VarietyDescription As String,  _
                    ByVal GradeId As Integer,  _
                    ByVal GradeCode As String,  _
                    ByVal GradeDescription As String,  _
                    ByVal ProduceId As Integer,  _
                    ByVal ProduceCode As String,  _
                    ByVal ProduceDescription As String,  _
                    ByVal HandlingUnitId As Integer,  _
                    ByVal HandlingUnitCode As String,  _
                    ByVal HandlingUnitDescription As String,  _
                    ByVal PackTypeId As Integer,  _
                    ByVal PackTypeCode As String,  _
                    ByVal PackTypeDescription As String,  _
                    ByVal ProductSizeId As Integer,  _
                    ByVal ProductSizeCode As String,  _
                    ByVal ProductSizeDescription As String,  _
                    ByVal ProductGroupID As Integer,  _
                    ByVal ProductGroupCode As String,  _
                    ByVal ProductGroupDescription As String,  _
                    ByVal OrderVarietyId As Integer,  _
                    ByVal OrderVarietyCode As String,  _
                    ByVal OrderVarietyDescription As String,  _
                    ByVal PickingMethodId As Integer,  _
                    ByVal PickingMethodCode As String,  _
                    ByVal PickingMethodDescription As String,  _
                    ByVal BrandID As Integer,  _
                    ByVal BrandCode As String,  _
                    ByVal BrandDescription As String,  _
                    ByVal OrderSizeID As Integer,  _
                    ByVal OrderSizeCode As String,  _
                    ByVal OrderSizeDescription As String,  _
                    ByVal ProductToPalletTypeId As Integer,  _
                    ByVal PalletTypeID As Integer,  _
                    ByVal PalletTypeCode As String,  _
                    ByVal PalletTypeDescription As String,  _
                    ByVal PackagingMaterialSetId As Integer,  _
                    ByVal PackagingMaterialSetCode As String,  _
                    ByVal PackagingMaterialSetDescription As String,  _
                    ByVal InwardsProduct As Boolean,  _
                    ByVal CreatedDateTime As Date,  _
                    ByVal UnitsPerPallet As Decimal,  _
                    ByVal Weight As Decimal,  _
                    ByVal HandlingUnitRate As Decimal,  _
                    ByVal PalletRate As Decimal,  _
                    ByVal SetRate As Decimal,  _
                    ByVal TotalKgRate As Decimal,  _
                    ByVal TotalUnitRate As Decimal) As vw_ProductPackagingChargesScheduleRow
            Dim rowvw_ProductPackagingChargesScheduleRow As vw_ProductPackagingChargesScheduleRow = CType(Me.NewRow,vw_ProductPackagingChargesScheduleRow)
            Dim columnValuesArray() As Object = New Object() {ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, ProduceId, ProduceCode, ProduceDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, PackTypeId, PackTypeCode, PackTypeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, ProductGroupID, ProductGroupCode, ProductGroupDescription, OrderVarietyId, OrderVarietyCode, OrderVarietyDescription, PickingMethodId, PickingMethodCode, PickingMethodDescription, BrandID, BrandCode, BrandDescription, OrderSizeID, OrderSizeCode, OrderSizeDescription, ProductToPalletTypeId, PalletTypeID, PalletTypeCode, PalletTypeDescription, PackagingMaterialSetId, PackagingMaterialSetCode, PackagingMaterialSetDescription, InwardsProduct, CreatedDateTime, UnitsPerPallet, Weight, HandlingUnitRate, PalletRate, SetRate, TotalKgRate, TotalUnitRate}
            rowvw_ProductPackagingChargesScheduleRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowvw_ProductPackagingChargesScheduleRow)
            Return rowvw_ProductPackagingChargesScheduleRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_ProductPackagingChargesScheduleDataTable = CType(MyBase.Clone,vw_ProductPackagingChargesScheduleDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_ProductPackagingChargesScheduleDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnProductId = MyBase.Columns("ProductId")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnProductDescription = MyBase.Columns("ProductDescription")
            Me.columnVarietyId = MyBase.Columns("VarietyId")
            Me.columnVarietyCode = MyBase.Columns("VarietyCode")
            Me.columnVarietyDescription = MyBase.Columns("VarietyDescription")
            Me.columnGradeId = MyBase.Columns("GradeId")
            Me.columnGradeCode = MyBase.Columns("GradeCode")
            Me.columnGradeDescription = MyBase.Columns("GradeDescription")
            Me.columnProduceId = MyBase.Columns("ProduceId")
            Me.columnProduceCode = MyBase.Columns("ProduceCode")
            Me.columnProduceDescription = MyBase.Columns("ProduceDescription")
            Me.columnHandlingUnitId = MyBase.Columns("HandlingUnitId")
            Me.columnHandlingUnitCode = MyBase.Columns("HandlingUnitCode")
            Me.columnHandlingUnitDescription = MyBase.Columns("HandlingUnitDescription")
            Me.columnPackTypeId = MyBase.Columns("PackTypeId")
            Me.columnPackTypeCode = MyBase.Columns("PackTypeCode")
            Me.columnPackTypeDescription = MyBase.Columns("PackTypeDescription")
            Me.columnProductSizeId = MyBase.Columns("ProductSizeId")
            Me.columnProductSizeCode = MyBase.Columns("ProductSizeCode")
            Me.columnProductSizeDescription = MyBase.Columns("ProductSizeDescription")
            Me.columnProductGroupID = MyBase.Columns("ProductGroupID")
            Me.columnProductGroupCode = MyBase.Columns("ProductGroupCode")
            Me.columnProductGroupDescription = MyBase.Columns("ProductGroupDescription")
            Me.columnOrderVarietyId = MyBase.Columns("OrderVarietyId")
            Me.columnOrderVarietyCode = MyBase.Columns("OrderVarietyCode")
            Me.columnOrderVarietyDescription = MyBase.Columns("OrderVarietyDescription")
            Me.columnPickingMethodId = MyBase.Columns("PickingMethodId")
            Me.columnPickingMethodCode = MyBase.Columns("PickingMethodCode")
            Me.columnPickingMethodDescription = MyBase.Columns("PickingMethodDescription")
            Me.columnBrandID = MyBase.Columns("BrandID")
            Me.columnBrandCode = MyBase.Columns("BrandCode")
            Me.columnBrandDescription = MyBase.Columns("BrandDescription")
            Me.columnOrderSizeID = MyBase.Columns("OrderSizeID")
            Me.columnOrderSizeCode = MyBase.Columns("OrderSizeCode")
            Me.columnOrderSizeDescription = MyBase.Columns("OrderSizeDescription")
            Me.columnProductToPalletTypeId = MyBase.Columns("ProductToPalletTypeId")
            Me.columnPalletTypeID = MyBase.Columns("PalletTypeID")
            Me.columnPalletTypeCode = MyBase.Columns("PalletTypeCode")
            Me.columnPalletTypeDescription = MyBase.Columns("PalletTypeDescription")
            Me.columnPackagingMaterialSetId = MyBase.Columns("PackagingMaterialSetId")
            Me.columnPackagingMaterialSetCode = MyBase.Columns("PackagingMaterialSetCode")
            Me.columnPackagingMaterialSetDescription = MyBase.Columns("PackagingMaterialSetDescription")
            Me.columnInwardsProduct = MyBase.Columns("InwardsProduct")
            Me.columnCreatedDateTime = MyBase.Columns("CreatedDateTime")
            Me.columnUnitsPerPallet = MyBase.Columns("UnitsPerPallet")
            Me.columnWeight = MyBase.Columns("Weight")
            Me.columnHandlingUnitRate = MyBase.Columns("HandlingUnitRate")
            Me.columnPalletRate = MyBase.Columns("PalletRate")
            Me.columnSetRate = MyBase.Columns("SetRate")
            Me.columnTotalKgRate = MyBase.Columns("TotalKgRate")
            Me.columnTotalUnitRate = MyBase.Columns("TotalUnitRate")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnProductId = New Global.System.Data.DataColumn("ProductId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductId)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnProductDescription = New Global.System.Data.DataColumn("ProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductDescription)
            Me.columnVarietyId = New Global.System.Data.DataColumn("VarietyId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyId)
            Me.columnVarietyCode = New Global.System.Data.DataColumn("VarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyCode)
            Me.columnVarietyDescription = New Global.System.Data.DataColumn("VarietyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyDescription)
            Me.columnGradeId = New Global.System.Data.DataColumn("GradeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeId)
            Me.columnGradeCode = New Global.System.Data.DataColumn("GradeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeCode)
            Me.columnGradeDescription = New Global.System.Data.DataColumn("GradeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeDescription)
            Me.columnProduceId = New Global.System.Data.DataColumn("ProduceId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceId)
            Me.columnProduceCode = New Global.System.Data.DataColumn("ProduceCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceCode)
            Me.columnProduceDescription = New Global.System.Data.DataColumn("ProduceDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceDescription)
            Me.columnHandlingUnitId = New Global.System.Data.DataColumn("HandlingUnitId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitId)
            Me.columnHandlingUnitCode = New Global.System.Data.DataColumn("HandlingUnitCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitCode)
            Me.columnHandlingUnitDescription = New Global.System.Data.DataColumn("HandlingUnitDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitDescription)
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
            Me.columnProductGroupID = New Global.System.Data.DataColumn("ProductGroupID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductGroupID)
            Me.columnProductGroupCode = New Global.System.Data.DataColumn("ProductGroupCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductGroupCode)
            Me.columnProductGroupDescription = New Global.System.Data.DataColumn("ProductGroupDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductGroupDescription)
            Me.columnOrderVarietyId = New Global.System.Data.DataColumn("OrderVarietyId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderVarietyId)
            Me.columnOrderVarietyCode = New Global.System.Data.DataColumn("OrderVarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderVarietyCode)
            Me.columnOrderVarietyDescription = New Global.System.Data.DataColumn("OrderVarietyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderVarietyDescription)
            Me.columnPickingMethodId = New Global.System.Data.DataColumn("PickingMethodId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPickingMethodId)
            Me.columnPickingMethodCode = New Global.System.Data.DataColumn("PickingMethodCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPickingMethodCode)
            Me.columnPickingMethodDescription = New Global.System.Data.DataColumn("PickingMethodDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPickingMethodDescription)
            Me.columnBrandID = New Global.System.Data.DataColumn("BrandID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandID)
            Me.columnBrandCode = New Global.System.Data.DataColumn("BrandCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandCode)
            Me.columnBrandDescription = New Global.System.Data.DataColumn("BrandDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandDescription)
            Me.columnOrderSizeID = New Global.System.Data.DataColumn("OrderSizeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderSizeID)
            Me.columnOrderSizeCode = New Global.System.Data.DataColumn("OrderSizeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderSizeCode)
            Me.columnOrderSizeDescription = New Global.System.Data.DataColumn("OrderSizeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderSizeDescription)
            Me.columnProductToPalletTypeId = New Global.System.Data.DataColumn("ProductToPalletTypeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductToPalletTypeId)
            Me.columnPalletTypeID = New Global.System.Data.DataColumn("PalletTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeID)
            Me.columnPalletTypeCode = New Global.System.Data.DataColumn("PalletTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeCode)
            Me.columnPalletTypeDescription = New Global.System.Data.DataColumn("PalletTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeDescription)
            Me.columnPackagingMaterialSetId = New Global.System.Data.DataColumn("PackagingMaterialSetId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialSetId)
            Me.columnPackagingMaterialSetCode = New Global.System.Data.DataColumn("PackagingMaterialSetCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialSetCode)
            Me.columnPackagingMaterialSetDescription = New Global.System.Data.DataColumn("PackagingMaterialSetDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialSetDescription)
            Me.columnInwardsProduct = New Global.System.Data.DataColumn("InwardsProduct", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInwardsProduct)
            Me.columnCreatedDateTime = New Global.System.Data.DataColumn("CreatedDateTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCreatedDateTime)
            Me.columnUnitsPerPallet = New Global.System.Data.DataColumn("UnitsPerPallet", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUnitsPerPallet)
            Me.columnWeight = New Global.System.Data.DataColumn("Weight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeight)
            Me.columnHandlingUnitRate = New Global.System.Data.DataColumn("HandlingUnitRate", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHandlingUnitRate)
            Me.columnPalletRate = New Global.System.Data.DataColumn("PalletRate", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletRate)
            Me.columnSetRate = New Global.System.Data.DataColumn("SetRate", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSetRate)
            Me.columnTotalKgRate = New Global.System.Data.DataColumn("TotalKgRate", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalKgRate)
            Me.columnTotalUnitRate = New Global.System.Data.DataColumn("TotalUnitRate", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalUnitRate)
            Me.columnProductId.AllowDBNull = false
            Me.columnProductCode.AllowDBNull = false
            Me.columnProductCode.MaxLength = 50
            Me.columnProductDescription.AllowDBNull = false
            Me.columnProductDescription.MaxLength = 50
            Me.columnVarietyId.AllowDBNull = false
            Me.columnVarietyCode.AllowDBNull = false
            Me.columnVarietyCode.MaxLength = 10
            Me.columnVarietyDescription.AllowDBNull = false
            Me.columnVarietyDescription.MaxLength = 50
            Me.columnGradeId.AllowDBNull = false
            Me.columnGradeCode.AllowDBNull = false
            Me.columnGradeCode.MaxLength = 10
            Me.columnGradeDescription.AllowDBNull = false
            Me.columnGradeDescription.MaxLength = 50
            Me.columnProduceId.AllowDBNull = false
            Me.columnProduceCode.AllowDBNull = false
            Me.columnProduceCode.MaxLength = 10
            Me.columnProduceDescription.AllowDBNull = false
            Me.columnProduceDescription.MaxLength = 50
            Me.columnHandlingUnitId.AllowDBNull = false
            Me.columnHandlingUnitCode.AllowDBNull = false
            Me.columnHandlingUnitCode.MaxLength = 10
            Me.columnHandlingUnitDescription.AllowDBNull = false
            Me.columnHandlingUnitDescription.MaxLength = 50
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
            Me.columnProductGroupID.AllowDBNull = false
            Me.columnProductGroupCode.AllowDBNull = false
            Me.columnProductGroupCode.MaxLength = 10
            Me.columnProductGroupDescription.AllowDBNull = false
            Me.columnProductGroupDescription.MaxLength = 50
            Me.columnOrderVarietyId.AllowDBNull = false
            Me.columnOrderVarietyCode.AllowDBNull = false
            Me.columnOrderVarietyCode.MaxLength = 10
            Me.columnOrderVarietyDescription.AllowDBNull = false
            Me.columnOrderVarietyDescription.MaxLength = 50
            Me.columnPickingMethodId.AllowDBNull = false
            Me.columnPickingMethodCode.AllowDBNull = false
            Me.columnPickingMethodCode.MaxLength = 15
            Me.columnPickingMethodDescription.AllowDBNull = false
            Me.columnPickingMethodDescription.MaxLength = 50
            Me.columnBrandID.AllowDBNull = false
            Me.columnBrandCode.AllowDBNull = false
            Me.columnBrandCode.MaxLength = 10
            Me.columnBrandDescription.AllowDBNull = false
            Me.columnBrandDescription.MaxLength = 50
            Me.columnOrderSizeID.AllowDBNull = false
            Me.columnOrderSizeCode.AllowDBNull = false
            Me.columnOrderSizeCode.MaxLength = 10
            Me.columnOrderSizeDescription.AllowDBNull = false
            Me.columnOrderSizeDescription.MaxLength = 50
            Me.columnPalletTypeCode.MaxLength = 10
            Me.columnPalletTypeDescription.MaxLength = 50
            Me.columnPackagingMaterialSetCode.MaxLength = 15
            Me.columnPackagingMaterialSetDescription.MaxLength = 50
            Me.columnInwardsProduct.AllowDBNull = false
            Me.columnCreatedDateTime.AllowDBNull = false
            Me.columnWeight.AllowDBNull = false
            Me.columnHandlingUnitRate.AllowDBNull = false
            Me.columnSetRate.ReadOnly = true
            Me.columnTotalKgRate.ReadOnly = true
            Me.columnTotalUnitRate.ReadOnly = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function Newvw_ProductPackagingChargesScheduleRow() As vw_ProductPackagingChargesScheduleRow
            Return CType(Me.NewRow,vw_ProductPackagingChargesScheduleRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New vw_ProductPackagingChargesScheduleRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(vw_ProductPackagingChargesScheduleRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.vw_ProductPackagingChargesScheduleRowChangedEvent) Is Nothing) Then
                RaiseEvent vw_ProductPackagingChargesScheduleRowChanged(Me, New vw_ProductPackagingChargesScheduleRowChangeEvent(CType(e.Row,vw_ProductPackagingChargesScheduleRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.vw_ProductPackagingChargesScheduleRowChangingEvent) Is Nothing) Then
                RaiseEvent vw_ProductPackagingChargesScheduleRowChanging(Me, New vw_ProductPackagingChargesScheduleRowChangeEvent(CType(e.Row,vw_ProductPackagingChargesScheduleRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.vw_ProductPackagingChargesScheduleRowDeletedEvent) Is Nothing) Then
                RaiseEvent vw_ProductPackagingChargesScheduleRowDeleted(Me, New vw_ProductPackagingChargesScheduleRowChangeEvent(CType(e.Row,vw_ProductPackagingChargesScheduleRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.vw_ProductPackagingChargesScheduleRowDeletingEvent) Is Nothing) Then
                RaiseEvent vw_ProductPackagingChargesScheduleRowDeleting(Me, New vw_ProductPackagingChargesScheduleRowChangeEvent(CType(e.Row,vw_ProductPackagingChargesScheduleRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub Removevw_ProductPackagingChargesScheduleRow(ByVal row As vw_ProductPackagingChargesScheduleRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As ProductPackagingChargesScheduleDataSource = New ProductPackagingChargesScheduleDataSource()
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
            attribute2.FixedValue = "vw_ProductPackagingChargesScheduleDataTable"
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
    Public Class vw_ProductPackagingChargesScheduleRow
        Inherits Global.System.Data.DataRow
        
        Private tablevw_ProductPackagingChargesSchedule As vw_ProductPackagingChargesScheduleDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablevw_ProductPackagingChargesSchedule = CType(Me.Table,vw_ProductPackagingChargesScheduleDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductId() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyId() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.VarietyIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.VarietyIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.VarietyCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.VarietyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.VarietyDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.VarietyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeId() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.GradeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.GradeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.GradeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.GradeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.GradeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.GradeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceId() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProduceIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProduceIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProduceCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProduceCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProduceDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProduceDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitId() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.HandlingUnitIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.HandlingUnitIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.HandlingUnitCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.HandlingUnitCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.HandlingUnitDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.HandlingUnitDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackTypeId() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PackTypeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PackTypeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackTypeCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PackTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PackTypeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackTypeDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PackTypeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PackTypeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductSizeId() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductSizeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductSizeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductSizeCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductSizeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductSizeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductSizeDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductSizeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductSizeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductGroupID() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductGroupIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductGroupIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductGroupCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductGroupCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductGroupCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductGroupDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductGroupDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductGroupDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderVarietyId() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.OrderVarietyIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.OrderVarietyIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderVarietyCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.OrderVarietyCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.OrderVarietyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderVarietyDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.OrderVarietyDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.OrderVarietyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PickingMethodId() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PickingMethodIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PickingMethodIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PickingMethodCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PickingMethodCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PickingMethodCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PickingMethodDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PickingMethodDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PickingMethodDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BrandID() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.BrandIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.BrandIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BrandCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.BrandCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.BrandCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BrandDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.BrandDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.BrandDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderSizeID() As Integer
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.OrderSizeIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.OrderSizeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderSizeCode() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.OrderSizeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.OrderSizeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderSizeDescription() As String
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.OrderSizeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.OrderSizeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductToPalletTypeId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.ProductToPalletTypeIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProductToPalletTypeId' in table 'vw_ProductPackagingChargesSche"& _ 
                            "dule' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.ProductToPalletTypeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletTypeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PalletTypeID' in table 'vw_ProductPackagingChargesSchedule' is D"& _ 
                            "BNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletTypeCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PalletTypeCode' in table 'vw_ProductPackagingChargesSchedule' i"& _ 
                            "s DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletTypeDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PalletTypeDescription' in table 'vw_ProductPackagingChargesSch"& _ 
                            "edule' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialSetId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackagingMaterialSetId' in table 'vw_ProductPackagingChargesSc"& _ 
                            "hedule' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialSetCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackagingMaterialSetCode' in table 'vw_ProductPackagingCharges"& _ 
                            "Schedule' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialSetDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackagingMaterialSetDescription' in table 'vw_ProductPackaging"& _ 
                            "ChargesSchedule' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property InwardsProduct() As Boolean
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.InwardsProductColumn),Boolean)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.InwardsProductColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CreatedDateTime() As Date
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.CreatedDateTimeColumn),Date)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.CreatedDateTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property UnitsPerPallet() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.UnitsPerPalletColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'UnitsPerPallet' in table 'vw_ProductPackagingChargesSchedule' is"& _ 
                            " DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.UnitsPerPalletColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Weight() As Decimal
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.WeightColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.WeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitRate() As Decimal
            Get
                Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.HandlingUnitRateColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.HandlingUnitRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.PalletRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PalletRate' in table 'vw_ProductPackagingChargesSchedule' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.PalletRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SetRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.SetRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SetRate' in table 'vw_ProductPackagingChargesSchedule' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.SetRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TotalKgRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.TotalKgRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalKgRate' in table 'vw_ProductPackagingChargesSchedule' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.TotalKgRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TotalUnitRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_ProductPackagingChargesSchedule.TotalUnitRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalUnitRate' in table 'vw_ProductPackagingChargesSchedule' i"& _ 
                            "s DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_ProductPackagingChargesSchedule.TotalUnitRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsProductToPalletTypeIdNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.ProductToPalletTypeIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetProductToPalletTypeIdNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.ProductToPalletTypeIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPalletTypeIDNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPalletTypeIDNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPalletTypeCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPalletTypeCodeNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPalletTypeDescriptionNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeDescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPalletTypeDescriptionNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.PalletTypeDescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPackagingMaterialSetIdNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPackagingMaterialSetIdNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPackagingMaterialSetCodeNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPackagingMaterialSetCodeNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPackagingMaterialSetDescriptionNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetDescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPackagingMaterialSetDescriptionNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.PackagingMaterialSetDescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsUnitsPerPalletNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.UnitsPerPalletColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetUnitsPerPalletNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.UnitsPerPalletColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPalletRateNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.PalletRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPalletRateNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.PalletRateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSetRateNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.SetRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSetRateNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.SetRateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsTotalKgRateNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.TotalKgRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetTotalKgRateNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.TotalKgRateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsTotalUnitRateNull() As Boolean
            Return Me.IsNull(Me.tablevw_ProductPackagingChargesSchedule.TotalUnitRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetTotalUnitRateNull()
            Me(Me.tablevw_ProductPackagingChargesSchedule.TotalUnitRateColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class vw_ProductPackagingChargesScheduleRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As vw_ProductPackagingChargesScheduleRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As vw_ProductPackagingChargesScheduleRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Row() As vw_ProductPackagingChargesScheduleRow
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
