Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("BatchSummaryDataSource"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class BatchSummaryDataSource
    Inherits Global.System.Data.DataSet
    
    Private tablevw_BatchSummary As vw_BatchSummaryDataTable
    
    Private _schema As Global.System.Data.XmlReadMode
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
            If (Not (ds.Tables("vw_BatchSummary")) Is Nothing) Then
                MyBase.Tables.Add(New vw_BatchSummaryDataTable(ds.Tables("vw_BatchSummary")))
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
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property vw_BatchSummary() As vw_BatchSummaryDataTable
        Get
            Return Me.tablevw_BatchSummary
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As BatchSummaryDataSource = CType(MyBase.Clone,BatchSummaryDataSource)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.ExcludeSchema) Then
            Me.ReadXml(reader)
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
        ds.ReadXml(reader)
        Me.DataSetName = ds.DataSetName
        Me.Prefix = ds.Prefix
        Me.Namespace = ds.Namespace
        Me.Locale = ds.Locale
        Me.CaseSensitive = ds.CaseSensitive
        Me.EnforceConstraints = ds.EnforceConstraints
        Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
        Me.InitVars
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tablevw_BatchSummary = CType(MyBase.Tables("vw_BatchSummary"),vw_BatchSummaryDataTable)
        If (initTable = true) Then
            If (Not (Me.tablevw_BatchSummary) Is Nothing) Then
                Me.tablevw_BatchSummary.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "BatchSummaryDataSource"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/BatchSummaryDataSource.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablevw_BatchSummary = New vw_BatchSummaryDataTable()
        MyBase.Tables.Add(Me.tablevw_BatchSummary)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializevw_BatchSummary() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As BatchSummaryDataSource = New BatchSummaryDataSource()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        sequence.Items.Add(New Global.System.Xml.Schema.XmlSchemaAny())
        type.Particle = sequence
        Return type
    End Function
    
    Public Delegate Sub vw_BatchSummaryRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_BatchSummaryRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class vw_BatchSummaryDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnKey As Global.System.Data.DataColumn
        
        Private columnBusinessSiteID As Global.System.Data.DataColumn
        
        Private columnBusinessSiteDescription As Global.System.Data.DataColumn
        
        Private columnProcessID As Global.System.Data.DataColumn
        
        Private columnProcessCode As Global.System.Data.DataColumn
        
        Private columnProcessDescription As Global.System.Data.DataColumn
        
        Private columnBatchId As Global.System.Data.DataColumn
        
        Private columnBatchReference As Global.System.Data.DataColumn
        
        Private columnStartDateTime As Global.System.Data.DataColumn
        
        Private columnEndDateTime As Global.System.Data.DataColumn
        
        Private columnProductID As Global.System.Data.DataColumn
        
        Private columnProductCode As Global.System.Data.DataColumn
        
        Private columnProductDescription As Global.System.Data.DataColumn
        
        Private columnItemPalletID As Global.System.Data.DataColumn
        
        Private columnItemPalletCode As Global.System.Data.DataColumn
        
        Private columnItemPalletDescription As Global.System.Data.DataColumn
        
        Private columnPalletTypeID As Global.System.Data.DataColumn
        
        Private columnPalletTypeCode As Global.System.Data.DataColumn
        
        Private columnPalletTypeDescription As Global.System.Data.DataColumn
        
        Private columnNumberOfPallets As Global.System.Data.DataColumn
        
        Private columnPalletWeight As Global.System.Data.DataColumn
        
        Private columnNumberOfPacksPerPallet As Global.System.Data.DataColumn
        
        Private columnGradeID As Global.System.Data.DataColumn
        
        Private columnGradeCode As Global.System.Data.DataColumn
        
        Private columnGradeDescription As Global.System.Data.DataColumn
        
        Private columnItemPackID As Global.System.Data.DataColumn
        
        Private columnItemPackCode As Global.System.Data.DataColumn
        
        Private columnItemPackDescription As Global.System.Data.DataColumn
        
        Private columnNumberOfPacks As Global.System.Data.DataColumn
        
        Private columnNumberOfDeliveries As Global.System.Data.DataColumn
        
        Private columnPackTypeID As Global.System.Data.DataColumn
        
        Private columnPackTypeCode As Global.System.Data.DataColumn
        
        Private columnPackTypeDescription As Global.System.Data.DataColumn
        
        Private columnTotalNumberOfPacks As Global.System.Data.DataColumn
        
        Private columnTotalNumberOfPallets As Global.System.Data.DataColumn
        
        Private columnWeight As Global.System.Data.DataColumn
        
        Private columnValue As Global.System.Data.DataColumn
        
        Private columnBatchDeliveryID As Global.System.Data.DataColumn
        
        Private columnBatchDeliveryReference As Global.System.Data.DataColumn
        
        Private columnGrossWeight As Global.System.Data.DataColumn
        
        Private columnNetWeight As Global.System.Data.DataColumn
        
        Private columnTareWeight As Global.System.Data.DataColumn
        
        Private columnReworkResultID As Global.System.Data.DataColumn
        
        Private columnReworkResultCode As Global.System.Data.DataColumn
        
        Private columnReworkResultDescription As Global.System.Data.DataColumn
        
        '''<summary>
        '''Constructor for vw_BatchSummaryDataTable.
        '''</summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "vw_BatchSummary"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property KeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKey
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property BusinessSiteIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBusinessSiteID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property BusinessSiteDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBusinessSiteDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ProcessIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProcessID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ProcessCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProcessCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ProcessDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProcessDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property BatchIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBatchId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property BatchReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBatchReference
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property StartDateTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDateTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property EndDateTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEndDateTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ProductIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ProductCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ProductDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ItemPalletIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnItemPalletID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ItemPalletCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnItemPalletCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ItemPalletDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnItemPalletDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PalletTypeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletTypeID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PalletTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletTypeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PalletTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletTypeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NumberOfPalletsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumberOfPallets
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PalletWeightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletWeight
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NumberOfPacksPerPalletColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumberOfPacksPerPallet
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property GradeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGradeID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property GradeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGradeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property GradeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGradeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ItemPackIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnItemPackID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ItemPackCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnItemPackCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ItemPackDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnItemPackDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NumberOfPacksColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumberOfPacks
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NumberOfDeliveriesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumberOfDeliveries
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PackTypeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackTypeID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PackTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackTypeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PackTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackTypeDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TotalNumberOfPacksColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalNumberOfPacks
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TotalNumberOfPalletsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalNumberOfPallets
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property WeightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeight
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ValueColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValue
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property BatchDeliveryIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBatchDeliveryID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property BatchDeliveryReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBatchDeliveryReference
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property GrossWeightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrossWeight
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NetWeightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNetWeight
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TareWeightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTareWeight
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ReworkResultIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReworkResultID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ReworkResultCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReworkResultCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ReworkResultDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReworkResultDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As vw_BatchSummaryRow
            Get
                Return CType(Me.Rows(index),vw_BatchSummaryRow)
            End Get
        End Property
        
        Public Event vw_BatchSummaryRowChanging As vw_BatchSummaryRowChangeEventHandler
        
        Public Event vw_BatchSummaryRowChanged As vw_BatchSummaryRowChangeEventHandler
        
        Public Event vw_BatchSummaryRowDeleting As vw_BatchSummaryRowChangeEventHandler
        
        Public Event vw_BatchSummaryRowDeleted As vw_BatchSummaryRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub Addvw_BatchSummaryRow(ByVal row As vw_BatchSummaryRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function Addvw_BatchSummaryRow( _
                    ByVal BusinessSiteID As Integer,  _
                    ByVal BusinessSiteDescription As String,  _
                    ByVal ProcessID As Integer,  _
                    ByVal ProcessCode As String,  _
                    ByVal ProcessDescription As String,  _
                    ByVal BatchId As Integer,  _
                    ByVal BatchReference As String,  _
                    ByVal StartDateTime As Date,  _
                    ByVal EndDateTime As Global.System.Nullable(Of Date),  _
                    ByVal ProductID As Integer,  _
                    ByVal ProductCode As String,  _
                    ByVal ProductDescription As String,  _
                    ByVal ItemPalletID As Integer,  _
                    ByVal ItemPalletCode As String,  _
                    ByVal ItemPalletDescription As String,  _
                    ByVal PalletTypeID As Integer,  _
                    ByVal PalletTypeCode As String,  _
                    ByVal PalletTypeDescription As String,  _
                    ByVal NumberOfPallets As Integer,  _
                    ByVal PalletWeight As Decimal,  _
                    ByVal NumberOfPacksPerPallet As Integer,  _
                    ByVal GradeID As Integer,  _
                    ByVal GradeCode As String,  _
                    ByVal GradeDescription As String,  _
                    ByVal ItemPackID As Integer,  _
                    ByVal ItemPackCode As String,  _
                    ByVal ItemPackDescription As String,  _
                    ByVal NumberOfPacks As Integer,  _
                    ByVal NumberOfDeliveries As Integer,  _
                    ByVal PackTypeID As Integer,  _
                    ByVal PackTypeCode As String,  _
                    ByVal PackTypeDescription As String,  _
                    ByVal TotalNumberOfPacks As Integer,  _
                    ByVal TotalNumberOfPallets As Integer,  _
                    ByVal Weight As Decimal,  _
                    ByVal Value As Decimal,  _
                    ByVal BatchDeliveryID As Integer,  _
                    ByVal BatchDeliveryReference As String,  _
                    ByVal GrossWeight As Decimal,  _
                    ByVal NetWeight As Decimal,  _
                    ByVal TareWeight As Decimal,  _
                    ByVal ReworkResultID As Integer,  _
                    ByVal ReworkResultCode As String,  _
                    ByVal ReworkResultDescription As String) As vw_BatchSummaryRow
            Dim rowvw_BatchSummaryRow As vw_BatchSummaryRow = CType(Me.NewRow,vw_BatchSummaryRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, BusinessSiteID, BusinessSiteDescription, ProcessID, ProcessCode, ProcessDescription, BatchId, BatchReference, StartDateTime, EndDateTime, ProductID, ProductCode, ProductDescription, ItemPalletID, ItemPalletCode, ItemPalletDescription, PalletTypeID, PalletTypeCode, PalletTypeDescription, NumberOfPallets, PalletWeight, NumberOfPacksPerPallet, GradeID, GradeCode, GradeDescription, ItemPackID, ItemPackCode, ItemPackDescription, NumberOfPacks, NumberOfDeliveries, PackTypeID, PackTypeCode, PackTypeDescription, TotalNumberOfPacks, TotalNumberOfPallets, Weight, Value, BatchDeliveryID, BatchDeliveryReference, GrossWeight, NetWeight, TareWeight, ReworkResultID, ReworkResultCode, ReworkResultDescription}
            rowvw_BatchSummaryRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowvw_BatchSummaryRow)
            Return rowvw_BatchSummaryRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_BatchSummaryDataTable = CType(MyBase.Clone,vw_BatchSummaryDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_BatchSummaryDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnKey = MyBase.Columns("Key")
            Me.columnBusinessSiteID = MyBase.Columns("BusinessSiteID")
            Me.columnBusinessSiteDescription = MyBase.Columns("BusinessSiteDescription")
            Me.columnProcessID = MyBase.Columns("ProcessID")
            Me.columnProcessCode = MyBase.Columns("ProcessCode")
            Me.columnProcessDescription = MyBase.Columns("ProcessDescription")
            Me.columnBatchId = MyBase.Columns("BatchId")
            Me.columnBatchReference = MyBase.Columns("BatchReference")
            Me.columnStartDateTime = MyBase.Columns("StartDateTime")
            Me.columnEndDateTime = MyBase.Columns("EndDateTime")
            Me.columnProductID = MyBase.Columns("ProductID")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnProductDescription = MyBase.Columns("ProductDescription")
            Me.columnItemPalletID = MyBase.Columns("ItemPalletID")
            Me.columnItemPalletCode = MyBase.Columns("ItemPalletCode")
            Me.columnItemPalletDescription = MyBase.Columns("ItemPalletDescription")
            Me.columnPalletTypeID = MyBase.Columns("PalletTypeID")
            Me.columnPalletTypeCode = MyBase.Columns("PalletTypeCode")
            Me.columnPalletTypeDescription = MyBase.Columns("PalletTypeDescription")
            Me.columnNumberOfPallets = MyBase.Columns("NumberOfPallets")
            Me.columnPalletWeight = MyBase.Columns("PalletWeight")
            Me.columnNumberOfPacksPerPallet = MyBase.Columns("NumberOfPacksPerPallet")
            Me.columnGradeID = MyBase.Columns("GradeID")
            Me.columnGradeCode = MyBase.Columns("GradeCode")
            Me.columnGradeDescription = MyBase.Columns("GradeDescription")
            Me.columnItemPackID = MyBase.Columns("ItemPackID")
            Me.columnItemPackCode = MyBase.Columns("ItemPackCode")
            Me.columnItemPackDescription = MyBase.Columns("ItemPackDescription")
            Me.columnNumberOfPacks = MyBase.Columns("NumberOfPacks")
            Me.columnNumberOfDeliveries = MyBase.Columns("NumberOfDeliveries")
            Me.columnPackTypeID = MyBase.Columns("PackTypeID")
            Me.columnPackTypeCode = MyBase.Columns("PackTypeCode")
            Me.columnPackTypeDescription = MyBase.Columns("PackTypeDescription")
            Me.columnTotalNumberOfPacks = MyBase.Columns("TotalNumberOfPacks")
            Me.columnTotalNumberOfPallets = MyBase.Columns("TotalNumberOfPallets")
            Me.columnWeight = MyBase.Columns("Weight")
            Me.columnValue = MyBase.Columns("Value")
            Me.columnBatchDeliveryID = MyBase.Columns("BatchDeliveryID")
            Me.columnBatchDeliveryReference = MyBase.Columns("BatchDeliveryReference")
            Me.columnGrossWeight = MyBase.Columns("GrossWeight")
            Me.columnNetWeight = MyBase.Columns("NetWeight")
            Me.columnTareWeight = MyBase.Columns("TareWeight")
            Me.columnReworkResultID = MyBase.Columns("ReworkResultID")
            Me.columnReworkResultCode = MyBase.Columns("ReworkResultCode")
            Me.columnReworkResultDescription = MyBase.Columns("ReworkResultDescription")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnKey = New Global.System.Data.DataColumn("Key", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.columnKey.AutoIncrement = true
            MyBase.Columns.Add(Me.columnKey)
            Me.columnBusinessSiteID = New Global.System.Data.DataColumn("BusinessSiteID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBusinessSiteID)
            Me.columnBusinessSiteDescription = New Global.System.Data.DataColumn("BusinessSiteDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBusinessSiteDescription)
            Me.columnProcessID = New Global.System.Data.DataColumn("ProcessID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProcessID)
            Me.columnProcessCode = New Global.System.Data.DataColumn("ProcessCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProcessCode)
            Me.columnProcessDescription = New Global.System.Data.DataColumn("ProcessDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProcessDescription)
            Me.columnBatchId = New Global.System.Data.DataColumn("BatchId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBatchId)
            Me.columnBatchReference = New Global.System.Data.DataColumn("BatchReference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnBatchReference.AllowDBNull = false
            MyBase.Columns.Add(Me.columnBatchReference)
            Me.columnStartDateTime = New Global.System.Data.DataColumn("StartDateTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.columnStartDateTime.AllowDBNull = false
            MyBase.Columns.Add(Me.columnStartDateTime)
            Me.columnEndDateTime = New Global.System.Data.DataColumn("EndDateTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEndDateTime)
            Me.columnProductID = New Global.System.Data.DataColumn("ProductID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductID)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnProductDescription = New Global.System.Data.DataColumn("ProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductDescription)
            Me.columnItemPalletID = New Global.System.Data.DataColumn("ItemPalletID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnItemPalletID)
            Me.columnItemPalletCode = New Global.System.Data.DataColumn("ItemPalletCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnItemPalletCode)
            Me.columnItemPalletDescription = New Global.System.Data.DataColumn("ItemPalletDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnItemPalletDescription)
            Me.columnPalletTypeID = New Global.System.Data.DataColumn("PalletTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeID)
            Me.columnPalletTypeCode = New Global.System.Data.DataColumn("PalletTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeCode)
            Me.columnPalletTypeDescription = New Global.System.Data.DataColumn("PalletTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeDescription)
            Me.columnNumberOfPallets = New Global.System.Data.DataColumn("NumberOfPallets", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNumberOfPallets)
            Me.columnPalletWeight = New Global.System.Data.DataColumn("PalletWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletWeight)
            Me.columnNumberOfPacksPerPallet = New Global.System.Data.DataColumn("NumberOfPacksPerPallet", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNumberOfPacksPerPallet)
            Me.columnGradeID = New Global.System.Data.DataColumn("GradeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeID)
            Me.columnGradeCode = New Global.System.Data.DataColumn("GradeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeCode)
            Me.columnGradeDescription = New Global.System.Data.DataColumn("GradeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeDescription)
            Me.columnItemPackID = New Global.System.Data.DataColumn("ItemPackID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnItemPackID)
            Me.columnItemPackCode = New Global.System.Data.DataColumn("ItemPackCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnItemPackCode)
            Me.columnItemPackDescription = New Global.System.Data.DataColumn("ItemPackDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnItemPackDescription)
            Me.columnNumberOfPacks = New Global.System.Data.DataColumn("NumberOfPacks", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNumberOfPacks)
            Me.columnNumberOfDeliveries = New Global.System.Data.DataColumn("NumberOfDeliveries", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNumberOfDeliveries)
            Me.columnPackTypeID = New Global.System.Data.DataColumn("PackTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeID)
            Me.columnPackTypeCode = New Global.System.Data.DataColumn("PackTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeCode)
            Me.columnPackTypeDescription = New Global.System.Data.DataColumn("PackTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeDescription)
            Me.columnTotalNumberOfPacks = New Global.System.Data.DataColumn("TotalNumberOfPacks", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalNumberOfPacks)
            Me.columnTotalNumberOfPallets = New Global.System.Data.DataColumn("TotalNumberOfPallets", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalNumberOfPallets)
            Me.columnWeight = New Global.System.Data.DataColumn("Weight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.columnWeight.AllowDBNull = false
            MyBase.Columns.Add(Me.columnWeight)
            Me.columnValue = New Global.System.Data.DataColumn("Value", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.columnValue.AllowDBNull = false
            MyBase.Columns.Add(Me.columnValue)
            Me.columnBatchDeliveryID = New Global.System.Data.DataColumn("BatchDeliveryID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBatchDeliveryID)
            Me.columnBatchDeliveryReference = New Global.System.Data.DataColumn("BatchDeliveryReference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBatchDeliveryReference)
            Me.columnGrossWeight = New Global.System.Data.DataColumn("GrossWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrossWeight)
            Me.columnNetWeight = New Global.System.Data.DataColumn("NetWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNetWeight)
            Me.columnTareWeight = New Global.System.Data.DataColumn("TareWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTareWeight)
            Me.columnReworkResultID = New Global.System.Data.DataColumn("ReworkResultID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReworkResultID)
            Me.columnReworkResultCode = New Global.System.Data.DataColumn("ReworkResultCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReworkResultCode)
            Me.columnReworkResultDescription = New Global.System.Data.DataColumn("ReworkResultDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReworkResultDescription)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Newvw_BatchSummaryRow() As vw_BatchSummaryRow
            Return CType(Me.NewRow,vw_BatchSummaryRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New vw_BatchSummaryRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(vw_BatchSummaryRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.vw_BatchSummaryRowChangedEvent) Is Nothing) Then
                RaiseEvent vw_BatchSummaryRowChanged(Me, New vw_BatchSummaryRowChangeEvent(CType(e.Row,vw_BatchSummaryRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.vw_BatchSummaryRowChangingEvent) Is Nothing) Then
                RaiseEvent vw_BatchSummaryRowChanging(Me, New vw_BatchSummaryRowChangeEvent(CType(e.Row,vw_BatchSummaryRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.vw_BatchSummaryRowDeletedEvent) Is Nothing) Then
                RaiseEvent vw_BatchSummaryRowDeleted(Me, New vw_BatchSummaryRowChangeEvent(CType(e.Row,vw_BatchSummaryRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.vw_BatchSummaryRowDeletingEvent) Is Nothing) Then
                RaiseEvent vw_BatchSummaryRowDeleting(Me, New vw_BatchSummaryRowChangeEvent(CType(e.Row,vw_BatchSummaryRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Removevw_BatchSummaryRow(ByVal row As vw_BatchSummaryRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As BatchSummaryDataSource = New BatchSummaryDataSource()
            xs.Add(ds.GetSchemaSerializable)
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
            attribute2.FixedValue = "vw_BatchSummaryDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class vw_BatchSummaryRow
        Inherits Global.System.Data.DataRow
        
        Private tablevw_BatchSummary As vw_BatchSummaryDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablevw_BatchSummary = CType(Me.Table,vw_BatchSummaryDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Key() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.KeyColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.KeyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BusinessSiteID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.BusinessSiteIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.BusinessSiteIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BusinessSiteDescription() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.BusinessSiteDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.BusinessSiteDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProcessID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ProcessIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ProcessIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProcessCode() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ProcessCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ProcessCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProcessDescription() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ProcessDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ProcessDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BatchId() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.BatchIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.BatchIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BatchReference() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.BatchReferenceColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.BatchReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property StartDateTime() As Date
            Get
                Return CType(Me(Me.tablevw_BatchSummary.StartDateTimeColumn),Date)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.StartDateTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property EndDateTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tablevw_BatchSummary.EndDateTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column EndDateTime in table vw_BatchSummary is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_BatchSummary.EndDateTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProductID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ProductIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ProductIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProductCode() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ProductCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ProductCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProductDescription() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ProductDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ProductDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ItemPalletID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ItemPalletIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ItemPalletIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ItemPalletCode() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ItemPalletCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ItemPalletCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ItemPalletDescription() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ItemPalletDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ItemPalletDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PalletTypeID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.PalletTypeIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.PalletTypeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PalletTypeCode() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.PalletTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.PalletTypeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PalletTypeDescription() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.PalletTypeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.PalletTypeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NumberOfPallets() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.NumberOfPalletsColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.NumberOfPalletsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PalletWeight() As Decimal
            Get
                Return CType(Me(Me.tablevw_BatchSummary.PalletWeightColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.PalletWeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NumberOfPacksPerPallet() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.NumberOfPacksPerPalletColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.NumberOfPacksPerPalletColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property GradeID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.GradeIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.GradeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property GradeCode() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.GradeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.GradeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property GradeDescription() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.GradeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.GradeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ItemPackID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ItemPackIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ItemPackIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ItemPackCode() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ItemPackCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ItemPackCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ItemPackDescription() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ItemPackDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ItemPackDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NumberOfPacks() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.NumberOfPacksColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.NumberOfPacksColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NumberOfDeliveries() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.NumberOfDeliveriesColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.NumberOfDeliveriesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PackTypeID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.PackTypeIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.PackTypeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PackTypeCode() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.PackTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.PackTypeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PackTypeDescription() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.PackTypeDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.PackTypeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TotalNumberOfPacks() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.TotalNumberOfPacksColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.TotalNumberOfPacksColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TotalNumberOfPallets() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.TotalNumberOfPalletsColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.TotalNumberOfPalletsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Weight() As Decimal
            Get
                Return CType(Me(Me.tablevw_BatchSummary.WeightColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.WeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Value() As Decimal
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ValueColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ValueColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BatchDeliveryID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.BatchDeliveryIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.BatchDeliveryIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BatchDeliveryReference() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.BatchDeliveryReferenceColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.BatchDeliveryReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property GrossWeight() As Decimal
            Get
                Return CType(Me(Me.tablevw_BatchSummary.GrossWeightColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.GrossWeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NetWeight() As Decimal
            Get
                Return CType(Me(Me.tablevw_BatchSummary.NetWeightColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.NetWeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TareWeight() As Decimal
            Get
                Return CType(Me(Me.tablevw_BatchSummary.TareWeightColumn),Decimal)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.TareWeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ReworkResultID() As Integer
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ReworkResultIDColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ReworkResultIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ReworkResultCode() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ReworkResultCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ReworkResultCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ReworkResultDescription() As String
            Get
                Return CType(Me(Me.tablevw_BatchSummary.ReworkResultDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_BatchSummary.ReworkResultDescriptionColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class vw_BatchSummaryRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As vw_BatchSummaryRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As vw_BatchSummaryRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As vw_BatchSummaryRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
