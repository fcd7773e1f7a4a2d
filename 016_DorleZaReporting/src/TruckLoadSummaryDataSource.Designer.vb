'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("TruckLoadSummaryDataSource"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class TruckLoadSummaryDataSource
    Inherits Global.System.Data.DataSet
    
    Private tablevw_TruckLoadsReport As vw_TruckLoadsReportDataTable
    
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
            If (Not (ds.Tables("vw_TruckLoadsReport")) Is Nothing) Then
                MyBase.Tables.Add(New vw_TruckLoadsReportDataTable(ds.Tables("vw_TruckLoadsReport")))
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
    Public ReadOnly Property vw_TruckLoadsReport() As vw_TruckLoadsReportDataTable
        Get
            Return Me.tablevw_TruckLoadsReport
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
        Dim cln As TruckLoadSummaryDataSource = CType(MyBase.Clone,TruckLoadSummaryDataSource)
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
            If (Not (ds.Tables("vw_TruckLoadsReport")) Is Nothing) Then
                MyBase.Tables.Add(New vw_TruckLoadsReportDataTable(ds.Tables("vw_TruckLoadsReport")))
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
        Me.tablevw_TruckLoadsReport = CType(MyBase.Tables("vw_TruckLoadsReport"),vw_TruckLoadsReportDataTable)
        If (initTable = true) Then
            If (Not (Me.tablevw_TruckLoadsReport) Is Nothing) Then
                Me.tablevw_TruckLoadsReport.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "TruckLoadSummaryDataSource"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TruckLoadSummaryDataSource.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablevw_TruckLoadsReport = New vw_TruckLoadsReportDataTable()
        MyBase.Tables.Add(Me.tablevw_TruckLoadsReport)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializevw_TruckLoadsReport() As Boolean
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
        Dim ds As TruckLoadSummaryDataSource = New TruckLoadSummaryDataSource()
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
    Public Delegate Sub vw_TruckLoadsReportRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_TruckLoadsReportRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class vw_TruckLoadsReportDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_TruckLoadsReportRow)
        
        Private columnPalletNumber As Global.System.Data.DataColumn
        
        Private columnDriverId As Global.System.Data.DataColumn
        
        Private columnDriverCode As Global.System.Data.DataColumn
        
        Private columnQuantity As Global.System.Data.DataColumn
        
        Private columnProductId As Global.System.Data.DataColumn
        
        Private columnProductDescription As Global.System.Data.DataColumn
        
        Private columnVarietyCode As Global.System.Data.DataColumn
        
        Private columnVarietyDescription As Global.System.Data.DataColumn
        
        Private columnProduceId As Global.System.Data.DataColumn
        
        Private columnProduceCode As Global.System.Data.DataColumn
        
        Private columnProduceDescription As Global.System.Data.DataColumn
        
        Private columnVarietyId As Global.System.Data.DataColumn
        
        Private columnProductCode As Global.System.Data.DataColumn
        
        Private columnTransportCompanyId As Global.System.Data.DataColumn
        
        Private columnTransportCompanyCode As Global.System.Data.DataColumn
        
        Private columnTransportCompanyDescription As Global.System.Data.DataColumn
        
        Private columnDriverName As Global.System.Data.DataColumn
        
        Private columnCustomerID As Global.System.Data.DataColumn
        
        Private columnCustomerCode As Global.System.Data.DataColumn
        
        Private columnCustomerDescription As Global.System.Data.DataColumn
        
        Private columnPalletId As Global.System.Data.DataColumn
        
        Private columnOrderID As Global.System.Data.DataColumn
        
        Private columnOrderNumber As Global.System.Data.DataColumn
        
        Private columnPalletStatusID As Global.System.Data.DataColumn
        
        Private columnPalletStatusDescription As Global.System.Data.DataColumn
        
        Private columnTruckLoadDate As Global.System.Data.DataColumn
        
        Private columnTruckLoadId As Global.System.Data.DataColumn
        
        Private columnTruckLoadPosition As Global.System.Data.DataColumn
        
        Private columnDespatchRef As Global.System.Data.DataColumn
        
        Private columnDespatchDate As Global.System.Data.DataColumn
        
        Private columnTruckLoadNumber As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "vw_TruckLoadsReport"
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
        Public ReadOnly Property PalletNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DriverIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDriverId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DriverCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDriverCode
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
        Public ReadOnly Property ProductIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductId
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
        Public ReadOnly Property ProductCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TransportCompanyIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransportCompanyId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TransportCompanyCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransportCompanyCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TransportCompanyDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransportCompanyDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DriverNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDriverName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CustomerIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerID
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
        Public ReadOnly Property PalletIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property OrderIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderID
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
        Public ReadOnly Property PalletStatusIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletStatusID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PalletStatusDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletStatusDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TruckLoadDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTruckLoadDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TruckLoadIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTruckLoadId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TruckLoadPositionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTruckLoadPosition
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchRefColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchRef
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TruckLoadNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTruckLoadNumber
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As vw_TruckLoadsReportRow
            Get
                Return CType(Me.Rows(index),vw_TruckLoadsReportRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_TruckLoadsReportRowChanging As vw_TruckLoadsReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_TruckLoadsReportRowChanged As vw_TruckLoadsReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_TruckLoadsReportRowDeleting As vw_TruckLoadsReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_TruckLoadsReportRowDeleted As vw_TruckLoadsReportRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub Addvw_TruckLoadsReportRow(ByVal row As vw_TruckLoadsReportRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function Addvw_TruckLoadsReportRow( _
                    ByVal PalletNumber As String,  _
                    ByVal DriverId As Integer,  _
                    ByVal DriverCode As String,  _
                    ByVal Quantity As Integer,  _
                    ByVal ProductId As Integer,  _
                    ByVal ProductDescription As String,  _
                    ByVal VarietyCode As String,  _
                    ByVal VarietyDescription As String,  _
                    ByVal ProduceId As Integer,  _
                    ByVal ProduceCode As String,  _
                    ByVal ProduceDescription As String,  _
                    ByVal VarietyId As Integer,  _
                    ByVal ProductCode As String,  _
                    ByVal TransportCompanyId As Integer,  _
                    ByVal TransportCompanyCode As String,  _
                    ByVal TransportCompanyDescription As String,  _
                    ByVal DriverName As String,  _
                    ByVal CustomerID As Integer,  _
                    ByVal CustomerCode As String,  _
                    ByVal CustomerDescription As String,  _
                    ByVal PalletId As Integer,  _
                    ByVal OrderID As Integer,  _
                    ByVal OrderNumber As String,  _
                    ByVal PalletStatusID As Integer,  _
                    ByVal PalletStatusDescription As String,  _
                    ByVal TruckLoadDate As Date,  _
                    ByVal TruckLoadId As Integer,  _
                    ByVal TruckLoadPosition As Integer,  _
                    ByVal DespatchRef As String,  _
                    ByVal DespatchDate As Date,  _
                    ByVal TruckLoadNumber As String) As vw_TruckLoadsReportRow
            Dim rowvw_TruckLoadsReportRow As vw_TruckLoadsReportRow = CType(Me.NewRow,vw_TruckLoadsReportRow)
            Dim columnValuesArray() As Object = New Object() {PalletNumber, DriverId, DriverCode, Quantity, ProductId, ProductDescription, VarietyCode, VarietyDescription, ProduceId, ProduceCode, ProduceDescription, VarietyId, ProductCode, TransportCompanyId, TransportCompanyCode, TransportCompanyDescription, DriverName, CustomerID, CustomerCode, CustomerDescription, PalletId, OrderID, OrderNumber, PalletStatusID, PalletStatusDescription, TruckLoadDate, TruckLoadId, TruckLoadPosition, DespatchRef, DespatchDate, TruckLoadNumber}
            rowvw_TruckLoadsReportRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowvw_TruckLoadsReportRow)
            Return rowvw_TruckLoadsReportRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByDriverIdProductIdProduceIdVarietyIdTransportCompanyIdCustomerIDPalletIdOrderIDPalletStatusIDTruckLoadId( _
                    ByVal DriverId As Integer,  _
                    ByVal ProductId As Integer,  _
                    ByVal ProduceId As Integer,  _
                    ByVal VarietyId As Integer,  _
                    ByVal TransportCompanyId As Integer,  _
                    ByVal CustomerID As Integer,  _
                    ByVal PalletId As Integer,  _
                    ByVal OrderID As Integer,  _
                    ByVal PalletStatusID As Integer,  _
                    ByVal TruckLoadId As Integer) As vw_TruckLoadsReportRow
            Return CType(Me.Rows.Find(New Object() {DriverId, ProductId, ProduceId, VarietyId, TransportCompanyId, CustomerID, PalletId, OrderID, PalletStatusID, TruckLoadId}),vw_TruckLoadsReportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_TruckLoadsReportDataTable = CType(MyBase.Clone,vw_TruckLoadsReportDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_TruckLoadsReportDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnPalletNumber = MyBase.Columns("PalletNumber")
            Me.columnDriverId = MyBase.Columns("DriverId")
            Me.columnDriverCode = MyBase.Columns("DriverCode")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnProductId = MyBase.Columns("ProductId")
            Me.columnProductDescription = MyBase.Columns("ProductDescription")
            Me.columnVarietyCode = MyBase.Columns("VarietyCode")
            Me.columnVarietyDescription = MyBase.Columns("VarietyDescription")
            Me.columnProduceId = MyBase.Columns("ProduceId")
            Me.columnProduceCode = MyBase.Columns("ProduceCode")
            Me.columnProduceDescription = MyBase.Columns("ProduceDescription")
            Me.columnVarietyId = MyBase.Columns("VarietyId")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnTransportCompanyId = MyBase.Columns("TransportCompanyId")
            Me.columnTransportCompanyCode = MyBase.Columns("TransportCompanyCode")
            Me.columnTransportCompanyDescription = MyBase.Columns("TransportCompanyDescription")
            Me.columnDriverName = MyBase.Columns("DriverName")
            Me.columnCustomerID = MyBase.Columns("CustomerID")
            Me.columnCustomerCode = MyBase.Columns("CustomerCode")
            Me.columnCustomerDescription = MyBase.Columns("CustomerDescription")
            Me.columnPalletId = MyBase.Columns("PalletId")
            Me.columnOrderID = MyBase.Columns("OrderID")
            Me.columnOrderNumber = MyBase.Columns("OrderNumber")
            Me.columnPalletStatusID = MyBase.Columns("PalletStatusID")
            Me.columnPalletStatusDescription = MyBase.Columns("PalletStatusDescription")
            Me.columnTruckLoadDate = MyBase.Columns("TruckLoadDate")
            Me.columnTruckLoadId = MyBase.Columns("TruckLoadId")
            Me.columnTruckLoadPosition = MyBase.Columns("TruckLoadPosition")
            Me.columnDespatchRef = MyBase.Columns("DespatchRef")
            Me.columnDespatchDate = MyBase.Columns("DespatchDate")
            Me.columnTruckLoadNumber = MyBase.Columns("TruckLoadNumber")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnPalletNumber = New Global.System.Data.DataColumn("PalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletNumber)
            Me.columnDriverId = New Global.System.Data.DataColumn("DriverId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDriverId)
            Me.columnDriverCode = New Global.System.Data.DataColumn("DriverCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDriverCode)
            Me.columnQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuantity)
            Me.columnProductId = New Global.System.Data.DataColumn("ProductId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductId)
            Me.columnProductDescription = New Global.System.Data.DataColumn("ProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductDescription)
            Me.columnVarietyCode = New Global.System.Data.DataColumn("VarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyCode)
            Me.columnVarietyDescription = New Global.System.Data.DataColumn("VarietyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyDescription)
            Me.columnProduceId = New Global.System.Data.DataColumn("ProduceId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceId)
            Me.columnProduceCode = New Global.System.Data.DataColumn("ProduceCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceCode)
            Me.columnProduceDescription = New Global.System.Data.DataColumn("ProduceDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduceDescription)
            Me.columnVarietyId = New Global.System.Data.DataColumn("VarietyId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyId)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnTransportCompanyId = New Global.System.Data.DataColumn("TransportCompanyId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportCompanyId)
            Me.columnTransportCompanyCode = New Global.System.Data.DataColumn("TransportCompanyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportCompanyCode)
            Me.columnTransportCompanyDescription = New Global.System.Data.DataColumn("TransportCompanyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportCompanyDescription)
            Me.columnDriverName = New Global.System.Data.DataColumn("DriverName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDriverName)
            Me.columnCustomerID = New Global.System.Data.DataColumn("CustomerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerID)
            Me.columnCustomerCode = New Global.System.Data.DataColumn("CustomerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerCode)
            Me.columnCustomerDescription = New Global.System.Data.DataColumn("CustomerDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerDescription)
            Me.columnPalletId = New Global.System.Data.DataColumn("PalletId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletId)
            Me.columnOrderID = New Global.System.Data.DataColumn("OrderID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderID)
            Me.columnOrderNumber = New Global.System.Data.DataColumn("OrderNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderNumber)
            Me.columnPalletStatusID = New Global.System.Data.DataColumn("PalletStatusID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletStatusID)
            Me.columnPalletStatusDescription = New Global.System.Data.DataColumn("PalletStatusDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletStatusDescription)
            Me.columnTruckLoadDate = New Global.System.Data.DataColumn("TruckLoadDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTruckLoadDate)
            Me.columnTruckLoadId = New Global.System.Data.DataColumn("TruckLoadId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTruckLoadId)
            Me.columnTruckLoadPosition = New Global.System.Data.DataColumn("TruckLoadPosition", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTruckLoadPosition)
            Me.columnDespatchRef = New Global.System.Data.DataColumn("DespatchRef", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchRef)
            Me.columnDespatchDate = New Global.System.Data.DataColumn("DespatchDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchDate)
            Me.columnTruckLoadNumber = New Global.System.Data.DataColumn("TruckLoadNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTruckLoadNumber)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnDriverId, Me.columnProductId, Me.columnProduceId, Me.columnVarietyId, Me.columnTransportCompanyId, Me.columnCustomerID, Me.columnPalletId, Me.columnOrderID, Me.columnPalletStatusID, Me.columnTruckLoadId}, true))
            Me.columnPalletNumber.AllowDBNull = false
            Me.columnPalletNumber.MaxLength = 9
            Me.columnDriverId.AllowDBNull = false
            Me.columnDriverCode.AllowDBNull = false
            Me.columnDriverCode.MaxLength = 10
            Me.columnProductId.AllowDBNull = false
            Me.columnProductDescription.AllowDBNull = false
            Me.columnProductDescription.MaxLength = 50
            Me.columnVarietyCode.AllowDBNull = false
            Me.columnVarietyCode.MaxLength = 10
            Me.columnVarietyDescription.AllowDBNull = false
            Me.columnVarietyDescription.MaxLength = 50
            Me.columnProduceId.AllowDBNull = false
            Me.columnProduceCode.AllowDBNull = false
            Me.columnProduceCode.MaxLength = 10
            Me.columnProduceDescription.AllowDBNull = false
            Me.columnProduceDescription.MaxLength = 50
            Me.columnVarietyId.AllowDBNull = false
            Me.columnProductCode.AllowDBNull = false
            Me.columnProductCode.MaxLength = 50
            Me.columnTransportCompanyId.AllowDBNull = false
            Me.columnTransportCompanyCode.AllowDBNull = false
            Me.columnTransportCompanyCode.MaxLength = 10
            Me.columnTransportCompanyDescription.AllowDBNull = false
            Me.columnTransportCompanyDescription.MaxLength = 50
            Me.columnDriverName.AllowDBNull = false
            Me.columnDriverName.MaxLength = 100
            Me.columnCustomerID.AllowDBNull = false
            Me.columnCustomerCode.AllowDBNull = false
            Me.columnCustomerCode.MaxLength = 10
            Me.columnCustomerDescription.AllowDBNull = false
            Me.columnCustomerDescription.MaxLength = 50
            Me.columnPalletId.AllowDBNull = false
            Me.columnOrderID.AllowDBNull = false
            Me.columnOrderNumber.AllowDBNull = false
            Me.columnOrderNumber.MaxLength = 50
            Me.columnPalletStatusID.AllowDBNull = false
            Me.columnPalletStatusDescription.AllowDBNull = false
            Me.columnPalletStatusDescription.MaxLength = 50
            Me.columnTruckLoadDate.AllowDBNull = false
            Me.columnTruckLoadId.AllowDBNull = false
            Me.columnTruckLoadPosition.AllowDBNull = false
            Me.columnDespatchRef.AllowDBNull = false
            Me.columnDespatchRef.MaxLength = 50
            Me.columnDespatchDate.AllowDBNull = false
            Me.columnTruckLoadNumber.AllowDBNull = false
            Me.columnTruckLoadNumber.MaxLength = 100
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function Newvw_TruckLoadsReportRow() As vw_TruckLoadsReportRow
            Return CType(Me.NewRow,vw_TruckLoadsReportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New vw_TruckLoadsReportRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(vw_TruckLoadsReportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.vw_TruckLoadsReportRowChangedEvent) Is Nothing) Then
                RaiseEvent vw_TruckLoadsReportRowChanged(Me, New vw_TruckLoadsReportRowChangeEvent(CType(e.Row,vw_TruckLoadsReportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.vw_TruckLoadsReportRowChangingEvent) Is Nothing) Then
                RaiseEvent vw_TruckLoadsReportRowChanging(Me, New vw_TruckLoadsReportRowChangeEvent(CType(e.Row,vw_TruckLoadsReportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.vw_TruckLoadsReportRowDeletedEvent) Is Nothing) Then
                RaiseEvent vw_TruckLoadsReportRowDeleted(Me, New vw_TruckLoadsReportRowChangeEvent(CType(e.Row,vw_TruckLoadsReportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.vw_TruckLoadsReportRowDeletingEvent) Is Nothing) Then
                RaiseEvent vw_TruckLoadsReportRowDeleting(Me, New vw_TruckLoadsReportRowChangeEvent(CType(e.Row,vw_TruckLoadsReportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub Removevw_TruckLoadsReportRow(ByVal row As vw_TruckLoadsReportRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TruckLoadSummaryDataSource = New TruckLoadSummaryDataSource()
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
            attribute2.FixedValue = "vw_TruckLoadsReportDataTable"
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
    Public Class vw_TruckLoadsReportRow
        Inherits Global.System.Data.DataRow
        
        Private tablevw_TruckLoadsReport As vw_TruckLoadsReportDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablevw_TruckLoadsReport = CType(Me.Table,vw_TruckLoadsReportDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletNumber() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.PalletNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.PalletNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DriverId() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.DriverIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.DriverIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DriverCode() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.DriverCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.DriverCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Quantity() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_TruckLoadsReport.QuantityColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Quantity' in table 'vw_TruckLoadsReport' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.QuantityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductId() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.ProductIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.ProductIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductDescription() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.ProductDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.ProductDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyCode() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.VarietyCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.VarietyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyDescription() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.VarietyDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.VarietyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceId() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.ProduceIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.ProduceIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceCode() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.ProduceCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.ProduceCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceDescription() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.ProduceDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.ProduceDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyId() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.VarietyIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.VarietyIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductCode() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.ProductCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.ProductCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TransportCompanyId() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.TransportCompanyIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.TransportCompanyIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TransportCompanyCode() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.TransportCompanyCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.TransportCompanyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TransportCompanyDescription() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.TransportCompanyDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.TransportCompanyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DriverName() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.DriverNameColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.DriverNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CustomerID() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.CustomerIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.CustomerIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CustomerCode() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.CustomerCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.CustomerCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CustomerDescription() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.CustomerDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.CustomerDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletId() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.PalletIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.PalletIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderID() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.OrderIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.OrderIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderNumber() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.OrderNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.OrderNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletStatusID() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.PalletStatusIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.PalletStatusIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletStatusDescription() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.PalletStatusDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.PalletStatusDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TruckLoadDate() As Date
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.TruckLoadDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.TruckLoadDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TruckLoadId() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.TruckLoadIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.TruckLoadIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TruckLoadPosition() As Integer
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.TruckLoadPositionColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.TruckLoadPositionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchRef() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.DespatchRefColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.DespatchRefColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchDate() As Date
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.DespatchDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.DespatchDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TruckLoadNumber() As String
            Get
                Return CType(Me(Me.tablevw_TruckLoadsReport.TruckLoadNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_TruckLoadsReport.TruckLoadNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsQuantityNull() As Boolean
            Return Me.IsNull(Me.tablevw_TruckLoadsReport.QuantityColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetQuantityNull()
            Me(Me.tablevw_TruckLoadsReport.QuantityColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class vw_TruckLoadsReportRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As vw_TruckLoadsReportRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As vw_TruckLoadsReportRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Row() As vw_TruckLoadsReportRow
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
