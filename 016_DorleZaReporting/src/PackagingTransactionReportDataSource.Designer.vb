'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("PackagingTransactionReportDataSource"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class PackagingTransactionReportDataSource
    Inherits Global.System.Data.DataSet
    
    Private tablevw_PackagingTransactionReport As vw_PackagingTransactionReportDataTable
    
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
            If (Not (ds.Tables("vw_PackagingTransactionReport")) Is Nothing) Then
                MyBase.Tables.Add(New vw_PackagingTransactionReportDataTable(ds.Tables("vw_PackagingTransactionReport")))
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
    Public ReadOnly Property vw_PackagingTransactionReport() As vw_PackagingTransactionReportDataTable
        Get
            Return Me.tablevw_PackagingTransactionReport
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
        Dim cln As PackagingTransactionReportDataSource = CType(MyBase.Clone,PackagingTransactionReportDataSource)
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
            If (Not (ds.Tables("vw_PackagingTransactionReport")) Is Nothing) Then
                MyBase.Tables.Add(New vw_PackagingTransactionReportDataTable(ds.Tables("vw_PackagingTransactionReport")))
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
        Me.tablevw_PackagingTransactionReport = CType(MyBase.Tables("vw_PackagingTransactionReport"),vw_PackagingTransactionReportDataTable)
        If (initTable = true) Then
            If (Not (Me.tablevw_PackagingTransactionReport) Is Nothing) Then
                Me.tablevw_PackagingTransactionReport.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "PackagingTransactionReportDataSource"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/PackagingTransactionReportDataSource.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablevw_PackagingTransactionReport = New vw_PackagingTransactionReportDataTable()
        MyBase.Tables.Add(Me.tablevw_PackagingTransactionReport)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializevw_PackagingTransactionReport() As Boolean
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
        Dim ds As PackagingTransactionReportDataSource = New PackagingTransactionReportDataSource()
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
    Public Delegate Sub vw_PackagingTransactionReportRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_PackagingTransactionReportRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class vw_PackagingTransactionReportDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_PackagingTransactionReportRow)
        
        Private columnTransHeaderId As Global.System.Data.DataColumn
        
        Private columnTransaction_Date As Global.System.Data.DataColumn
        
        Private columnTransPackagingMaterialInventoryId As Global.System.Data.DataColumn
        
        Private columnAdjusted_Available_Stock As Global.System.Data.DataColumn
        
        Private columnAdjusted_In_Use As Global.System.Data.DataColumn
        
        Private columnReference As Global.System.Data.DataColumn
        
        Private columnCost_Price As Global.System.Data.DataColumn
        
        Private columnTransTypeId As Global.System.Data.DataColumn
        
        Private columnOrder_Type_Code As Global.System.Data.DataColumn
        
        Private columnOrder_Type_Description As Global.System.Data.DataColumn
        
        Private columnAppUserId As Global.System.Data.DataColumn
        
        Private columnUser_Name As Global.System.Data.DataColumn
        
        Private columnFacilityId As Global.System.Data.DataColumn
        
        Private columnFacility_Code As Global.System.Data.DataColumn
        
        Private columnFacility_Description As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialId As Global.System.Data.DataColumn
        
        Private columnPackaging_Material_Code As Global.System.Data.DataColumn
        
        Private columnPackaging_Material_Description As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialSupplierId As Global.System.Data.DataColumn
        
        Private columnSupplier_Code As Global.System.Data.DataColumn
        
        Private columnSupplier_Description As Global.System.Data.DataColumn
        
        Private columnCurrent_Available_Stock As Global.System.Data.DataColumn
        
        Private columnCurrent_In_Use As Global.System.Data.DataColumn
        
        Private columnPackagingMaterialTypeId As Global.System.Data.DataColumn
        
        Private columnPackaging_Material_Type_Code As Global.System.Data.DataColumn
        
        Private columnPackaging_Material_Type_Description As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "vw_PackagingTransactionReport"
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
        Public ReadOnly Property TransHeaderIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransHeaderId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Transaction_DateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransaction_Date
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TransPackagingMaterialInventoryIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransPackagingMaterialInventoryId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Adjusted_Available_StockColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAdjusted_Available_Stock
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Adjusted_In_UseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAdjusted_In_Use
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReference
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Cost_PriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCost_Price
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TransTypeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransTypeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Order_Type_CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrder_Type_Code
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Order_Type_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrder_Type_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property AppUserIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAppUserId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_Name
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property FacilityIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFacilityId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Facility_CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFacility_Code
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Facility_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFacility_Description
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
        Public ReadOnly Property Packaging_Material_CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackaging_Material_Code
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Packaging_Material_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackaging_Material_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackagingMaterialSupplierIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackagingMaterialSupplierId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Supplier_CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplier_Code
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Supplier_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplier_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Current_Available_StockColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCurrent_Available_Stock
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Current_In_UseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCurrent_In_Use
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackagingMaterialTypeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackagingMaterialTypeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Packaging_Material_Type_CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackaging_Material_Type_Code
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Packaging_Material_Type_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackaging_Material_Type_Description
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As vw_PackagingTransactionReportRow
            Get
                Return CType(Me.Rows(index),vw_PackagingTransactionReportRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PackagingTransactionReportRowChanging As vw_PackagingTransactionReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PackagingTransactionReportRowChanged As vw_PackagingTransactionReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PackagingTransactionReportRowDeleting As vw_PackagingTransactionReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PackagingTransactionReportRowDeleted As vw_PackagingTransactionReportRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub Addvw_PackagingTransactionReportRow(ByVal row As vw_PackagingTransactionReportRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function Addvw_PackagingTransactionReportRow( _
                    ByVal TransHeaderId As Integer,  _
                    ByVal Transaction_Date As Date,  _
                    ByVal TransPackagingMaterialInventoryId As Integer,  _
                    ByVal Adjusted_Available_Stock As Decimal,  _
                    ByVal Adjusted_In_Use As Decimal,  _
                    ByVal Reference As String,  _
                    ByVal Cost_Price As Decimal,  _
                    ByVal TransTypeId As Integer,  _
                    ByVal Order_Type_Code As String,  _
                    ByVal Order_Type_Description As String,  _
                    ByVal AppUserId As Integer,  _
                    ByVal User_Name As String,  _
                    ByVal FacilityId As Integer,  _
                    ByVal Facility_Code As String,  _
                    ByVal Facility_Description As String,  _
                    ByVal PackagingMaterialId As Integer,  _
                    ByVal Packaging_Material_Code As String,  _
                    ByVal Packaging_Material_Description As String,  _
                    ByVal PackagingMaterialSupplierId As Integer,  _
                    ByVal Supplier_Code As String,  _
                    ByVal Supplier_Description As String,  _
                    ByVal Current_Available_Stock As Decimal,  _
                    ByVal Current_In_Use As Decimal,  _
                    ByVal PackagingMaterialTypeId As Integer,  _
                    ByVal Packaging_Material_Type_Code As String,  _
                    ByVal Packaging_Material_Type_Description As String) As vw_PackagingTransactionReportRow
            Dim rowvw_PackagingTransactionReportRow As vw_PackagingTransactionReportRow = CType(Me.NewRow,vw_PackagingTransactionReportRow)
            Dim columnValuesArray() As Object = New Object() {TransHeaderId, Transaction_Date, TransPackagingMaterialInventoryId, Adjusted_Available_Stock, Adjusted_In_Use, Reference, Cost_Price, TransTypeId, Order_Type_Code, Order_Type_Description, AppUserId, User_Name, FacilityId, Facility_Code, Facility_Description, PackagingMaterialId, Packaging_Material_Code, Packaging_Material_Description, PackagingMaterialSupplierId, Supplier_Code, Supplier_Description, Current_Available_Stock, Current_In_Use, PackagingMaterialTypeId, Packaging_Material_Type_Code, Packaging_Material_Type_Description}
            rowvw_PackagingTransactionReportRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowvw_PackagingTransactionReportRow)
            Return rowvw_PackagingTransactionReportRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_PackagingTransactionReportDataTable = CType(MyBase.Clone,vw_PackagingTransactionReportDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_PackagingTransactionReportDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnTransHeaderId = MyBase.Columns("TransHeaderId")
            Me.columnTransaction_Date = MyBase.Columns("Transaction Date")
            Me.columnTransPackagingMaterialInventoryId = MyBase.Columns("TransPackagingMaterialInventoryId")
            Me.columnAdjusted_Available_Stock = MyBase.Columns("Adjusted Available Stock")
            Me.columnAdjusted_In_Use = MyBase.Columns("Adjusted In Use")
            Me.columnReference = MyBase.Columns("Reference")
            Me.columnCost_Price = MyBase.Columns("Cost Price")
            Me.columnTransTypeId = MyBase.Columns("TransTypeId")
            Me.columnOrder_Type_Code = MyBase.Columns("Order Type Code")
            Me.columnOrder_Type_Description = MyBase.Columns("Order Type Description")
            Me.columnAppUserId = MyBase.Columns("AppUserId")
            Me.columnUser_Name = MyBase.Columns("User Name")
            Me.columnFacilityId = MyBase.Columns("FacilityId")
            Me.columnFacility_Code = MyBase.Columns("Facility Code")
            Me.columnFacility_Description = MyBase.Columns("Facility Description")
            Me.columnPackagingMaterialId = MyBase.Columns("PackagingMaterialId")
            Me.columnPackaging_Material_Code = MyBase.Columns("Packaging Material Code")
            Me.columnPackaging_Material_Description = MyBase.Columns("Packaging Material Description")
            Me.columnPackagingMaterialSupplierId = MyBase.Columns("PackagingMaterialSupplierId")
            Me.columnSupplier_Code = MyBase.Columns("Supplier Code")
            Me.columnSupplier_Description = MyBase.Columns("Supplier Description")
            Me.columnCurrent_Available_Stock = MyBase.Columns("Current Available Stock")
            Me.columnCurrent_In_Use = MyBase.Columns("Current In Use")
            Me.columnPackagingMaterialTypeId = MyBase.Columns("PackagingMaterialTypeId")
            Me.columnPackaging_Material_Type_Code = MyBase.Columns("Packaging Material Type Code")
            Me.columnPackaging_Material_Type_Description = MyBase.Columns("Packaging Material Type Description")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnTransHeaderId = New Global.System.Data.DataColumn("TransHeaderId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransHeaderId)
            Me.columnTransaction_Date = New Global.System.Data.DataColumn("Transaction Date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransaction_Date)
            Me.columnTransPackagingMaterialInventoryId = New Global.System.Data.DataColumn("TransPackagingMaterialInventoryId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransPackagingMaterialInventoryId)
            Me.columnAdjusted_Available_Stock = New Global.System.Data.DataColumn("Adjusted Available Stock", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAdjusted_Available_Stock)
            Me.columnAdjusted_In_Use = New Global.System.Data.DataColumn("Adjusted In Use", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAdjusted_In_Use)
            Me.columnReference = New Global.System.Data.DataColumn("Reference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReference)
            Me.columnCost_Price = New Global.System.Data.DataColumn("Cost Price", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCost_Price)
            Me.columnTransTypeId = New Global.System.Data.DataColumn("TransTypeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransTypeId)
            Me.columnOrder_Type_Code = New Global.System.Data.DataColumn("Order Type Code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrder_Type_Code)
            Me.columnOrder_Type_Description = New Global.System.Data.DataColumn("Order Type Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrder_Type_Description)
            Me.columnAppUserId = New Global.System.Data.DataColumn("AppUserId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAppUserId)
            Me.columnUser_Name = New Global.System.Data.DataColumn("User Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_Name)
            Me.columnFacilityId = New Global.System.Data.DataColumn("FacilityId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacilityId)
            Me.columnFacility_Code = New Global.System.Data.DataColumn("Facility Code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacility_Code)
            Me.columnFacility_Description = New Global.System.Data.DataColumn("Facility Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacility_Description)
            Me.columnPackagingMaterialId = New Global.System.Data.DataColumn("PackagingMaterialId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialId)
            Me.columnPackaging_Material_Code = New Global.System.Data.DataColumn("Packaging Material Code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackaging_Material_Code)
            Me.columnPackaging_Material_Description = New Global.System.Data.DataColumn("Packaging Material Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackaging_Material_Description)
            Me.columnPackagingMaterialSupplierId = New Global.System.Data.DataColumn("PackagingMaterialSupplierId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialSupplierId)
            Me.columnSupplier_Code = New Global.System.Data.DataColumn("Supplier Code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplier_Code)
            Me.columnSupplier_Description = New Global.System.Data.DataColumn("Supplier Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplier_Description)
            Me.columnCurrent_Available_Stock = New Global.System.Data.DataColumn("Current Available Stock", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCurrent_Available_Stock)
            Me.columnCurrent_In_Use = New Global.System.Data.DataColumn("Current In Use", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCurrent_In_Use)
            Me.columnPackagingMaterialTypeId = New Global.System.Data.DataColumn("PackagingMaterialTypeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingMaterialTypeId)
            Me.columnPackaging_Material_Type_Code = New Global.System.Data.DataColumn("Packaging Material Type Code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackaging_Material_Type_Code)
            Me.columnPackaging_Material_Type_Description = New Global.System.Data.DataColumn("Packaging Material Type Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackaging_Material_Type_Description)
            Me.columnTransHeaderId.AllowDBNull = false
            Me.columnTransaction_Date.AllowDBNull = false
            Me.columnTransPackagingMaterialInventoryId.AllowDBNull = false
            Me.columnAdjusted_Available_Stock.AllowDBNull = false
            Me.columnAdjusted_In_Use.AllowDBNull = false
            Me.columnReference.AllowDBNull = false
            Me.columnReference.MaxLength = 50
            Me.columnCost_Price.AllowDBNull = false
            Me.columnTransTypeId.AllowDBNull = false
            Me.columnOrder_Type_Code.AllowDBNull = false
            Me.columnOrder_Type_Code.MaxLength = 10
            Me.columnOrder_Type_Description.AllowDBNull = false
            Me.columnOrder_Type_Description.MaxLength = 50
            Me.columnAppUserId.AllowDBNull = false
            Me.columnUser_Name.AllowDBNull = false
            Me.columnUser_Name.MaxLength = 50
            Me.columnFacilityId.AllowDBNull = false
            Me.columnFacility_Code.AllowDBNull = false
            Me.columnFacility_Code.MaxLength = 10
            Me.columnFacility_Description.AllowDBNull = false
            Me.columnFacility_Description.MaxLength = 50
            Me.columnPackagingMaterialId.AllowDBNull = false
            Me.columnPackaging_Material_Code.AllowDBNull = false
            Me.columnPackaging_Material_Code.MaxLength = 15
            Me.columnPackaging_Material_Description.AllowDBNull = false
            Me.columnPackaging_Material_Description.MaxLength = 50
            Me.columnPackagingMaterialSupplierId.AllowDBNull = false
            Me.columnSupplier_Code.AllowDBNull = false
            Me.columnSupplier_Code.MaxLength = 10
            Me.columnSupplier_Description.AllowDBNull = false
            Me.columnSupplier_Description.MaxLength = 50
            Me.columnCurrent_Available_Stock.AllowDBNull = false
            Me.columnCurrent_In_Use.AllowDBNull = false
            Me.columnPackagingMaterialTypeId.AllowDBNull = false
            Me.columnPackaging_Material_Type_Code.AllowDBNull = false
            Me.columnPackaging_Material_Type_Code.MaxLength = 20
            Me.columnPackaging_Material_Type_Description.AllowDBNull = false
            Me.columnPackaging_Material_Type_Description.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function Newvw_PackagingTransactionReportRow() As vw_PackagingTransactionReportRow
            Return CType(Me.NewRow,vw_PackagingTransactionReportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New vw_PackagingTransactionReportRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(vw_PackagingTransactionReportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent vw_PackagingTransactionReportRowChanged(Me, New vw_PackagingTransactionReportRowChangeEvent(CType(e.Row,vw_PackagingTransactionReportRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent vw_PackagingTransactionReportRowChanging(Me, New vw_PackagingTransactionReportRowChangeEvent(CType(e.Row,vw_PackagingTransactionReportRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent vw_PackagingTransactionReportRowDeleted(Me, New vw_PackagingTransactionReportRowChangeEvent(CType(e.Row,vw_PackagingTransactionReportRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent vw_PackagingTransactionReportRowDeleting(Me, New vw_PackagingTransactionReportRowChangeEvent(CType(e.Row,vw_PackagingTransactionReportRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub Removevw_PackagingTransactionReportRow(ByVal row As vw_PackagingTransactionReportRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As PackagingTransactionReportDataSource = New PackagingTransactionReportDataSource()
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
            attribute2.FixedValue = "vw_PackagingTransactionReportDataTable"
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
    Public Class vw_PackagingTransactionReportRow
        Inherits Global.System.Data.DataRow
        
        Private tablevw_PackagingTransactionReport As vw_PackagingTransactionReportDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablevw_PackagingTransactionReport = CType(Me.Table,vw_PackagingTransactionReportDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TransHeaderId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.TransHeaderIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.TransHeaderIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Transaction_Date() As Date
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Transaction_DateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Transaction_DateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TransPackagingMaterialInventoryId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.TransPackagingMaterialInventoryIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.TransPackagingMaterialInventoryIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Adjusted_Available_Stock() As Decimal
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Adjusted_Available_StockColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Adjusted_Available_StockColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Adjusted_In_Use() As Decimal
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Adjusted_In_UseColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Adjusted_In_UseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Reference() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.ReferenceColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.ReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Cost_Price() As Decimal
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Cost_PriceColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Cost_PriceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TransTypeId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.TransTypeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.TransTypeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Order_Type_Code() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Order_Type_CodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Order_Type_CodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Order_Type_Description() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Order_Type_DescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Order_Type_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property AppUserId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.AppUserIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.AppUserIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property User_Name() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.User_NameColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.User_NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FacilityId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.FacilityIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.FacilityIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Facility_Code() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Facility_CodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Facility_CodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Facility_Description() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Facility_DescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Facility_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.PackagingMaterialIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.PackagingMaterialIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Packaging_Material_Code() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Packaging_Material_CodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Packaging_Material_CodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Packaging_Material_Description() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Packaging_Material_DescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Packaging_Material_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialSupplierId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.PackagingMaterialSupplierIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.PackagingMaterialSupplierIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Supplier_Code() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Supplier_CodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Supplier_CodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Supplier_Description() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Supplier_DescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Supplier_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Current_Available_Stock() As Decimal
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Current_Available_StockColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Current_Available_StockColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Current_In_Use() As Decimal
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Current_In_UseColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Current_In_UseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackagingMaterialTypeId() As Integer
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.PackagingMaterialTypeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.PackagingMaterialTypeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Packaging_Material_Type_Code() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Packaging_Material_Type_CodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Packaging_Material_Type_CodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Packaging_Material_Type_Description() As String
            Get
                Return CType(Me(Me.tablevw_PackagingTransactionReport.Packaging_Material_Type_DescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PackagingTransactionReport.Packaging_Material_Type_DescriptionColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class vw_PackagingTransactionReportRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As vw_PackagingTransactionReportRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As vw_PackagingTransactionReportRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Row() As vw_PackagingTransactionReportRow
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
