'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("PackrunChargesReportDataSource"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class PackrunChargesReportDataSource
    Inherits Global.System.Data.DataSet
    
    Private tablevw_PackrunChargesPivotReport As vw_PackrunChargesPivotReportDataTable
    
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
            If (Not (ds.Tables("vw_PackrunChargesPivotReport")) Is Nothing) Then
                MyBase.Tables.Add(New vw_PackrunChargesPivotReportDataTable(ds.Tables("vw_PackrunChargesPivotReport")))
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
    Public ReadOnly Property vw_PackrunChargesPivotReport() As vw_PackrunChargesPivotReportDataTable
        Get
            Return Me.tablevw_PackrunChargesPivotReport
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
        Dim cln As PackrunChargesReportDataSource = CType(MyBase.Clone,PackrunChargesReportDataSource)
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
            If (Not (ds.Tables("vw_PackrunChargesPivotReport")) Is Nothing) Then
                MyBase.Tables.Add(New vw_PackrunChargesPivotReportDataTable(ds.Tables("vw_PackrunChargesPivotReport")))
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
        Me.tablevw_PackrunChargesPivotReport = CType(MyBase.Tables("vw_PackrunChargesPivotReport"),vw_PackrunChargesPivotReportDataTable)
        If (initTable = true) Then
            If (Not (Me.tablevw_PackrunChargesPivotReport) Is Nothing) Then
                Me.tablevw_PackrunChargesPivotReport.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "PackrunChargesReportDataSource"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/PackrunChargesReportDataSource.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablevw_PackrunChargesPivotReport = New vw_PackrunChargesPivotReportDataTable()
        MyBase.Tables.Add(Me.tablevw_PackrunChargesPivotReport)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializevw_PackrunChargesPivotReport() As Boolean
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
        Dim ds As PackrunChargesReportDataSource = New PackrunChargesReportDataSource()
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
    Public Delegate Sub vw_PackrunChargesPivotReportRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_PackrunChargesPivotReportRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class vw_PackrunChargesPivotReportDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_PackrunChargesPivotReportRow)
        
        Private columnType As Global.System.Data.DataColumn
        
        Private columnPackrunId As Global.System.Data.DataColumn
        
        Private columnPackrunCode As Global.System.Data.DataColumn
        
        Private columnStartDateTime As Global.System.Data.DataColumn
        
        Private columnThroughputTypeId As Global.System.Data.DataColumn
        
        Private columnThroughputTypeCode As Global.System.Data.DataColumn
        
        Private columnThroughputTypeDescription As Global.System.Data.DataColumn
        
        Private columnPackrunChargeTypeId As Global.System.Data.DataColumn
        
        Private columnPackrunChargeTypeDescription As Global.System.Data.DataColumn
        
        Private columnProductId As Global.System.Data.DataColumn
        
        Private columnProductCode As Global.System.Data.DataColumn
        
        Private columnProductDescription As Global.System.Data.DataColumn
        
        Private columnProduceId As Global.System.Data.DataColumn
        
        Private columnProduceCode As Global.System.Data.DataColumn
        
        Private columnProduceDescription As Global.System.Data.DataColumn
        
        Private columnVarietyId As Global.System.Data.DataColumn
        
        Private columnVarietyCode As Global.System.Data.DataColumn
        
        Private columnVarietyDescription As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialId As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialCode As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialDescription As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialSetId As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialSetCode As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialSetDescription As Global.System.Data.DataColumn
        
        Private columnGradeId As Global.System.Data.DataColumn
        
        Private columnGradeCode As Global.System.Data.DataColumn
        
        Private columnGradeDescription As Global.System.Data.DataColumn
        
        Private columnQuantity As Global.System.Data.DataColumn
        
        Private columnWeight As Global.System.Data.DataColumn
        
        Private columnRate As Global.System.Data.DataColumn
        
        Private columnTotal As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "vw_PackrunChargesPivotReport"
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
        Public ReadOnly Property TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackrunIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackrunId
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
        Public ReadOnly Property StartDateTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDateTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ThroughputTypeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnThroughputTypeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ThroughputTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnThroughputTypeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ThroughputTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnThroughputTypeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackrunChargeTypeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackrunChargeTypeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackrunChargeTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackrunChargeTypeDescription
            End Get
        End Property
        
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
        Public ReadOnly Property PackagingMaterialIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackagingMaterialId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackagingMaterialCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackagingMaterialCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackagingMaterialDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackagingMaterialDescription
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
        Public ReadOnly Property QuantityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuantity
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
        Public ReadOnly Property RateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TotalColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotal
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As vw_PackrunChargesPivotReportRow
            Get
                Return CType(Me.Rows(index),vw_PackrunChargesPivotReportRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PackrunChargesPivotReportRowChanging As vw_PackrunChargesPivotReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PackrunChargesPivotReportRowChanged As vw_PackrunChargesPivotReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PackrunChargesPivotReportRowDeleting As vw_PackrunChargesPivotReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PackrunChargesPivotReportRowDeleted As vw_PackrunChargesPivotReportRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub Addvw_PackrunChargesPivotReportRow(ByVal row As vw_PackrunChargesPivotReportRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function Addvw_PackrunChargesPivotReportRow( _
                    ByVal Type As String,  _
                    ByVal PackrunId As Integer,  _
                    ByVal PackrunCode As String,  _
                    ByVal StartDateTime As Date,  _
                    ByVal ThroughputTypeId As Integer,  _
                    ByVal ThroughputTypeCode As String,  _
                    ByVal ThroughputTypeDescription As String,  _
                    ByVal PackrunChargeTypeId As Integer,  _
                    ByVal PackrunChargeTypeDescription As String,  _
                    ByVal ProductId As Integer,  _
                    ByVal ProductCode As String,  _
                    ByVal ProductDescription As String,  _
                    ByVal ProduceId As Integer,  _
                    ByVal ProduceCode As String,  _
                    ByVal ProduceDescription As String,  _
                    ByVal VarietyId As Integer,  _
                    ByVal VarietyCode As String,  _
                    ByVal VarietyDescription As String,  _
                    ByVal PackagingMaterialId As Integer,  _
                    ByVal PackagingMaterialCode As String,  _
                    ByVal PackagingMaterialDescription As String,  _
                    ByVal PackagingMaterialSetId As Integer,  _
                    ByVal PackagingMaterialSetCode As String,  _
                    ByVal PackagingMaterialSetDescription As String,  _
                    ByVal GradeId As Integer,  _
                    ByVal GradeCode As String,  _
                    ByVal GradeDescription As String,  _
                    ByVal Quantity As Decimal,  _
                    ByVal Weight As Decimal,  _
                    ByVal Rate As Decimal,  _
                    ByVal Total As Decimal) As vw_PackrunChargesPivotReportRow
            Dim rowvw_PackrunChargesPivotReportRow As vw_PackrunChargesPivotReportRow = CType(Me.NewRow,vw_PackrunChargesPivotReportRow)
            Dim columnValuesArray() As Object = New Object() {Type, PackrunId, PackrunCode, StartDateTime, ThroughputTypeId, ThroughputTypeCode, ThroughputTypeDescription, PackrunChargeTypeId, PackrunChargeTypeDescription, ProductId, ProductCode, ProductDescription, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialSetId, PackagingMaterialSetCode, PackagingMaterialSetDescription, GradeId, GradeCode, GradeDescription, Quantity, Weight, Rate, Total}
            rowvw_PackrunChargesPivotReportRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowvw_PackrunChargesPivotReportRow)
            Return rowvw_PackrunChargesPivotReportRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_PackrunChargesPivotReportDataTable = CType(MyBase.Clone,vw_PackrunChargesPivotReportDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_PackrunChargesPivotReportDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnType = MyBase.Columns("Type")
            Me.columnPackrunId = MyBase.Columns("PackrunId")
            Me.columnPackrunCode = MyBase.Columns("PackrunCode")
            Me.columnStartDateTime = MyBase.Columns("StartDateTime")
            Me.columnThroughputTypeId = MyBase.Columns("ThroughputTypeId")
            Me.columnThroughputTypeCode = MyBase.Columns("ThroughputTypeCode")
            Me.columnThroughputTypeDescription = MyBase.Columns("ThroughputTypeDescription")
            Me.columnPackrunChargeTypeId = MyBase.Columns("PackrunChargeTypeId")
            Me.columnPackrunChargeTypeDescription = MyBase.Columns("PackrunChargeTypeDescription")
            Me.columnProductId = MyBase.Columns("ProductId")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnProductDescription = MyBase.Columns("ProductDescription")
            Me.columnProduceId = MyBase.Columns("ProduceId")
            Me.columnProduceCode = MyBase.Columns("ProduceCode")
            Me.columnProduceDescription = MyBase.Columns("ProduceDescription")
            Me.columnVarietyId = MyBase.Columns("VarietyId")
            Me.columnVarietyCode = MyBase.Columns("VarietyCode")
            Me.columnVarietyDescription = MyBase.Columns("VarietyDescription")
            Me.columnPackagingMaterialId = MyBase.Columns("PackagingMaterialId")
            Me.columnPackagingMaterialCode = MyBase.Columns("PackagingMaterialCode")
            Me.columnPackagingMaterialDescription = MyBase.Columns("PackagingMaterialDescription")
            Me.columnPackagingMaterialSetId = MyBase.Columns("PackagingMaterialSetId")
            Me.columnPackagingMaterialSetCode = MyBase.Columns("PackagingMaterialSetCode")
            Me.columnPackagingMaterialSetDescription = MyBase.Columns("PackagingMaterialSetDescription")
            Me.columnGradeId = MyBase.Columns("GradeId")
            Me.columnGradeCode = MyBase.Columns("GradeCode")
            Me.columnGradeDescription = MyBase.Columns("GradeDescription")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnWeight = MyBase.Columns("Weight")
            Me.columnRate = MyBase.Columns("Rate")
            Me.columnTotal = MyBase.Columns("Total")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnType = New Global.System.Data.DataColumn("Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnType)
            Me.columnPackrunId = New Global.System.Data.DataColumn("PackrunId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackrunId)
            Me.columnPackrunCode = New Global.System.Data.DataColumn("PackrunCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackrunCode)
            Me.columnStartDateTime = New Global.System.Data.DataColumn("StartDateTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStartDateTime)
            Me.columnThroughputTypeId = New Global.System.Data.DataColumn("ThroughputTypeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnThroughputTypeId)
            Me.columnThroughputTypeCode = New Global.System.Data.DataColumn("ThroughputTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnThroughputTypeCode)
            Me.columnThroughputTypeDescription = New Global.System.Data.DataColumn("ThroughputTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnThroughputTypeDescription)
            Me.columnPackrunChargeTypeId = New Global.System.Data.DataColumn("PackrunChargeTypeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackrunChargeTypeId)
            Me.columnPackrunChargeTypeDescription = New Global.System.Data.DataColumn("PackrunChargeTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackrunChargeTypeDescription)
            Me.columnProductId = New Global.System.Data.DataColumn("ProductId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductId)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnProductDescription = New Global.System.Data.DataColumn("ProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductDescription)
            Me.columnProduceId = New Global.System.Data.DataColumn("ProduceId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceId)
            Me.columnProduceCode = New Global.System.Data.DataColumn("ProduceCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceCode)
            Me.columnProduceDescription = New Global.System.Data.DataColumn("ProduceDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceDescription)
            Me.columnVarietyId = New Global.System.Data.DataColumn("VarietyId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyId)
            Me.columnVarietyCode = New Global.System.Data.DataColumn("VarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyCode)
            Me.columnVarietyDescription = New Global.System.Data.DataColumn("VarietyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyDescription)
            Me.columnPackagingMaterialId = New Global.System.Data.DataColumn("PackagingMaterialId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialId)
            Me.columnPackagingMaterialCode = New Global.System.Data.DataColumn("PackagingMaterialCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialCode)
            Me.columnPackagingMaterialDescription = New Global.System.Data.DataColumn("PackagingMaterialDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialDescription)
            Me.columnPackagingMaterialSetId = New Global.System.Data.DataColumn("PackagingMaterialSetId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialSetId)
            Me.columnPackagingMaterialSetCode = New Global.System.Data.DataColumn("PackagingMaterialSetCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialSetCode)
            Me.columnPackagingMaterialSetDescription = New Global.System.Data.DataColumn("PackagingMaterialSetDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialSetDescription)
            Me.columnGradeId = New Global.System.Data.DataColumn("GradeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeId)
            Me.columnGradeCode = New Global.System.Data.DataColumn("GradeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeCode)
            Me.columnGradeDescription = New Global.System.Data.DataColumn("GradeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeDescription)
            Me.columnQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuantity)
            Me.columnWeight = New Global.System.Data.DataColumn("Weight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeight)
            Me.columnRate = New Global.System.Data.DataColumn("Rate", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRate)
            Me.columnTotal = New Global.System.Data.DataColumn("Total", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotal)
            Me.columnType.AllowDBNull = false
            Me.columnType.MaxLength = 13
            Me.columnPackrunId.AllowDBNull = false
            Me.columnPackrunCode.AllowDBNull = false
            Me.columnPackrunCode.MaxLength = 50
            Me.columnStartDateTime.AllowDBNull = false
            Me.columnThroughputTypeId.AllowDBNull = false
            Me.columnThroughputTypeCode.AllowDBNull = false
            Me.columnThroughputTypeCode.MaxLength = 10
            Me.columnThroughputTypeDescription.AllowDBNull = false
            Me.columnThroughputTypeDescription.MaxLength = 50
            Me.columnPackrunChargeTypeId.AllowDBNull = false
            Me.columnPackrunChargeTypeDescription.AllowDBNull = false
            Me.columnPackrunChargeTypeDescription.MaxLength = 50
            Me.columnProductId.AllowDBNull = false
            Me.columnProductCode.AllowDBNull = false
            Me.columnProductCode.MaxLength = 50
            Me.columnProductDescription.AllowDBNull = false
            Me.columnProductDescription.MaxLength = 50
            Me.columnProduceId.AllowDBNull = false
            Me.columnProduceCode.AllowDBNull = false
            Me.columnProduceCode.MaxLength = 10
            Me.columnProduceDescription.AllowDBNull = false
            Me.columnProduceDescription.MaxLength = 50
            Me.columnVarietyId.AllowDBNull = false
            Me.columnVarietyCode.AllowDBNull = false
            Me.columnVarietyCode.MaxLength = 10
            Me.columnVarietyDescription.AllowDBNull = false
            Me.columnVarietyDescription.MaxLength = 50
            Me.columnPackagingMaterialId.AllowDBNull = false
            Me.columnPackagingMaterialCode.AllowDBNull = false
            Me.columnPackagingMaterialCode.MaxLength = 15
            Me.columnPackagingMaterialDescription.AllowDBNull = false
            Me.columnPackagingMaterialDescription.MaxLength = 50
            Me.columnPackagingMaterialSetId.AllowDBNull = false
            Me.columnPackagingMaterialSetCode.AllowDBNull = false
            Me.columnPackagingMaterialSetCode.MaxLength = 15
            Me.columnPackagingMaterialSetDescription.AllowDBNull = false
            Me.columnPackagingMaterialSetDescription.MaxLength = 50
            Me.columnGradeId.AllowDBNull = false
            Me.columnGradeCode.AllowDBNull = false
            Me.columnGradeCode.MaxLength = 10
            Me.columnGradeDescription.AllowDBNull = false
            Me.columnGradeDescription.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function Newvw_PackrunChargesPivotReportRow() As vw_PackrunChargesPivotReportRow
            Return CType(Me.NewRow,vw_PackrunChargesPivotReportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New vw_PackrunChargesPivotReportRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(vw_PackrunChargesPivotReportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.vw_PackrunChargesPivotReportRowChangedEvent) Is Nothing) Then
                RaiseEvent vw_PackrunChargesPivotReportRowChanged(Me, New vw_PackrunChargesPivotReportRowChangeEvent(CType(e.Row,vw_PackrunChargesPivotReportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.vw_PackrunChargesPivotReportRowChangingEvent) Is Nothing) Then
                RaiseEvent vw_PackrunChargesPivotReportRowChanging(Me, New vw_PackrunChargesPivotReportRowChangeEvent(CType(e.Row,vw_PackrunChargesPivotReportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.vw_PackrunChargesPivotReportRowDeletedEvent) Is Nothing) Then
                RaiseEvent vw_PackrunChargesPivotReportRowDeleted(Me, New vw_PackrunChargesPivotReportRowChangeEvent(CType(e.Row,vw_PackrunChargesPivotReportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.vw_PackrunChargesPivotReportRowDeletingEvent) Is Nothing) Then
                RaiseEvent vw_PackrunChargesPivotReportRowDeleting(Me, New vw_PackrunChargesPivotReportRowChangeEvent(CType(e.Row,vw_PackrunChargesPivotReportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub Removevw_PackrunChargesPivotReportRow(ByVal row As vw_PackrunChargesPivotReportRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As PackrunChargesReportDataSource = New PackrunChargesReportDataSource()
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
            attribute2.FixedValue = "vw_PackrunChargesPivotReportDataTable"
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
    Public Class vw_PackrunChargesPivotReportRow
        Inherits Global.System.Data.DataRow
        
        Private tablevw_PackrunChargesPivotReport As vw_PackrunChargesPivotReportDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablevw_PackrunChargesPivotReport = CType(Me.Table,vw_PackrunChargesPivotReportDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Type() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.TypeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackrunId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackrunIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackrunIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackrunCode() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackrunCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackrunCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property StartDateTime() As Date
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.StartDateTimeColumn),Date)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.StartDateTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ThroughputTypeId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.ThroughputTypeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.ThroughputTypeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ThroughputTypeCode() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.ThroughputTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.ThroughputTypeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ThroughputTypeDescription() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.ThroughputTypeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.ThroughputTypeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackrunChargeTypeId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackrunChargeTypeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackrunChargeTypeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackrunChargeTypeDescription() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackrunChargeTypeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackrunChargeTypeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.ProductIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.ProductIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductCode() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.ProductCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.ProductCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductDescription() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.ProductDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.ProductDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.ProduceIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.ProduceIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceCode() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.ProduceCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.ProduceCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceDescription() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.ProduceDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.ProduceDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.VarietyIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.VarietyIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyCode() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.VarietyCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.VarietyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyDescription() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.VarietyDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.VarietyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialCode() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialDescription() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialSetId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialSetIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialSetIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialSetCode() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialSetCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialSetCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialSetDescription() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialSetDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.PackagingMaterialSetDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.GradeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.GradeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeCode() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.GradeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.GradeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeDescription() As String
            Get
                Return CType(Me(Me.tablevw_PackrunChargesPivotReport.GradeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.GradeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Quantity() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_PackrunChargesPivotReport.QuantityColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Quantity' in table 'vw_PackrunChargesPivotReport' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.QuantityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Weight() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_PackrunChargesPivotReport.WeightColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Weight' in table 'vw_PackrunChargesPivotReport' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.WeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Rate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_PackrunChargesPivotReport.RateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Rate' in table 'vw_PackrunChargesPivotReport' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.RateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Total() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_PackrunChargesPivotReport.TotalColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Total' in table 'vw_PackrunChargesPivotReport' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_PackrunChargesPivotReport.TotalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsQuantityNull() As Boolean
            Return Me.IsNull(Me.tablevw_PackrunChargesPivotReport.QuantityColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetQuantityNull()
            Me(Me.tablevw_PackrunChargesPivotReport.QuantityColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsWeightNull() As Boolean
            Return Me.IsNull(Me.tablevw_PackrunChargesPivotReport.WeightColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetWeightNull()
            Me(Me.tablevw_PackrunChargesPivotReport.WeightColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsRateNull() As Boolean
            Return Me.IsNull(Me.tablevw_PackrunChargesPivotReport.RateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetRateNull()
            Me(Me.tablevw_PackrunChargesPivotReport.RateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsTotalNull() As Boolean
            Return Me.IsNull(Me.tablevw_PackrunChargesPivotReport.TotalColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetTotalNull()
            Me(Me.tablevw_PackrunChargesPivotReport.TotalColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class vw_PackrunChargesPivotReportRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As vw_PackrunChargesPivotReportRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As vw_PackrunChargesPivotReportRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Row() As vw_PackrunChargesPivotReportRow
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
