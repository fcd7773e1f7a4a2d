Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("PalletReportDataSource"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class PalletReportDataSource
    Inherits Global.System.Data.DataSet
    
    Private tablevw_PalletReport As vw_PalletReportDataTable
    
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
            If (Not (ds.Tables("vw_PalletReport")) Is Nothing) Then
                MyBase.Tables.Add(New vw_PalletReportDataTable(ds.Tables("vw_PalletReport")))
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
    Public ReadOnly Property vw_PalletReport() As vw_PalletReportDataTable
        Get
            Return Me.tablevw_PalletReport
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
        Dim cln As PalletReportDataSource = CType(MyBase.Clone,PalletReportDataSource)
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
            If (Not (ds.Tables("vw_PalletReport")) Is Nothing) Then
                MyBase.Tables.Add(New vw_PalletReportDataTable(ds.Tables("vw_PalletReport")))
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
        Me.tablevw_PalletReport = CType(MyBase.Tables("vw_PalletReport"),vw_PalletReportDataTable)
        If (initTable = true) Then
            If (Not (Me.tablevw_PalletReport) Is Nothing) Then
                Me.tablevw_PalletReport.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "PalletReportDataSource"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/PalletReportDataSource.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablevw_PalletReport = New vw_PalletReportDataTable()
        MyBase.Tables.Add(Me.tablevw_PalletReport)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializevw_PalletReport() As Boolean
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
        Dim ds As PalletReportDataSource = New PalletReportDataSource()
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
    Public Delegate Sub vw_PalletReportRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_PalletReportRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class vw_PalletReportDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_PalletReportRow)
        
        Private columnPalletId As Global.System.Data.DataColumn
        
        Private columnPalletNumber As Global.System.Data.DataColumn
        
        Private columnFullPalletNumber As Global.System.Data.DataColumn
        
        Private columnAllowMixedMaterial As Global.System.Data.DataColumn
        
        Private columnMixedMaterial As Global.System.Data.DataColumn
        
        Private columnPalletStatusID As Global.System.Data.DataColumn
        
        Private columnPalletStatusDescription As Global.System.Data.DataColumn
        
        Private columnPalletTypeID As Global.System.Data.DataColumn
        
        Private columnPalletTypeCode As Global.System.Data.DataColumn
        
        Private columnPalletTypeDescription As Global.System.Data.DataColumn
        
        Private columnIsBinPalletType As Global.System.Data.DataColumn
        
        Private columnFacilityId As Global.System.Data.DataColumn
        
        Private columnFacilityCode As Global.System.Data.DataColumn
        
        Private columnFacilityDescription As Global.System.Data.DataColumn
        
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
        
        Private columnProductSizeId As Global.System.Data.DataColumn
        
        Private columnProductSizeCode As Global.System.Data.DataColumn
        
        Private columnProductSizeDescription As Global.System.Data.DataColumn
        
        Private columnProductColourId As Global.System.Data.DataColumn
        
        Private columnProductColourCode As Global.System.Data.DataColumn
        
        Private columnProductColourDescription As Global.System.Data.DataColumn
        
        Private columnBrandID As Global.System.Data.DataColumn
        
        Private columnBrandCode As Global.System.Data.DataColumn
        
        Private columnBrandDescription As Global.System.Data.DataColumn
        
        Private columnLocationRoomId As Global.System.Data.DataColumn
        
        Private columnLocationRoomCode As Global.System.Data.DataColumn
        
        Private columnLocationRoomDescription As Global.System.Data.DataColumn
        
        Private columnLocationRowId As Global.System.Data.DataColumn
        
        Private columnLocationRowCode As Global.System.Data.DataColumn
        
        Private columnLocationColumn As Global.System.Data.DataColumn
        
        Private columnDespatchID As Global.System.Data.DataColumn
        
        Private columnDespatchRef As Global.System.Data.DataColumn
        
        Private columnDespatchDate As Global.System.Data.DataColumn
        
        Private columnPackQuantity As Global.System.Data.DataColumn
        
        Private columnPackProductId As Global.System.Data.DataColumn
        
        Private columnPackProductCode As Global.System.Data.DataColumn
        
        Private columnPackProductDescription As Global.System.Data.DataColumn
        
        Private columnPackVarietyId As Global.System.Data.DataColumn
        
        Private columnPackVarietyCode As Global.System.Data.DataColumn
        
        Private columnPackVarietyDescription As Global.System.Data.DataColumn
        
        Private columnPackGradeId As Global.System.Data.DataColumn
        
        Private columnPackGradeCode As Global.System.Data.DataColumn
        
        Private columnPackGradeDescription As Global.System.Data.DataColumn
        
        Private columnPackProduceId As Global.System.Data.DataColumn
        
        Private columnPackProduceCode As Global.System.Data.DataColumn
        
        Private columnPackProduceDescription As Global.System.Data.DataColumn
        
        Private columnPackHandlingUnitId As Global.System.Data.DataColumn
        
        Private columnPackHandlingUnitCode As Global.System.Data.DataColumn
        
        Private columnPackHandlingUnitDescription As Global.System.Data.DataColumn
        
        Private columnPackProductSizeId As Global.System.Data.DataColumn
        
        Private columnPackProductSizeCode As Global.System.Data.DataColumn
        
        Private columnPackProductSizeDescription As Global.System.Data.DataColumn
        
        Private columnPackProductColourId As Global.System.Data.DataColumn
        
        Private columnPackProductColourCode As Global.System.Data.DataColumn
        
        Private columnPackProductColourDescription As Global.System.Data.DataColumn
        
        Private columnPackBrandId As Global.System.Data.DataColumn
        
        Private columnPackBrandCode As Global.System.Data.DataColumn
        
        Private columnPackBrandDescription As Global.System.Data.DataColumn
        
        Private columnPackBatchId As Global.System.Data.DataColumn
        
        Private columnPackBatchCode As Global.System.Data.DataColumn
        
        Private columnPackPlantingId As Global.System.Data.DataColumn
        
        Private columnPackPlantingCode As Global.System.Data.DataColumn
        
        Private columnPackSupplierModuleId As Global.System.Data.DataColumn
        
        Private columnPackSupplierModuleCode As Global.System.Data.DataColumn
        
        Private columnPackSupplierModuleDescription As Global.System.Data.DataColumn
        
        Private columnPackSupplierId As Global.System.Data.DataColumn
        
        Private columnPackSupplierCode As Global.System.Data.DataColumn
        
        Private columnPackSupplierDescription As Global.System.Data.DataColumn
        
        Private columnPackedOnDate As Global.System.Data.DataColumn
        
        Private columnHarvestDate As Global.System.Data.DataColumn
        
        Private columnDaysSincePacked As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "vw_PalletReport"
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
        Public ReadOnly Property PalletIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PalletNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property FullPalletNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFullPalletNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property AllowMixedMaterialColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAllowMixedMaterial
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MixedMaterialColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMixedMaterial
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
        Public ReadOnly Property IsBinPalletTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsBinPalletType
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
        Public ReadOnly Property FacilityCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFacilityCode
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
        Public ReadOnly Property ProductColourIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductColourId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductColourCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductColourCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ProductColourDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductColourDescription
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
        Public ReadOnly Property LocationRoomIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLocationRoomId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LocationRoomCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLocationRoomCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LocationRoomDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLocationRoomDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LocationRowIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLocationRowId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LocationRowCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLocationRowCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property LocationColumnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLocationColumn
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DespatchIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDespatchID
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
        Public ReadOnly Property PackQuantityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackQuantity
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProductIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProductId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProductCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProductCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProductDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProductDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackVarietyIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackVarietyId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackVarietyCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackVarietyCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackVarietyDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackVarietyDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackGradeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackGradeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackGradeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackGradeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackGradeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackGradeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProduceIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProduceId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProduceCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProduceCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProduceDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProduceDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackHandlingUnitIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackHandlingUnitId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackHandlingUnitCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackHandlingUnitCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackHandlingUnitDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackHandlingUnitDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProductSizeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProductSizeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProductSizeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProductSizeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProductSizeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProductSizeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProductColourIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProductColourId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProductColourCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProductColourCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackProductColourDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackProductColourDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackBrandIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackBrandId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackBrandCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackBrandCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackBrandDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackBrandDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackBatchIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackBatchId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackBatchCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackBatchCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackPlantingIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackPlantingId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackPlantingCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackPlantingCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackSupplierModuleIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackSupplierModuleId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackSupplierModuleCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackSupplierModuleCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackSupplierModuleDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackSupplierModuleDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackSupplierIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackSupplierId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackSupplierCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackSupplierCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PackSupplierDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackSupplierDescription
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
        Public ReadOnly Property HarvestDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHarvestDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DaysSincePackedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDaysSincePacked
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As vw_PalletReportRow
            Get
                Return CType(Me.Rows(index),vw_PalletReportRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PalletReportRowChanging As vw_PalletReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PalletReportRowChanged As vw_PalletReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PalletReportRowDeleting As vw_PalletReportRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_PalletReportRowDeleted As vw_PalletReportRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub Addvw_PalletReportRow(ByVal row As vw_PalletReportRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function Addvw_PalletReportRow( _
                    ByVal PalletId As Integer,  _
                    ByVal PalletNumber As Integer,  _
                    ByVal FullPalletNumber As String,  _
                    ByVal AllowMixedMaterial As Boolean,  _
                    ByVal MixedMaterial As Boolean,  _
                    ByVal PalletStatusID As Integer,  _
                    ByVal PalletStatusDescription As String,  _
                    ByVal PalletTypeID As Integer,  _
                    ByVal PalletTypeCode As String,  _
                    ByVal PalletTypeDescription As String,  _
                    ByVal IsBinPalletType As Boolean,  _
                    ByVal FacilityId As Integer,  _
                    ByVal FacilityCode As String,  _
                    ByVal FacilityDescription As String,  _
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
                    ByVal ProductSizeId As Integer,  _
                    ByVal ProductSizeCode As String,  _
                    ByVal ProductSizeDescription As String,  _
                    ByVal ProductColourId As Integer,  _
                    ByVal ProductColourCode As String,  _
                    ByVal ProductColourDescription As String,  _
                    ByVal BrandID As Integer,  _
                    ByVal BrandCode As String,  _
                    ByVal BrandDescription As String,  _
                    ByVal LocationRoomId As Integer,  _
                    ByVal LocationRoomCode As String,  _
                    ByVal LocationRoomDescription As String,  _
                    ByVal LocationRowId As Integer,  _
                    ByVal LocationRowCode As String,  _
                    ByVal LocationColumn As Integer,  _
                    ByVal DespatchID As Integer,  _
                    ByVal DespatchRef As String,  _
                    ByVal DespatchDate As Date,  _
                    ByVal PackQuantity As Integer,  _
                    ByVal PackProductId As Integer,  _
                    ByVal PackProductCode As String,  _
                    ByVal PackProductDescription As String,  _
                    ByVal PackVarietyId As Integer,  _
                    ByVal PackVarietyCode As String,  _
                    ByVal PackVarietyDescription As String,  _
                    ByVal PackGradeId As Integer,  _
                    ByVal PackGradeCode As String,  _
                    ByVal PackGradeDescription As String,  _
                    ByVal PackProduceId As Integer,  _
                    ByVal PackProduceCode As String,  _
                    ByVal PackProduceDescription As String,  _
                    ByVal PackHandlingUnitId As Integer,  _
                    ByVal PackHandlingUnitCode As String,  _
                    ByVal PackHandlingUnitDescription As String,  _
                    ByVal PackProductSizeId As Integer,  _
                    ByVal PackProductSizeCode As String,  _
                    ByVal PackProductSizeDescription As String,  _
                    ByVal PackProductColourId As Integer,  _
                    ByVal PackProductColourCode As String,  _
                    ByVal PackProductColourDescription As String,  _
                    ByVal PackBrandId As Integer,  _
                    ByVal PackBrandCode As String,  _
                    ByVal PackBrandDescription As String,  _
                    ByVal PackBatchId As Integer,  _
                    ByVal PackBatchCode As String,  _
                    ByVal PackPlantingId As Integer,  _
                    ByVal PackPlantingCode As String,  _
                    ByVal PackSupplierModuleId As Integer,  _
                    ByVal PackSupplierModuleCode As String,  _
                    ByVal PackSupplierModuleDescription As String,  _
                    ByVal PackSupplierId As Integer,  _
                    ByVal PackSupplierCode As String,  _
                    ByVal PackSupplierDescription As String,  _
                    ByVal PackedOnDate As Date,  _
                    ByVal HarvestDate As Date,  _
                    ByVal DaysSincePacked As Integer) As vw_PalletReportRow
            Dim rowvw_PalletReportRow As vw_PalletReportRow = CType(Me.NewRow,vw_PalletReportRow)
            Dim columnValuesArray() As Object = New Object() {PalletId, PalletNumber, FullPalletNumber, AllowMixedMaterial, MixedMaterial, PalletStatusID, PalletStatusDescription, PalletTypeID, PalletTypeCode, PalletTypeDescription, IsBinPalletType, FacilityId, FacilityCode, FacilityDescription, ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, ProduceId, ProduceCode, ProduceDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, ProductColourId, ProductColourCode, ProductColourDescription, BrandID, BrandCode, BrandDescription, LocationRoomId, LocationRoomCode, LocationRoomDescription, LocationRowId, LocationRowCode, LocationColumn, DespatchID, DespatchRef, DespatchDate, PackQuantity, PackProductId, PackProductCode, PackProductDescription, PackVarietyId, PackVarietyCode, PackVarietyDescription, PackGradeId, PackGradeCode, PackGradeDescription, PackProduceId, PackProduceCode, PackProduceDescription, PackHandlingUnitId, PackHandlingUnitCode, PackHandlingUnitDescription, PackProductSizeId, PackProductSizeCode, PackProductSizeDescription, PackProductColourId, PackProductColourCode, PackProductColourDescription, PackBrandId, PackBrandCode, PackBrandDescription, PackBatchId, PackBatchCode, PackPlantingId, PackPlantingCode, PackSupplierModuleId, PackSupplierModuleCode, PackSupplierModuleDescription, PackSupplierId, PackSupplierCode, PackSupplierDescription, PackedOnDate, HarvestDate, DaysSincePacked}
            rowvw_PalletReportRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowvw_PalletReportRow)
            Return rowvw_PalletReportRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_PalletReportDataTable = CType(MyBase.Clone,vw_PalletReportDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_PalletReportDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnPalletId = MyBase.Columns("PalletId")
            Me.columnPalletNumber = MyBase.Columns("PalletNumber")
            Me.columnFullPalletNumber = MyBase.Columns("FullPalletNumber")
            Me.columnAllowMixedMaterial = MyBase.Columns("AllowMixedMaterial")
            Me.columnMixedMaterial = MyBase.Columns("MixedMaterial")
            Me.columnPalletStatusID = MyBase.Columns("PalletStatusID")
            Me.columnPalletStatusDescription = MyBase.Columns("PalletStatusDescription")
            Me.columnPalletTypeID = MyBase.Columns("PalletTypeID")
            Me.columnPalletTypeCode = MyBase.Columns("PalletTypeCode")
            Me.columnPalletTypeDescription = MyBase.Columns("PalletTypeDescription")
            Me.columnIsBinPalletType = MyBase.Columns("IsBinPalletType")
            Me.columnFacilityId = MyBase.Columns("FacilityId")
            Me.columnFacilityCode = MyBase.Columns("FacilityCode")
            Me.columnFacilityDescription = MyBase.Columns("FacilityDescription")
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
            Me.columnProductSizeId = MyBase.Columns("ProductSizeId")
            Me.columnProductSizeCode = MyBase.Columns("ProductSizeCode")
            Me.columnProductSizeDescription = MyBase.Columns("ProductSizeDescription")
            Me.columnProductColourId = MyBase.Columns("ProductColourId")
            Me.columnProductColourCode = MyBase.Columns("ProductColourCode")
            Me.columnProductColourDescription = MyBase.Columns("ProductColourDescription")
            Me.columnBrandID = MyBase.Columns("BrandID")
            Me.columnBrandCode = MyBase.Columns("BrandCode")
            Me.columnBrandDescription = MyBase.Columns("BrandDescription")
            Me.columnLocationRoomId = MyBase.Columns("LocationRoomId")
            Me.columnLocationRoomCode = MyBase.Columns("LocationRoomCode")
            Me.columnLocationRoomDescription = MyBase.Columns("LocationRoomDescription")
            Me.columnLocationRowId = MyBase.Columns("LocationRowId")
            Me.columnLocationRowCode = MyBase.Columns("LocationRowCode")
            Me.columnLocationColumn = MyBase.Columns("LocationColumn")
            Me.columnDespatchID = MyBase.Columns("DespatchID")
            Me.columnDespatchRef = MyBase.Columns("DespatchRef")
            Me.columnDespatchDate = MyBase.Columns("DespatchDate")
            Me.columnPackQuantity = MyBase.Columns("PackQuantity")
            Me.columnPackProductId = MyBase.Columns("PackProductId")
            Me.columnPackProductCode = MyBase.Columns("PackProductCode")
            Me.columnPackProductDescription = MyBase.Columns("PackProductDescription")
            Me.columnPackVarietyId = MyBase.Columns("PackVarietyId")
            Me.columnPackVarietyCode = MyBase.Columns("PackVarietyCode")
            Me.columnPackVarietyDescription = MyBase.Columns("PackVarietyDescription")
            Me.columnPackGradeId = MyBase.Columns("PackGradeId")
            Me.columnPackGradeCode = MyBase.Columns("PackGradeCode")
            Me.columnPackGradeDescription = MyBase.Columns("PackGradeDescription")
            Me.columnPackProduceId = MyBase.Columns("PackProduceId")
            Me.columnPackProduceCode = MyBase.Columns("PackProduceCode")
            Me.columnPackProduceDescription = MyBase.Columns("PackProduceDescription")
            Me.columnPackHandlingUnitId = MyBase.Columns("PackHandlingUnitId")
            Me.columnPackHandlingUnitCode = MyBase.Columns("PackHandlingUnitCode")
            Me.columnPackHandlingUnitDescription = MyBase.Columns("PackHandlingUnitDescription")
            Me.columnPackProductSizeId = MyBase.Columns("PackProductSizeId")
            Me.columnPackProductSizeCode = MyBase.Columns("PackProductSizeCode")
            Me.columnPackProductSizeDescription = MyBase.Columns("PackProductSizeDescription")
            Me.columnPackProductColourId = MyBase.Columns("PackProductColourId")
            Me.columnPackProductColourCode = MyBase.Columns("PackProductColourCode")
            Me.columnPackProductColourDescription = MyBase.Columns("PackProductColourDescription")
            Me.columnPackBrandId = MyBase.Columns("PackBrandId")
            Me.columnPackBrandCode = MyBase.Columns("PackBrandCode")
            Me.columnPackBrandDescription = MyBase.Columns("PackBrandDescription")
            Me.columnPackBatchId = MyBase.Columns("PackBatchId")
            Me.columnPackBatchCode = MyBase.Columns("PackBatchCode")
            Me.columnPackPlantingId = MyBase.Columns("PackPlantingId")
            Me.columnPackPlantingCode = MyBase.Columns("PackPlantingCode")
            Me.columnPackSupplierModuleId = MyBase.Columns("PackSupplierModuleId")
            Me.columnPackSupplierModuleCode = MyBase.Columns("PackSupplierModuleCode")
            Me.columnPackSupplierModuleDescription = MyBase.Columns("PackSupplierModuleDescription")
            Me.columnPackSupplierId = MyBase.Columns("PackSupplierId")
            Me.columnPackSupplierCode = MyBase.Columns("PackSupplierCode")
            Me.columnPackSupplierDescription = MyBase.Columns("PackSupplierDescription")
            Me.columnPackedOnDate = MyBase.Columns("PackedOnDate")
            Me.columnHarvestDate = MyBase.Columns("HarvestDate")
            Me.columnDaysSincePacked = MyBase.Columns("DaysSincePacked")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnPalletId = New Global.System.Data.DataColumn("PalletId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletId)
            Me.columnPalletNumber = New Global.System.Data.DataColumn("PalletNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletNumber)
            Me.columnFullPalletNumber = New Global.System.Data.DataColumn("FullPalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFullPalletNumber)
            Me.columnAllowMixedMaterial = New Global.System.Data.DataColumn("AllowMixedMaterial", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAllowMixedMaterial)
            Me.columnMixedMaterial = New Global.System.Data.DataColumn("MixedMaterial", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMixedMaterial)
            Me.columnPalletStatusID = New Global.System.Data.DataColumn("PalletStatusID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletStatusID)
            Me.columnPalletStatusDescription = New Global.System.Data.DataColumn("PalletStatusDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletStatusDescription)
            Me.columnPalletTypeID = New Global.System.Data.DataColumn("PalletTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeID)
            Me.columnPalletTypeCode = New Global.System.Data.DataColumn("PalletTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeCode)
            Me.columnPalletTypeDescription = New Global.System.Data.DataColumn("PalletTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeDescription)
            Me.columnIsBinPalletType = New Global.System.Data.DataColumn("IsBinPalletType", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsBinPalletType)
            Me.columnFacilityId = New Global.System.Data.DataColumn("FacilityId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacilityId)
            Me.columnFacilityCode = New Global.System.Data.DataColumn("FacilityCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacilityCode)
            Me.columnFacilityDescription = New Global.System.Data.DataColumn("FacilityDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFacilityDescription)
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
            Me.columnProductSizeId = New Global.System.Data.DataColumn("ProductSizeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeId)
            Me.columnProductSizeCode = New Global.System.Data.DataColumn("ProductSizeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeCode)
            Me.columnProductSizeDescription = New Global.System.Data.DataColumn("ProductSizeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeDescription)
            Me.columnProductColourId = New Global.System.Data.DataColumn("ProductColourId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductColourId)
            Me.columnProductColourCode = New Global.System.Data.DataColumn("ProductColourCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductColourCode)
            Me.columnProductColourDescription = New Global.System.Data.DataColumn("ProductColourDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductColourDescription)
            Me.columnBrandID = New Global.System.Data.DataColumn("BrandID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandID)
            Me.columnBrandCode = New Global.System.Data.DataColumn("BrandCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandCode)
            Me.columnBrandDescription = New Global.System.Data.DataColumn("BrandDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandDescription)
            Me.columnLocationRoomId = New Global.System.Data.DataColumn("LocationRoomId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLocationRoomId)
            Me.columnLocationRoomCode = New Global.System.Data.DataColumn("LocationRoomCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLocationRoomCode)
            Me.columnLocationRoomDescription = New Global.System.Data.DataColumn("LocationRoomDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLocationRoomDescription)
            Me.columnLocationRowId = New Global.System.Data.DataColumn("LocationRowId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLocationRowId)
            Me.columnLocationRowCode = New Global.System.Data.DataColumn("LocationRowCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLocationRowCode)
            Me.columnLocationColumn = New Global.System.Data.DataColumn("LocationColumn", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLocationColumn)
            Me.columnDespatchID = New Global.System.Data.DataColumn("DespatchID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchID)
            Me.columnDespatchRef = New Global.System.Data.DataColumn("DespatchRef", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchRef)
            Me.columnDespatchDate = New Global.System.Data.DataColumn("DespatchDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDespatchDate)
            Me.columnPackQuantity = New Global.System.Data.DataColumn("PackQuantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackQuantity)
            Me.columnPackProductId = New Global.System.Data.DataColumn("PackProductId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProductId)
            Me.columnPackProductCode = New Global.System.Data.DataColumn("PackProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProductCode)
            Me.columnPackProductDescription = New Global.System.Data.DataColumn("PackProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProductDescription)
            Me.columnPackVarietyId = New Global.System.Data.DataColumn("PackVarietyId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackVarietyId)
            Me.columnPackVarietyCode = New Global.System.Data.DataColumn("PackVarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackVarietyCode)
            Me.columnPackVarietyDescription = New Global.System.Data.DataColumn("PackVarietyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackVarietyDescription)
            Me.columnPackGradeId = New Global.System.Data.DataColumn("PackGradeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackGradeId)
            Me.columnPackGradeCode = New Global.System.Data.DataColumn("PackGradeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackGradeCode)
            Me.columnPackGradeDescription = New Global.System.Data.DataColumn("PackGradeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackGradeDescription)
            Me.columnPackProduceId = New Global.System.Data.DataColumn("PackProduceId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProduceId)
            Me.columnPackProduceCode = New Global.System.Data.DataColumn("PackProduceCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProduceCode)
            Me.columnPackProduceDescription = New Global.System.Data.DataColumn("PackProduceDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProduceDescription)
            Me.columnPackHandlingUnitId = New Global.System.Data.DataColumn("PackHandlingUnitId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackHandlingUnitId)
            Me.columnPackHandlingUnitCode = New Global.System.Data.DataColumn("PackHandlingUnitCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackHandlingUnitCode)
            Me.columnPackHandlingUnitDescription = New Global.System.Data.DataColumn("PackHandlingUnitDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackHandlingUnitDescription)
            Me.columnPackProductSizeId = New Global.System.Data.DataColumn("PackProductSizeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProductSizeId)
            Me.columnPackProductSizeCode = New Global.System.Data.DataColumn("PackProductSizeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProductSizeCode)
            Me.columnPackProductSizeDescription = New Global.System.Data.DataColumn("PackProductSizeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProductSizeDescription)
            Me.columnPackProductColourId = New Global.System.Data.DataColumn("PackProductColourId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProductColourId)
            Me.columnPackProductColourCode = New Global.System.Data.DataColumn("PackProductColourCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProductColourCode)
            Me.columnPackProductColourDescription = New Global.System.Data.DataColumn("PackProductColourDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackProductColourDescription)
            Me.columnPackBrandId = New Global.System.Data.DataColumn("PackBrandId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackBrandId)
            Me.columnPackBrandCode = New Global.System.Data.DataColumn("PackBrandCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackBrandCode)
            Me.columnPackBrandDescription = New Global.System.Data.DataColumn("PackBrandDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackBrandDescription)
            Me.columnPackBatchId = New Global.System.Data.DataColumn("PackBatchId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackBatchId)
            Me.columnPackBatchCode = New Global.System.Data.DataColumn("PackBatchCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackBatchCode)
            Me.columnPackPlantingId = New Global.System.Data.DataColumn("PackPlantingId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackPlantingId)
            Me.columnPackPlantingCode = New Global.System.Data.DataColumn("PackPlantingCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackPlantingCode)
            Me.columnPackSupplierModuleId = New Global.System.Data.DataColumn("PackSupplierModuleId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackSupplierModuleId)
            Me.columnPackSupplierModuleCode = New Global.System.Data.DataColumn("PackSupplierModuleCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackSupplierModuleCode)
            Me.columnPackSupplierModuleDescription = New Global.System.Data.DataColumn("PackSupplierModuleDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackSupplierModuleDescription)
            Me.columnPackSupplierId = New Global.System.Data.DataColumn("PackSupplierId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackSupplierId)
            Me.columnPackSupplierCode = New Global.System.Data.DataColumn("PackSupplierCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackSupplierCode)
            Me.columnPackSupplierDescription = New Global.System.Data.DataColumn("PackSupplierDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackSupplierDescription)
            Me.columnPackedOnDate = New Global.System.Data.DataColumn("PackedOnDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackedOnDate)
            Me.columnHarvestDate = New Global.System.Data.DataColumn("HarvestDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHarvestDate)
            Me.columnDaysSincePacked = New Global.System.Data.DataColumn("DaysSincePacked", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDaysSincePacked)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnPalletId, Me.columnPalletStatusID, Me.columnPalletTypeID, Me.columnFacilityId, Me.columnProductId, Me.columnVarietyId, Me.columnGradeId, Me.columnProduceId, Me.columnHandlingUnitId, Me.columnProductSizeId, Me.columnProductColourId, Me.columnBrandID, Me.columnLocationRoomId, Me.columnLocationRowId, Me.columnDespatchID, Me.columnPackProductId, Me.columnPackVarietyId, Me.columnPackGradeId, Me.columnPackProduceId, Me.columnPackHandlingUnitId, Me.columnPackProductSizeId, Me.columnPackProductColourId, Me.columnPackBrandId, Me.columnPackBatchId, Me.columnPackPlantingId, Me.columnPackSupplierModuleId, Me.columnPackSupplierId}, false))
            Me.columnPalletId.AllowDBNull = false
            Me.columnPalletNumber.AllowDBNull = false
            Me.columnFullPalletNumber.AllowDBNull = false
            Me.columnFullPalletNumber.MaxLength = 50
            Me.columnAllowMixedMaterial.AllowDBNull = false
            Me.columnMixedMaterial.AllowDBNull = false
            Me.columnPalletStatusID.AllowDBNull = false
            Me.columnPalletStatusDescription.AllowDBNull = false
            Me.columnPalletStatusDescription.MaxLength = 50
            Me.columnPalletTypeID.AllowDBNull = false
            Me.columnPalletTypeCode.AllowDBNull = false
            Me.columnPalletTypeCode.MaxLength = 10
            Me.columnPalletTypeDescription.AllowDBNull = false
            Me.columnPalletTypeDescription.MaxLength = 50
            Me.columnIsBinPalletType.AllowDBNull = false
            Me.columnFacilityId.AllowDBNull = false
            Me.columnFacilityCode.AllowDBNull = false
            Me.columnFacilityCode.MaxLength = 10
            Me.columnFacilityDescription.AllowDBNull = false
            Me.columnFacilityDescription.MaxLength = 50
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
            Me.columnProductSizeId.AllowDBNull = false
            Me.columnProductSizeCode.AllowDBNull = false
            Me.columnProductSizeCode.MaxLength = 10
            Me.columnProductSizeDescription.AllowDBNull = false
            Me.columnProductSizeDescription.MaxLength = 50
            Me.columnProductColourId.AllowDBNull = false
            Me.columnProductColourCode.AllowDBNull = false
            Me.columnProductColourCode.MaxLength = 15
            Me.columnProductColourDescription.AllowDBNull = false
            Me.columnProductColourDescription.MaxLength = 50
            Me.columnBrandID.AllowDBNull = false
            Me.columnBrandCode.AllowDBNull = false
            Me.columnBrandCode.MaxLength = 10
            Me.columnBrandDescription.AllowDBNull = false
            Me.columnBrandDescription.MaxLength = 50
            Me.columnLocationRoomId.AllowDBNull = false
            Me.columnLocationRoomCode.AllowDBNull = false
            Me.columnLocationRoomCode.MaxLength = 10
            Me.columnLocationRoomDescription.AllowDBNull = false
            Me.columnLocationRoomDescription.MaxLength = 50
            Me.columnLocationRowId.AllowDBNull = false
            Me.columnLocationRowCode.AllowDBNull = false
            Me.columnLocationRowCode.MaxLength = 10
            Me.columnLocationColumn.AllowDBNull = false
            Me.columnDespatchRef.MaxLength = 50
            Me.columnPackProductId.AllowDBNull = false
            Me.columnPackProductCode.AllowDBNull = false
            Me.columnPackProductCode.MaxLength = 50
            Me.columnPackProductDescription.AllowDBNull = false
            Me.columnPackProductDescription.MaxLength = 50
            Me.columnPackVarietyId.AllowDBNull = false
            Me.columnPackVarietyCode.AllowDBNull = false
            Me.columnPackVarietyCode.MaxLength = 10
            Me.columnPackVarietyDescription.AllowDBNull = false
            Me.columnPackVarietyDescription.MaxLength = 50
            Me.columnPackGradeId.AllowDBNull = false
            Me.columnPackGradeCode.AllowDBNull = false
            Me.columnPackGradeCode.MaxLength = 10
            Me.columnPackGradeDescription.AllowDBNull = false
            Me.columnPackGradeDescription.MaxLength = 50
            Me.columnPackProduceId.AllowDBNull = false
            Me.columnPackProduceCode.AllowDBNull = false
            Me.columnPackProduceCode.MaxLength = 10
            Me.columnPackProduceDescription.AllowDBNull = false
            Me.columnPackProduceDescription.MaxLength = 50
            Me.columnPackHandlingUnitId.AllowDBNull = false
            Me.columnPackHandlingUnitCode.AllowDBNull = false
            Me.columnPackHandlingUnitCode.MaxLength = 10
            Me.columnPackHandlingUnitDescription.AllowDBNull = false
            Me.columnPackHandlingUnitDescription.MaxLength = 50
            Me.columnPackProductSizeId.AllowDBNull = false
            Me.columnPackProductSizeCode.AllowDBNull = false
            Me.columnPackProductSizeCode.MaxLength = 10
            Me.columnPackProductSizeDescription.AllowDBNull = false
            Me.columnPackProductSizeDescription.MaxLength = 50
            Me.columnPackProductColourId.AllowDBNull = false
            Me.columnPackProductColourCode.AllowDBNull = false
            Me.columnPackProductColourCode.MaxLength = 15
            Me.columnPackProductColourDescription.AllowDBNull = false
            Me.columnPackProductColourDescription.MaxLength = 50
            Me.columnPackBrandId.AllowDBNull = false
            Me.columnPackBrandCode.AllowDBNull = false
            Me.columnPackBrandCode.MaxLength = 10
            Me.columnPackBrandDescription.AllowDBNull = false
            Me.columnPackBrandDescription.MaxLength = 50
            Me.columnPackBatchId.AllowDBNull = false
            Me.columnPackBatchCode.AllowDBNull = false
            Me.columnPackBatchCode.MaxLength = 50
            Me.columnPackPlantingId.AllowDBNull = false
            Me.columnPackPlantingCode.AllowDBNull = false
            Me.columnPackPlantingCode.MaxLength = 50
            Me.columnPackSupplierModuleId.AllowDBNull = false
            Me.columnPackSupplierModuleCode.AllowDBNull = false
            Me.columnPackSupplierModuleCode.MaxLength = 10
            Me.columnPackSupplierModuleDescription.AllowDBNull = false
            Me.columnPackSupplierModuleDescription.MaxLength = 50
            Me.columnPackSupplierId.AllowDBNull = false
            Me.columnPackSupplierCode.AllowDBNull = false
            Me.columnPackSupplierCode.MaxLength = 10
            Me.columnPackSupplierDescription.AllowDBNull = false
            Me.columnPackSupplierDescription.MaxLength = 50
            Me.columnPackedOnDate.AllowDBNull = false
            Me.columnHarvestDate.AllowDBNull = false
            Me.columnDaysSincePacked.ReadOnly = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function Newvw_PalletReportRow() As vw_PalletReportRow
            Return CType(Me.NewRow,vw_PalletReportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New vw_PalletReportRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(vw_PalletReportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent vw_PalletReportRowChanged(Me, New vw_PalletReportRowChangeEvent(CType(e.Row,vw_PalletReportRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent vw_PalletReportRowChanging(Me, New vw_PalletReportRowChangeEvent(CType(e.Row,vw_PalletReportRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent vw_PalletReportRowDeleted(Me, New vw_PalletReportRowChangeEvent(CType(e.Row,vw_PalletReportRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent vw_PalletReportRowDeleting(Me, New vw_PalletReportRowChangeEvent(CType(e.Row,vw_PalletReportRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub Removevw_PalletReportRow(ByVal row As vw_PalletReportRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As PalletReportDataSource = New PalletReportDataSource()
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
            attribute2.FixedValue = "vw_PalletReportDataTable"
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
    Partial Public Class vw_PalletReportRow
        Inherits Global.System.Data.DataRow
        
        Private tablevw_PalletReport As vw_PalletReportDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablevw_PalletReport = CType(Me.Table,vw_PalletReportDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PalletIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PalletIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletNumber() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PalletNumberColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PalletNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FullPalletNumber() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.FullPalletNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.FullPalletNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property AllowMixedMaterial() As Boolean
            Get
                Return CType(Me(Me.tablevw_PalletReport.AllowMixedMaterialColumn),Boolean)
            End Get
            Set
                Me(Me.tablevw_PalletReport.AllowMixedMaterialColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property MixedMaterial() As Boolean
            Get
                Return CType(Me(Me.tablevw_PalletReport.MixedMaterialColumn),Boolean)
            End Get
            Set
                Me(Me.tablevw_PalletReport.MixedMaterialColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletStatusID() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PalletStatusIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PalletStatusIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletStatusDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PalletStatusDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PalletStatusDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletTypeID() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PalletTypeIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PalletTypeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletTypeCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PalletTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PalletTypeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletTypeDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PalletTypeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PalletTypeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property IsBinPalletType() As Boolean
            Get
                Return CType(Me(Me.tablevw_PalletReport.IsBinPalletTypeColumn),Boolean)
            End Get
            Set
                Me(Me.tablevw_PalletReport.IsBinPalletTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FacilityId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.FacilityIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.FacilityIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FacilityCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.FacilityCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.FacilityCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FacilityDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.FacilityDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.FacilityDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProductIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProductIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProductCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProductCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProductDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProductDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.VarietyIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.VarietyIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.VarietyCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.VarietyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VarietyDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.VarietyDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.VarietyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.GradeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.GradeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.GradeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.GradeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property GradeDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.GradeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.GradeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProduceIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProduceIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProduceCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProduceCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProduceDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProduceDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProduceDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.HandlingUnitIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.HandlingUnitIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.HandlingUnitCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.HandlingUnitCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HandlingUnitDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.HandlingUnitDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.HandlingUnitDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductSizeId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProductSizeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProductSizeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductSizeCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProductSizeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProductSizeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductSizeDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProductSizeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProductSizeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductColourId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProductColourIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProductColourIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductColourCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProductColourCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProductColourCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductColourDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.ProductColourDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.ProductColourDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BrandID() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.BrandIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.BrandIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BrandCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.BrandCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.BrandCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BrandDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.BrandDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.BrandDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LocationRoomId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.LocationRoomIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.LocationRoomIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LocationRoomCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.LocationRoomCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.LocationRoomCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LocationRoomDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.LocationRoomDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.LocationRoomDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LocationRowId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.LocationRowIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.LocationRowIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LocationRowCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.LocationRowCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.LocationRowCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LocationColumn() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.LocationColumnColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.LocationColumnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_PalletReport.DespatchIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchID' in table 'vw_PalletReport' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_PalletReport.DespatchIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchRef() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_PalletReport.DespatchRefColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchRef' in table 'vw_PalletReport' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_PalletReport.DespatchRefColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DespatchDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablevw_PalletReport.DespatchDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchDate' in table 'vw_PalletReport' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_PalletReport.DespatchDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackQuantity() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_PalletReport.PackQuantityColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackQuantity' in table 'vw_PalletReport' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackQuantityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProductId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProductIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProductIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProductCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProductCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProductCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProductDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProductDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProductDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackVarietyId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackVarietyIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackVarietyIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackVarietyCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackVarietyCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackVarietyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackVarietyDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackVarietyDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackVarietyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackGradeId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackGradeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackGradeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackGradeCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackGradeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackGradeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackGradeDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackGradeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackGradeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProduceId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProduceIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProduceIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProduceCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProduceCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProduceCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProduceDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProduceDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProduceDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackHandlingUnitId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackHandlingUnitIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackHandlingUnitIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackHandlingUnitCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackHandlingUnitCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackHandlingUnitCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackHandlingUnitDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackHandlingUnitDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackHandlingUnitDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProductSizeId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProductSizeIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProductSizeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProductSizeCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProductSizeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProductSizeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProductSizeDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProductSizeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProductSizeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProductColourId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProductColourIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProductColourIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProductColourCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProductColourCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProductColourCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackProductColourDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackProductColourDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackProductColourDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackBrandId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackBrandIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackBrandIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackBrandCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackBrandCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackBrandCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackBrandDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackBrandDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackBrandDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackBatchId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackBatchIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackBatchIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackBatchCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackBatchCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackBatchCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackPlantingId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackPlantingIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackPlantingIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackPlantingCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackPlantingCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackPlantingCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackSupplierModuleId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackSupplierModuleIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackSupplierModuleIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackSupplierModuleCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackSupplierModuleCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackSupplierModuleCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackSupplierModuleDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackSupplierModuleDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackSupplierModuleDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackSupplierId() As Integer
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackSupplierIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackSupplierIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackSupplierCode() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackSupplierCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackSupplierCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackSupplierDescription() As String
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackSupplierDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackSupplierDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackedOnDate() As Date
            Get
                Return CType(Me(Me.tablevw_PalletReport.PackedOnDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_PalletReport.PackedOnDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HarvestDate() As Date
            Get
                Return CType(Me(Me.tablevw_PalletReport.HarvestDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_PalletReport.HarvestDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DaysSincePacked() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_PalletReport.DaysSincePackedColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DaysSincePacked' in table 'vw_PalletReport' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_PalletReport.DaysSincePackedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchIDNull() As Boolean
            Return Me.IsNull(Me.tablevw_PalletReport.DespatchIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchIDNull()
            Me(Me.tablevw_PalletReport.DespatchIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchRefNull() As Boolean
            Return Me.IsNull(Me.tablevw_PalletReport.DespatchRefColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchRefNull()
            Me(Me.tablevw_PalletReport.DespatchRefColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDespatchDateNull() As Boolean
            Return Me.IsNull(Me.tablevw_PalletReport.DespatchDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDespatchDateNull()
            Me(Me.tablevw_PalletReport.DespatchDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPackQuantityNull() As Boolean
            Return Me.IsNull(Me.tablevw_PalletReport.PackQuantityColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPackQuantityNull()
            Me(Me.tablevw_PalletReport.PackQuantityColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsDaysSincePackedNull() As Boolean
            Return Me.IsNull(Me.tablevw_PalletReport.DaysSincePackedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetDaysSincePackedNull()
            Me(Me.tablevw_PalletReport.DaysSincePackedColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class vw_PalletReportRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As vw_PalletReportRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As vw_PalletReportRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Row() As vw_PalletReportRow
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
