' Declares the strongly typed MasterDataSet. Its constructor creates forty-two named DataTable
' objects and adds them to the set's Tables collection in a fixed order, and read-only properties
' hand some of them out by type. Each table class is paired with a row class: the table's
' NewRowFromBuilder makes each row it creates an instance of that row class, and the table's
' GetRowType reports the same class. Where a table declares columns, it creates them in its
' InitClass or looks them up again by name in InitVars and keeps them in fields. Its row class
' reads those same DataColumn objects through typed properties, so those properties work only once
' the fields are set.
Option Strict Off
Option Explicit On

' The members of MasterDataSet that its designer pieces and its callers (010, 011) use but that
' no piece declares, written the way the typed-DataSet generator declares them.

Partial Public Class MasterDataSet
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Handler signature for row-change notifications on the _Tables table; a handler receives a
    ''' _TablesRowChangeEvent holding the affected _TablesRow and the DataRowAction that caused the
    ''' call.
    ''' </summary>
    Public Delegate Sub _TablesRowChangeEventHandler(ByVal sender As Object, ByVal e As _TablesRowChangeEvent)
    
    ''' <summary>
    ''' Handler signature shared by the three Product row events that ProductDataTable declares, so
    ''' one method can subscribe to any of them and tell them apart by the action carried in
    ''' ProductRowChangeEvent.
    ''' </summary>
    Public Delegate Sub ProductRowChangeEventHandler(ByVal sender As Object, ByVal e As ProductRowChangeEvent)
    
    ''' <summary>
    ''' Builds a set with every table already registered, so callers can use the typed properties or
    ''' look tables up by name straight after New without loading any schema first.
    ''' </summary>
    Public Sub New()
        ' The base DataSet constructor runs first and leaves an empty Tables collection for
        ' InitClass to fill.
        MyBase.New
        ' BeginInit and EndInit bracket InitClass, so the DataSet treats the table additions as
        ' one initialization step that EndInit completes, rather than as separate changes made to
        ' a live set.
        Me.BeginInit
        ' InitClass must run before any property below is read; until it does, every table field
        ' is Nothing and each typed property would return Nothing.
        Me.InitClass
        ' EndInit closes the initialization opened by BeginInit; if InitClass throws part-way,
        ' EndInit is not reached and the exception leaves New with only the tables added so far.
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Returns the same PortDataTable object that InitClass stored and added to Tables, so rows
    ''' filled through Tables("Port") are visible here and rows added here are visible by name.
    ''' </summary>
    Public ReadOnly Property Port() As PortDataTable
        Get
            ' No null check is needed once the constructor has finished, because InitClass assigns
            ' this field before the set is handed out.
            Return Me.tablePort
        End Get
    End Property
    
    ''' <summary>
    ''' Carrier table, registered under the name "Carrier"; its typed rows expose CarrierCode,
    ''' CarrierDescription, EmailAddress and DeletedDate through CarrierRow.
    ''' </summary>
    Public ReadOnly Property Carrier() As CarrierDataTable
        Get
            Return Me.tableCarrier
        End Get
    End Property
    
    ''' <summary>
    ''' ShippingCompany table; its rows carry only ShippingCompanyName and DeletedDate, so the name
    ''' string itself is the only text value there is to match on.
    ''' </summary>
    Public ReadOnly Property ShippingCompany() As ShippingCompanyDataTable
        Get
            Return Me.tableShippingCompany
        End Get
    End Property
    
    ''' <summary>
    ''' Customer table. Customer and CustomerGroup both have a CustomerGroupCode string column, but
    ''' InitClass adds no DataRelation between them, so relating a customer to its group means
    ''' matching the string values by hand.
    ''' </summary>
    Public ReadOnly Property Customer() As CustomerDataTable
        Get
            Return Me.tableCustomer
        End Get
    End Property
    
    ''' <summary>
    ''' Supplier table; it starts with only the PhysicalAddress and PostalAddress columns and
    ''' exposes no typed column properties, so its rows are read by column name rather than through
    ''' a typed row property.
    ''' </summary>
    Public ReadOnly Property Supplier() As SupplierDataTable
        Get
            Return Me.tableSupplier
        End Get
    End Property
    
    ''' <summary>
    ''' CustomerGroup table, with five typed columns: code, description, VendorNumber, DeletedDate
    ''' and Address, read through CustomerGroupRow.
    ''' </summary>
    Public ReadOnly Property CustomerGroup() As CustomerGroupDataTable
        Get
            Return Me.tableCustomerGroup
        End Get
    End Property
    
    ''' <summary>
    ''' Returns the table registered as "_ExportTables"; the leading underscore is part of both the
    ''' property name and the TableName, so lookups by name in Tables must include it.
    ''' </summary>
    Public ReadOnly Property _ExportTables() As _ExportTablesDataTable
        Get
            Return Me.table_ExportTables
        End Get
    End Property
    
    ''' <summary>
    ''' CustomerDeliveryAddress table. Each row pairs a delivery address code with a CustomerCode;
    ''' the table declares no unique constraint or key, so several rows may carry the same
    ''' CustomerCode and nothing rejects duplicate codes.
    ''' </summary>
    Public ReadOnly Property CustomerDeliveryAddress() As CustomerDeliveryAddressDataTable
        Get
            Return Me.tableCustomerDeliveryAddress
        End Get
    End Property
    
    ''' <summary>
    ''' ShipmentType table, shaped as a code, a description and a DeletedDate, read through
    ''' ShipmentTypeRow.
    ''' </summary>
    Public ReadOnly Property ShipmentType() As ShipmentTypeDataTable
        Get
            Return Me.tableShipmentType
        End Get
    End Property
    
    ''' <summary>
    ''' Vessel table, with the same three-column shape as ShipmentType: code, description and
    ''' DeletedDate.
    ''' </summary>
    Public ReadOnly Property Vessel() As VesselDataTable
        Get
            Return Me.tableVessel
        End Get
    End Property
    
    ''' <summary>
    ''' ContainerType table. Like the other accessors this property is read-only, so outside code
    ''' can change the table's contents but cannot swap in a different table object.
    ''' </summary>
    Public ReadOnly Property ContainerType() As ContainerTypeDataTable
        Get
            Return Me.tableContainerType
        End Get
    End Property
    
    ''' <summary>
    ''' Creates each table and then adds it to the base Tables collection. The order of the adds
    ''' fixes each table's index: Tables(0) is Variety, Tables(13) is Product, Tables(16) is Port
    ''' and Tables(41) is ProblemRisk. Inserting a table in the middle shifts the index of every
    ''' table after it, which breaks any caller that reaches tables by position.
    ''' </summary>
    Private Sub InitClass()
        ' DataSetName names the set as a whole, for example as the root element when the set is
        ' written as XML; it plays no part in finding tables by name.
        Me.DataSetName = "MasterDataSet"
        ' Each table is stored in its field before it is added, so the typed property and a Tables
        ' lookup by name return the very same object.
        Me.tableVariety = New VarietyDataTable()
        ' Tables.Add throws DuplicateNameException if a table with the same name is already in the
        ' collection, so every table constructor used here must set a distinct TableName.
        MyBase.Tables.Add(Me.tableVariety)
        ' Produce goes in at index 1, directly after Variety; like Variety it is added with no
        ' columns declared.
        Me.tableProduce = New ProduceDataTable()
        MyBase.Tables.Add(Me.tableProduce)
        Me.tablePackType = New PackTypeDataTable()
        MyBase.Tables.Add(Me.tablePackType)
        Me.tableProductClass = New ProductClassDataTable()
        MyBase.Tables.Add(Me.tableProductClass)
        ' Grade is added at index 4, with no columns at construction.
        Me.tableGrade = New GradeDataTable()
        MyBase.Tables.Add(Me.tableGrade)
        Me.tableBrand = New BrandDataTable()
        MyBase.Tables.Add(Me.tableBrand)
        Me.tableProductSize = New ProductSizeDataTable()
        MyBase.Tables.Add(Me.tableProductSize)
        Me.tableProductToPalletType = New ProductToPalletTypeDataTable()
        MyBase.Tables.Add(Me.tableProductToPalletType)
        ' Grower is added at index 8; its class declares no columns, so it joins the set empty of
        ' schema.
        Me.tableGrower = New GrowerDataTable()
        MyBase.Tables.Add(Me.tableGrower)
        Me.tableProductionArea = New ProductionAreaDataTable()
        MyBase.Tables.Add(Me.tableProductionArea)
        Me.tablePalletType = New PalletTypeDataTable()
        MyBase.Tables.Add(Me.tablePalletType)
        Me.tableGrowingMethod = New GrowingMethodDataTable()
        MyBase.Tables.Add(Me.tableGrowingMethod)
        ' Exporter is added at index 12, just before Product.
        Me.tableExporter = New ExporterDataTable()
        MyBase.Tables.Add(Me.tableExporter)
        ' ProductDataTable's constructor runs its own BeginInit, InitClass and EndInit before
        ' returning, so the table is fully built by the time it is added at index 13.
        Me.tableProduct = New ProductDataTable()
        MyBase.Tables.Add(Me.tableProduct)
        ' _Tables is added at index 14, between Product and BinType.
        Me.table_Tables = New _TablesDataTable()
        MyBase.Tables.Add(Me.table_Tables)
        Me.tableBinType = New BinTypeDataTable()
        MyBase.Tables.Add(Me.tableBinType)
        ' Port, at index 16, is the first table in this list whose own constructor creates its
        ' columns; earlier tables such as Variety and BinType are added with no columns at all.
        Me.tablePort = New PortDataTable()
        MyBase.Tables.Add(Me.tablePort)
        Me.tableCarrier = New CarrierDataTable()
        MyBase.Tables.Add(Me.tableCarrier)
        Me.tableShippingCompany = New ShippingCompanyDataTable()
        MyBase.Tables.Add(Me.tableShippingCompany)
        ' Customer is created with its six columns already in place and lands at index 19.
        Me.tableCustomer = New CustomerDataTable()
        MyBase.Tables.Add(Me.tableCustomer)
        Me.tableDispatchType = New DispatchTypeDataTable()
        MyBase.Tables.Add(Me.tableDispatchType)
        Me.tableMarket = New MarketDataTable()
        MyBase.Tables.Add(Me.tableMarket)
        Me.tableLabelIndicator = New LabelIndicatorDataTable()
        MyBase.Tables.Add(Me.tableLabelIndicator)
        Me.tableProductGroup = New ProductGroupDataTable()
        MyBase.Tables.Add(Me.tableProductGroup)
        ' SupplierDataTable's constructor adds its two address columns before this call, so
        ' Supplier joins the set at index 24 with exactly those two columns.
        Me.tableSupplier = New SupplierDataTable()
        MyBase.Tables.Add(Me.tableSupplier)
        Me.tableCustomerGroup = New CustomerGroupDataTable()
        MyBase.Tables.Add(Me.tableCustomerGroup)
        ' _ExportTables is added at index 26 with no columns declared by its class.
        Me.table_ExportTables = New _ExportTablesDataTable()
        MyBase.Tables.Add(Me.table_ExportTables)
        Me.tableCustomerDeliveryAddress = New CustomerDeliveryAddressDataTable()
        MyBase.Tables.Add(Me.tableCustomerDeliveryAddress)
        ' ShipmentType lands at index 28 with its three columns already built.
        Me.tableShipmentType = New ShipmentTypeDataTable()
        MyBase.Tables.Add(Me.tableShipmentType)
        Me.tableStorageType = New StorageTypeDataTable()
        MyBase.Tables.Add(Me.tableStorageType)
        Me.tableCustomerSuitability = New CustomerSuitabilityDataTable()
        MyBase.Tables.Add(Me.tableCustomerSuitability)
        Me.tableSubmissionProfile = New SubmissionProfileDataTable()
        MyBase.Tables.Add(Me.tableSubmissionProfile)
        ' Vessel is added at index 32 and ContainerType, next, at index 33; both arrive with code,
        ' description and DeletedDate columns.
        Me.tableVessel = New VesselDataTable()
        MyBase.Tables.Add(Me.tableVessel)
        Me.tableContainerType = New ContainerTypeDataTable()
        MyBase.Tables.Add(Me.tableContainerType)
        ' The field and class say USDABlock but the constructor sets the TableName to "UsdaBlock".
        ' A lookup by name tries the exact spelling first and then falls back to a
        ' case-insensitive match, so "USDABlock" also finds it as long as no other table matches
        ' that way.
        Me.tableUSDABlock = New USDABlockDataTable()
        MyBase.Tables.Add(Me.tableUSDABlock)
        ' Site and SiteDeliveryAddress are added at indexes 35 and 36, each with its columns
        ' already created.
        Me.tableSite = New SiteDataTable()
        MyBase.Tables.Add(Me.tableSite)
        Me.tableSiteDeliveryAddress = New SiteDeliveryAddressDataTable()
        MyBase.Tables.Add(Me.tableSiteDeliveryAddress)
        Me.tablePackingTreatment = New PackingTreatmentDataTable()
        MyBase.Tables.Add(Me.tablePackingTreatment)
        ' PalletIndicatorType is added at index 38, ahead of PalletIndicator at 39; the two share
        ' a PalletIndicatorTypeCode column name, but no relation links them.
        Me.tablePalletIndicatorType = New PalletIndicatorTypeDataTable()
        MyBase.Tables.Add(Me.tablePalletIndicatorType)
        Me.tablePalletIndicator = New PalletIndicatorDataTable()
        MyBase.Tables.Add(Me.tablePalletIndicator)
        Me.tableSalesInvoiceFileProductMapping = New SalesInvoiceFileProductMappingDataTable()
        MyBase.Tables.Add(Me.tableSalesInvoiceFileProductMapping)
        ' ProblemRisk is added last, at index 41; a table added after this line would take index
        ' 42.
        Me.tableProblemRisk = New ProblemRiskDataTable()
        MyBase.Tables.Add(Me.tableProblemRisk)
    End Sub
    
    Partial Public Class VarietyDataTable
        Inherits Global.System.Data.TypedTableBase(Of VarietyRow)
        ''' <summary>
        ''' Public constructor used by the set's InitClass; it only names the table, so a new
        ''' VarietyDataTable holds no columns until something adds them.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Variety"
        End Sub
        ''' <summary>
        ''' Friend constructor that takes only the TableName from the given table; it copies no
        ''' columns, rows or constraints from it.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Nothing to rebind, because this table declares no column fields for InitVars to look up.
        ''' </summary>
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' DataTable calls this override whenever it materialises a row, whether through NewRow or
        ''' while loading data, so each row stored in this table is a VarietyRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New VarietyRow(builder)
        End Function
        ''' <summary>
        ''' Reports VarietyRow as the row type; this must name the same class that NewRowFromBuilder
        ''' returns, or the table's typed enumeration would fail casting rows to VarietyRow.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(VarietyRow)
        End Function
    End Class
    
    Partial Public Class VarietyRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' The constructor is Friend and needs a DataRowBuilder, which only a DataTable produces,
        ''' so a VarietyRow is normally obtained from its table and not by calling New directly.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ProduceDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProduceRow)
        ''' <summary>
        ''' The string "Produce" is what Tables("Produce") matches; the class name plays no part in
        ''' the lookup.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Produce"
        End Sub
        ''' <summary>
        ''' Name-only copy, as in the other tables: a ProduceDataTable made this way carries the
        ''' source table's name but none of its columns or data.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Empty because ProduceDataTable keeps no column fields to refresh.
        ''' </summary>
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Rows added through Rows.Add with an array of values, or through a fill, come out of this
        ''' factory as ProduceRow instances.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProduceRow(builder)
        End Function
        ''' <summary>
        ''' Must stay in step with NewRowFromBuilder above; both name ProduceRow.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProduceRow)
        End Function
    End Class
    
    Partial Public Class ProduceRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' The builder goes straight to DataRow; ProduceRow keeps no typed reference back to its
        ''' table, so values are reached through the base indexer.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class PackTypeDataTable
        Inherits Global.System.Data.TypedTableBase(Of PackTypeRow)
        ''' <summary>
        ''' Registers the table as "PackType"; like the other tables without declared columns, it
        ''' starts with zero columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "PackType"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Each row created here is a PackTypeRow, which is what enumerating the table through its
        ''' TypedTableBase(Of PackTypeRow) base yields.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PackTypeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PackTypeRow)
        End Function
    End Class
    
    Partial Public Class PackTypeRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Only the builder constructor; PackTypeRow adds no typed properties of its own.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ProductClassDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductClassRow)
        ''' <summary>
        ''' Registered as "ProductClass"; the name must differ from every other table's, or the
        ''' set's Tables.Add rejects it.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProductClass"
        End Sub
        ''' <summary>
        ''' Friend copy constructor; copies the name alone.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' TypedTableBase(Of ProductClassRow) enumerates its rows by casting each one to
        ''' ProductClassRow, so this factory must return that type or enumeration throws an invalid
        ''' cast.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductClassRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductClassRow)
        End Function
    End Class
    
    Partial Public Class ProductClassRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Created only with a builder from its owning table; it carries no typed column accessors.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class GradeDataTable
        Inherits Global.System.Data.TypedTableBase(Of GradeRow)
        ''' <summary>
        ''' Grade table, named "Grade", with no columns declared in its class.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Grade"
        End Sub
        ''' <summary>
        ''' Copies only the name of the table passed in.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Rows created while a fill runs also pass through this override, so loaded rows are
        ''' GradeRow instances as well as rows added by hand.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New GradeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(GradeRow)
        End Function
    End Class
    
    Partial Public Class GradeRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class BrandDataTable
        Inherits Global.System.Data.TypedTableBase(Of BrandRow)
        ''' <summary>
        ''' Brand table; its two constructors differ only in where the TableName comes from, a fixed
        ''' string here or another table's name below.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Brand"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory for BrandRow; the DataTable supplies the builder each time it needs a new row.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New BrandRow(builder)
        End Function
        ''' <summary>
        ''' Kept equal to the class returned by NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(BrandRow)
        End Function
    End Class
    
    Partial Public Class BrandRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ProductSizeDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductSizeRow)
        ''' <summary>
        ''' Registers "ProductSize" with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProductSize"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Makes each row in ProductSize a ProductSizeRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductSizeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductSizeRow)
        End Function
    End Class
    
    Partial Public Class ProductSizeRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ProductToPalletTypeDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductToPalletTypeRow)
        ''' <summary>
        ''' Registered as "ProductToPalletType"; no columns are declared for it here.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProductToPalletType"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory producing ProductToPalletTypeRow for every new or loaded row.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductToPalletTypeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductToPalletTypeRow)
        End Function
    End Class
    
    Partial Public Class ProductToPalletTypeRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class GrowerDataTable
        Inherits Global.System.Data.TypedTableBase(Of GrowerRow)
        ''' <summary>
        ''' Grower table, named "Grower", created without columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Grower"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Each Grower row is built as a GrowerRow by this override.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New GrowerRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(GrowerRow)
        End Function
    End Class
    
    Partial Public Class GrowerRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ProductionAreaDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductionAreaRow)
        ''' <summary>
        ''' Registers "ProductionArea"; the table begins with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProductionArea"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Row factory returning ProductionAreaRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductionAreaRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductionAreaRow)
        End Function
    End Class
    
    Partial Public Class ProductionAreaRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class PalletTypeDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletTypeRow)
        ''' <summary>
        ''' PalletType table, named "PalletType". It is distinct from PalletIndicatorType, whose
        ''' name differs, so the two can coexist in Tables.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "PalletType"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory returning PalletTypeRow for every row this table creates.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PalletTypeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PalletTypeRow)
        End Function
    End Class
    
    Partial Public Class PalletTypeRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class GrowingMethodDataTable
        Inherits Global.System.Data.TypedTableBase(Of GrowingMethodRow)
        ''' <summary>
        ''' Registers "GrowingMethod" with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "GrowingMethod"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Each GrowingMethod row is a GrowingMethodRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New GrowingMethodRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(GrowingMethodRow)
        End Function
    End Class
    
    Partial Public Class GrowingMethodRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ExporterDataTable
        Inherits Global.System.Data.TypedTableBase(Of ExporterRow)
        ''' <summary>
        ''' Exporter table, named "Exporter", created without columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Exporter"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory for ExporterRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ExporterRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ExporterRow)
        End Function
    End Class
    
    Partial Public Class ExporterRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ProductDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductRow)
        ''' <summary>
        ''' The table keeps one DataColumn field per column, twenty-six in all, so code can index a
        ''' row by column object instead of looking up a name string on each access.
        ''' </summary>
        Private columnProductCode As Global.System.Data.DataColumn
        Private columnProductDescription As Global.System.Data.DataColumn
        Private columnGradeCode As Global.System.Data.DataColumn
        Private columnVarietyCode As Global.System.Data.DataColumn
        Private columnGrowingMethodCode As Global.System.Data.DataColumn
        Private columnPackTypeCode As Global.System.Data.DataColumn
        Private columnProductSizeCode As Global.System.Data.DataColumn
        Private columnLabelIndicatorCode As Global.System.Data.DataColumn
        Private columnBrandCode As Global.System.Data.DataColumn
        Private columnExporterCode As Global.System.Data.DataColumn
        Private columnProductUnitTypeCode As Global.System.Data.DataColumn
        ''' <summary>
        ''' WeightKgs is the one column among these that this class exposes publicly, through
        ''' WeightKgsColumn below.
        ''' </summary>
        Private columnWeightKgs As Global.System.Data.DataColumn
        Private columnCount As Global.System.Data.DataColumn
        Private columnFruitPieces As Global.System.Data.DataColumn
        Private columnTCEs As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        Private columnGardeLinID As Global.System.Data.DataColumn
        Private columnPackagingCharge As Global.System.Data.DataColumn
        Private columnProductGroupCode As Global.System.Data.DataColumn
        Private columnPackagingTreatmentCode As Global.System.Data.DataColumn
        Private columnLabelTypeCode As Global.System.Data.DataColumn
        Private columnLabelProductText As Global.System.Data.DataColumn
        Private columnExternalCode As Global.System.Data.DataColumn
        Private columnExternalBarcode As Global.System.Data.DataColumn
        Private columnProductOfText As Global.System.Data.DataColumn
        Private columnSendAsKgs As Global.System.Data.DataColumn
        ''' <summary>
        ''' Shared, so Date.Parse runs once for the type rather than once per table. The ISO 8601
        ''' text has no offset, so the parsed value has DateTimeKind.Unspecified, and the ISO form
        ''' is recognised whatever the current culture's date format is.
        ''' </summary>
        Private Shared columnDeletedDate_defaultValue As Date = Date.Parse("2099-12-31T00:00:00")
        ''' <summary>
        ''' Event declared with ProductRowChangeEventHandler, so a handler receives the ProductRow
        ''' and the DataRowAction wrapped in a ProductRowChangeEvent.
        ''' </summary>
        Public Event ProductRowChanging As ProductRowChangeEventHandler
        ''' <summary>
        ''' Same delegate and argument type as ProductRowChanging; only the event name tells the two
        ''' notifications apart.
        ''' </summary>
        Public Event ProductRowChanged As ProductRowChangeEventHandler
        ''' <summary>
        ''' A handler of ProductRowDeleting gets the same ProductRowChangeEvent shape as the change
        ''' events.
        ''' </summary>
        Public Event ProductRowDeleting As ProductRowChangeEventHandler
        ''' <summary>
        ''' Unlike the tables without declared columns, this constructor runs InitClass inside
        ''' BeginInit and EndInit, so the table is fully initialised before the set adds it.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Product"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' The Friend overload skips InitClass, so on a table built this way the column fields stay
        ''' Nothing and WeightKgsColumn returns Nothing.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Returns the DataColumn object itself, which can index any ProductRow directly, for
        ''' example row(table.WeightKgsColumn), without a name lookup.
        ''' </summary>
        Public ReadOnly Property WeightKgsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeightKgs
            End Get
        End Property
    End Class
    
    Partial Public Class ProductRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' ProductRow adds nothing to DataRow beyond this constructor; its values are read through
        ''' the base indexer, by column object or by name.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class _TablesRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' _TablesRow likewise has only the builder constructor, so all of its values are reached
        ''' through the base DataRow indexer.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class BinTypeDataTable
        Inherits Global.System.Data.TypedTableBase(Of BinTypeRow)
        ''' <summary>
        ''' BinType table, named "BinType", created with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "BinType"
        End Sub
        ''' <summary>
        ''' Copies only the name from the given table.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Each BinType row is created as a BinTypeRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New BinTypeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(BinTypeRow)
        End Function
    End Class
    
    Partial Public Class BinTypeRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' No typed accessors; BinTypeRow is a plain DataRow with its own type.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class PortDataTable
        Inherits Global.System.Data.TypedTableBase(Of PortRow)
        ''' <summary>
        ''' The three column fields are assigned by InitClass when the table is constructed, or by
        ''' name in InitVars; PortRow reads all its values through them.
        ''' </summary>
        Private columnPortCode As Global.System.Data.DataColumn
        Private columnPortDescription As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' This constructor builds the schema itself: after it returns, the table has PortCode,
        ''' PortDescription and DeletedDate at indexes 0, 1 and 2.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Port"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Name-only copy; InitClass is not called, so the column fields stay Nothing unless
        ''' InitVars later finds columns with matching names.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Returns the DataColumn that PortRow uses as its key into each row; it is Nothing if
        ''' neither InitClass nor InitVars has assigned it.
        ''' </summary>
        Public ReadOnly Property PortCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPortCode
            End Get
        End Property
        Public ReadOnly Property PortDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPortDescription
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Re-reads each field from Columns by name. A name with no matching column yields Nothing,
        ''' and a row property that then indexes by that Nothing column throws ArgumentNullException
        ''' from the DataRow indexer.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPortCode = MyBase.Columns("PortCode")
            Me.columnPortDescription = MyBase.Columns("PortDescription")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates each column with its CLR type and MappingType.Element, which makes the column an
        ''' XML child element, not an attribute, when the set is written as XML.
        ''' </summary>
        Private Sub InitClass()
            ' The third constructor argument is the column's expression; passing Nothing makes
            ' PortCode a stored column, not a computed one.
            Me.columnPortCode = New Global.System.Data.DataColumn("PortCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPortCode)
            Me.columnPortDescription = New Global.System.Data.DataColumn("PortDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPortDescription)
            ' DeletedDate holds DateTime values; no DefaultValue is set, so a new row's
            ' DeletedDate starts as DBNull.
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        ''' <summary>
        ''' Factory returning PortRow, whose constructor relies on the table being a PortDataTable.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PortRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PortRow)
        End Function
    End Class
    
    Partial Public Class PortRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Typed reference to the owning table, cached once so each property can reach the column
        ''' objects without casting Me.Table on every read.
        ''' </summary>
        Private tablePort As PortDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast succeeds when the builder comes from a PortDataTable; a builder from any
            ' other table makes it throw InvalidCastException while the row is being created.
            Me.tablePort = CType(Me.Table,PortDataTable)
        End Sub
        ''' <summary>
        ''' Reads by DataColumn and casts to String; a DBNull in PortCode makes CType throw
        ''' InvalidCastException, so a column that may be empty needs an IsNull check before this
        ''' property is read.
        ''' </summary>
        Public ReadOnly Property PortCode() As String
            Get
                Return CType(Me(Me.tablePort.PortCodeColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' Same cast rule as PortCode: an empty PortDescription throws rather than returning
        ''' Nothing or an empty string.
        ''' </summary>
        Public ReadOnly Property PortDescription() As String
            Get
                Return CType(Me(Me.tablePort.PortDescriptionColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' DeletedDate has no null-safe form: a row whose DeletedDate is DBNull throws
        ''' InvalidCastException on read instead of returning a default date.
        ''' </summary>
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tablePort.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class CarrierDataTable
        Inherits Global.System.Data.TypedTableBase(Of CarrierRow)
        ''' <summary>
        ''' Four columns, all strings except DeletedDate, which is a Date.
        ''' </summary>
        Private columnCarrierCode As Global.System.Data.DataColumn
        Private columnCarrierDescription As Global.System.Data.DataColumn
        Private columnEmailAddress As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' The constructor leaves CarrierCode, CarrierDescription, EmailAddress and DeletedDate at
        ''' indexes 0 to 3.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Carrier"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies the name only; the column fields remain Nothing until InitVars assigns them.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Column object for CarrierCode, used by CarrierRow as its index key.
        ''' </summary>
        Public ReadOnly Property CarrierCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCarrierCode
            End Get
        End Property
        Public ReadOnly Property CarrierDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCarrierDescription
            End Get
        End Property
        Public ReadOnly Property EmailAddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmailAddress
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Looks each column up by name. DataColumnCollection tries an exact match first and then a
        ''' case-insensitive one, and returns Nothing when no column fits, leaving that field unset.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCarrierCode = MyBase.Columns("CarrierCode")
            Me.columnCarrierDescription = MyBase.Columns("CarrierDescription")
            Me.columnEmailAddress = MyBase.Columns("EmailAddress")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Adds the four columns in the order that fixes their indexes; reordering these lines
        ''' changes the positions a caller indexing by number would see.
        ''' </summary>
        Private Sub InitClass()
            Me.columnCarrierCode = New Global.System.Data.DataColumn("CarrierCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCarrierCode)
            Me.columnCarrierDescription = New Global.System.Data.DataColumn("CarrierDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCarrierDescription)
            ' EmailAddress is a plain string column, and the table applies no format check to its
            ' values.
            Me.columnEmailAddress = New Global.System.Data.DataColumn("EmailAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmailAddress)
            ' DeletedDate is created as a Date column with no default, so new rows hold DBNull
            ' there until a value is assigned.
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New CarrierRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(CarrierRow)
        End Function
    End Class
    
    Partial Public Class CarrierRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Cached typed table reference, assigned once in the constructor and used by every
        ''' property below.
        ''' </summary>
        Private tableCarrier As CarrierDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Throws InvalidCastException if the builder belongs to a table that is not a
            ' CarrierDataTable.
            Me.tableCarrier = CType(Me.Table,CarrierDataTable)
        End Sub
        Public ReadOnly Property CarrierCode() As String
            Get
                Return CType(Me(Me.tableCarrier.CarrierCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property CarrierDescription() As String
            Get
                Return CType(Me(Me.tableCarrier.CarrierDescriptionColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' Throws InvalidCastException when EmailAddress is DBNull, like the other string
        ''' properties here.
        ''' </summary>
        Public ReadOnly Property EmailAddress() As String
            Get
                Return CType(Me(Me.tableCarrier.EmailAddressColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' Casts the stored value to Date; a DBNull value throws.
        ''' </summary>
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableCarrier.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class ShippingCompanyDataTable
        Inherits Global.System.Data.TypedTableBase(Of ShippingCompanyRow)
        ''' <summary>
        ''' Only two columns: the company name string and DeletedDate.
        ''' </summary>
        Private columnShippingCompanyName As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Index 0 is ShippingCompanyName and index 1 DeletedDate once this constructor returns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ShippingCompany"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Name-only copy; neither column is created.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property ShippingCompanyNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnShippingCompanyName
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds both fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnShippingCompanyName = MyBase.Columns("ShippingCompanyName")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates both columns as stored columns, with no expression and no default value.
        ''' </summary>
        Private Sub InitClass()
            Me.columnShippingCompanyName = New Global.System.Data.DataColumn("ShippingCompanyName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShippingCompanyName)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ShippingCompanyRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ShippingCompanyRow)
        End Function
    End Class
    
    Partial Public Class ShippingCompanyRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Typed back-reference to the table, set from Me.Table in the constructor.
        ''' </summary>
        Private tableShippingCompany As ShippingCompanyDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableShippingCompany = CType(Me.Table,ShippingCompanyDataTable)
        End Sub
        ''' <summary>
        ''' An empty name in the row throws InvalidCastException here rather than returning Nothing.
        ''' </summary>
        Public ReadOnly Property ShippingCompanyName() As String
            Get
                Return CType(Me(Me.tableShippingCompany.ShippingCompanyNameColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' A row whose DeletedDate is DBNull throws on read.
        ''' </summary>
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableShippingCompany.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class CustomerDataTable
        Inherits Global.System.Data.TypedTableBase(Of CustomerRow)
        ''' <summary>
        ''' Six columns. CustomerGroupCode shares its name with a column in CustomerGroup, but the
        ''' two tables are separate and nothing enforces that a code exists in both.
        ''' </summary>
        Private columnCustomerCode As Global.System.Data.DataColumn
        Private columnCustomerName As Global.System.Data.DataColumn
        Private columnContactPerson As Global.System.Data.DataColumn
        Private columnEmail As Global.System.Data.DataColumn
        Private columnCustomerGroupCode As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Leaves CustomerCode at index 0 through DeletedDate at index 5 in the table.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Customer"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies the name only; the six column fields stay Nothing.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property CustomerCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerCode
            End Get
        End Property
        Public ReadOnly Property CustomerNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerName
            End Get
        End Property
        Public ReadOnly Property ContactPersonColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContactPerson
            End Get
        End Property
        Public ReadOnly Property EmailColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmail
            End Get
        End Property
        ''' <summary>
        ''' Column object for CustomerGroupCode, the value shared with CustomerGroup.
        ''' </summary>
        Public ReadOnly Property CustomerGroupCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerGroupCode
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds all six fields by name; each one becomes Nothing if its column is absent.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCustomerCode = MyBase.Columns("CustomerCode")
            Me.columnCustomerName = MyBase.Columns("CustomerName")
            Me.columnContactPerson = MyBase.Columns("ContactPerson")
            Me.columnEmail = MyBase.Columns("Email")
            Me.columnCustomerGroupCode = MyBase.Columns("CustomerGroupCode")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates the six columns in index order: five strings followed by DeletedDate as a Date.
        ''' </summary>
        Private Sub InitClass()
            Me.columnCustomerCode = New Global.System.Data.DataColumn("CustomerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerCode)
            Me.columnCustomerName = New Global.System.Data.DataColumn("CustomerName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerName)
            Me.columnContactPerson = New Global.System.Data.DataColumn("ContactPerson", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContactPerson)
            Me.columnEmail = New Global.System.Data.DataColumn("Email", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmail)
            ' CustomerGroupCode is a plain string column here, with no relation or constraint
            ' tying it to CustomerGroup.
            Me.columnCustomerGroupCode = New Global.System.Data.DataColumn("CustomerGroupCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerGroupCode)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New CustomerRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(CustomerRow)
        End Function
    End Class
    
    Partial Public Class CustomerRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Typed reference to the owning CustomerDataTable, cached by the constructor.
        ''' </summary>
        Private tableCustomer As CustomerDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast throws InvalidCastException if the builder does not belong to a
            ' CustomerDataTable.
            Me.tableCustomer = CType(Me.Table,CustomerDataTable)
        End Sub
        Public ReadOnly Property CustomerCode() As String
            Get
                Return CType(Me(Me.tableCustomer.CustomerCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property CustomerName() As String
            Get
                Return CType(Me(Me.tableCustomer.CustomerNameColumn),String)
            End Get
        End Property
        Public ReadOnly Property ContactPerson() As String
            Get
                Return CType(Me(Me.tableCustomer.ContactPersonColumn),String)
            End Get
        End Property
        Public ReadOnly Property Email() As String
            Get
                Return CType(Me(Me.tableCustomer.EmailColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' Returns the group code string; a DBNull value throws InvalidCastException rather than
        ''' yielding Nothing.
        ''' </summary>
        Public ReadOnly Property CustomerGroupCode() As String
            Get
                Return CType(Me(Me.tableCustomer.CustomerGroupCodeColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' Same DBNull rule as the string properties, applied to the DeletedDate column.
        ''' </summary>
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableCustomer.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class DispatchTypeDataTable
        Inherits Global.System.Data.TypedTableBase(Of DispatchTypeRow)
        ''' <summary>
        ''' DispatchType table, named "DispatchType", with no columns declared.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "DispatchType"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Each DispatchType row is a DispatchTypeRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DispatchTypeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DispatchTypeRow)
        End Function
    End Class
    
    Partial Public Class DispatchTypeRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class MarketDataTable
        Inherits Global.System.Data.TypedTableBase(Of MarketRow)
        ''' <summary>
        ''' Registers "Market" with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Market"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory returning MarketRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New MarketRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(MarketRow)
        End Function
    End Class
    
    Partial Public Class MarketRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class LabelIndicatorDataTable
        Inherits Global.System.Data.TypedTableBase(Of LabelIndicatorRow)
        ''' <summary>
        ''' LabelIndicator table, created without columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "LabelIndicator"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Rows of LabelIndicator are built as LabelIndicatorRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New LabelIndicatorRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(LabelIndicatorRow)
        End Function
    End Class
    
    Partial Public Class LabelIndicatorRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ProductGroupDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductGroupRow)
        ''' <summary>
        ''' Registers "ProductGroup" with no columns declared.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProductGroup"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory returning ProductGroupRow for every row.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductGroupRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductGroupRow)
        End Function
    End Class
    
    Partial Public Class ProductGroupRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class SupplierDataTable
        Inherits Global.System.Data.TypedTableBase(Of SupplierRow)
        ''' <summary>
        ''' Calls InitClass without the BeginInit and EndInit pair that the other column-building
        ''' constructors use, so each column is added to the table one at a time.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Supplier"
            ' After this call the table holds PhysicalAddress at index 0 and PostalAddress at
            ' index 1; any column added later takes index 2 or higher.
            Me.InitClass
        End Sub
        ''' <summary>
        ''' Does not run InitClass, so a SupplierDataTable made this way has neither address column.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Empty because Supplier keeps no column fields; its columns are reached by name instead,
        ''' for example row("PostalAddress").
        ''' </summary>
        Friend Sub InitVars()
        End Sub
        ' The addresses 010's SupplierExport writes after its fill (which adds the columns it selects).
        Private Sub InitClass()
            ' Adds the column without keeping a field for it, unlike the other tables here that
            ' declare columns.
            MyBase.Columns.Add(New Global.System.Data.DataColumn("PhysicalAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            ' PostalAddress is a stored string column with no expression and no default.
            MyBase.Columns.Add(New Global.System.Data.DataColumn("PostalAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element))
        End Sub
        ''' <summary>
        ''' Each Supplier row is a SupplierRow, which has no typed accessors.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SupplierRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SupplierRow)
        End Function
    End Class
    
    Partial Public Class SupplierRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' SupplierRow relies entirely on the base indexer for reads and writes.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class CustomerGroupDataTable
        Inherits Global.System.Data.TypedTableBase(Of CustomerGroupRow)
        ''' <summary>
        ''' Five column fields, one for each column InitClass creates.
        ''' </summary>
        Private columnCustomerGroupCode As Global.System.Data.DataColumn
        Private columnCustomerGroupDescription As Global.System.Data.DataColumn
        Private columnVendorNumber As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Address is the fifth column, at index 4, after DeletedDate.
        ''' </summary>
        Private columnAddress As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the five columns inside BeginInit and EndInit before the table is returned.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "CustomerGroup"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies the table name only; no columns are created.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property CustomerGroupCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerGroupCode
            End Get
        End Property
        Public ReadOnly Property CustomerGroupDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerGroupDescription
            End Get
        End Property
        Public ReadOnly Property VendorNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVendorNumber
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        Public ReadOnly Property AddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAddress
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the five fields by name; each missing name leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCustomerGroupCode = MyBase.Columns("CustomerGroupCode")
            Me.columnCustomerGroupDescription = MyBase.Columns("CustomerGroupDescription")
            Me.columnVendorNumber = MyBase.Columns("VendorNumber")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
            Me.columnAddress = MyBase.Columns("Address")
        End Sub
        ''' <summary>
        ''' Creates the columns in the order code, description, VendorNumber, DeletedDate, Address,
        ''' which fixes indexes 0 to 4.
        ''' </summary>
        Private Sub InitClass()
            Me.columnCustomerGroupCode = New Global.System.Data.DataColumn("CustomerGroupCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerGroupCode)
            Me.columnCustomerGroupDescription = New Global.System.Data.DataColumn("CustomerGroupDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerGroupDescription)
            Me.columnVendorNumber = New Global.System.Data.DataColumn("VendorNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVendorNumber)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
            ' Address is a single string column, not split into parts.
            Me.columnAddress = New Global.System.Data.DataColumn("Address", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAddress)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New CustomerGroupRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(CustomerGroupRow)
        End Function
    End Class
    
    Partial Public Class CustomerGroupRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Cached typed table reference shared by all five properties.
        ''' </summary>
        Private tableCustomerGroup As CustomerGroupDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Throws InvalidCastException if the row's table is not a CustomerGroupDataTable.
            Me.tableCustomerGroup = CType(Me.Table,CustomerGroupDataTable)
        End Sub
        Public ReadOnly Property CustomerGroupCode() As String
            Get
                Return CType(Me(Me.tableCustomerGroup.CustomerGroupCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property CustomerGroupDescription() As String
            Get
                Return CType(Me(Me.tableCustomerGroup.CustomerGroupDescriptionColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' Returns VendorNumber as a String; DBNull throws.
        ''' </summary>
        Public ReadOnly Property VendorNumber() As String
            Get
                Return CType(Me(Me.tableCustomerGroup.VendorNumberColumn),String)
            End Get
        End Property
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableCustomerGroup.DeletedDateColumn),Date)
            End Get
        End Property
        ''' <summary>
        ''' Address follows the same rule: a DBNull value throws InvalidCastException on read.
        ''' </summary>
        Public ReadOnly Property Address() As String
            Get
                Return CType(Me(Me.tableCustomerGroup.AddressColumn),String)
            End Get
        End Property
    End Class
    
    Partial Public Class _ExportTablesDataTable
        Inherits Global.System.Data.TypedTableBase(Of _ExportTablesRow)
        ''' <summary>
        ''' Registered with the underscore-prefixed name "_ExportTables"; no columns are declared.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "_ExportTables"
        End Sub
        ''' <summary>
        ''' Copies the name only.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Each _ExportTables row is an _ExportTablesRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _ExportTablesRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_ExportTablesRow)
        End Function
    End Class
    
    Partial Public Class _ExportTablesRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Plain row; values are reached through the base indexer.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class CustomerDeliveryAddressDataTable
        Inherits Global.System.Data.TypedTableBase(Of CustomerDeliveryAddressRow)
        ''' <summary>
        ''' Four columns: the address code, the owning CustomerCode, the address text and
        ''' DeletedDate.
        ''' </summary>
        Private columnCustomerDeliveryAddressCode As Global.System.Data.DataColumn
        Private columnCustomerCode As Global.System.Data.DataColumn
        Private columnDeliveryAddress As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Leaves the four columns at indexes 0 to 3 when it returns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "CustomerDeliveryAddress"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Name-only copy; the column fields stay Nothing.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property CustomerDeliveryAddressCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerDeliveryAddressCode
            End Get
        End Property
        Public ReadOnly Property CustomerCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerCode
            End Get
        End Property
        Public ReadOnly Property DeliveryAddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeliveryAddress
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the four fields by name; an absent column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCustomerDeliveryAddressCode = MyBase.Columns("CustomerDeliveryAddressCode")
            Me.columnCustomerCode = MyBase.Columns("CustomerCode")
            Me.columnDeliveryAddress = MyBase.Columns("DeliveryAddress")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates three string columns and a Date column, all stored and with no defaults.
        ''' </summary>
        Private Sub InitClass()
            Me.columnCustomerDeliveryAddressCode = New Global.System.Data.DataColumn("CustomerDeliveryAddressCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerDeliveryAddressCode)
            Me.columnCustomerCode = New Global.System.Data.DataColumn("CustomerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerCode)
            Me.columnDeliveryAddress = New Global.System.Data.DataColumn("DeliveryAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeliveryAddress)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New CustomerDeliveryAddressRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(CustomerDeliveryAddressRow)
        End Function
    End Class
    
    Partial Public Class CustomerDeliveryAddressRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Typed reference to the owning table, cached for the properties.
        ''' </summary>
        Private tableCustomerDeliveryAddress As CustomerDeliveryAddressDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableCustomerDeliveryAddress = CType(Me.Table,CustomerDeliveryAddressDataTable)
        End Sub
        ''' <summary>
        ''' A DBNull address code throws InvalidCastException on read.
        ''' </summary>
        Public ReadOnly Property CustomerDeliveryAddressCode() As String
            Get
                Return CType(Me(Me.tableCustomerDeliveryAddress.CustomerDeliveryAddressCodeColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' CustomerCode is read as a String, and nothing here checks that the code exists in the
        ''' Customer table.
        ''' </summary>
        Public ReadOnly Property CustomerCode() As String
            Get
                Return CType(Me(Me.tableCustomerDeliveryAddress.CustomerCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property DeliveryAddress() As String
            Get
                Return CType(Me(Me.tableCustomerDeliveryAddress.DeliveryAddressColumn),String)
            End Get
        End Property
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableCustomerDeliveryAddress.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class ShipmentTypeDataTable
        Inherits Global.System.Data.TypedTableBase(Of ShipmentTypeRow)
        ''' <summary>
        ''' Three columns: code, description and DeletedDate.
        ''' </summary>
        Private columnShipmentTypeCode As Global.System.Data.DataColumn
        Private columnShipmentTypeDescription As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the three columns inside BeginInit and EndInit, at indexes 0 to 2.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ShipmentType"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property ShipmentTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnShipmentTypeCode
            End Get
        End Property
        Public ReadOnly Property ShipmentTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnShipmentTypeDescription
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the three fields by name; a missing name leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnShipmentTypeCode = MyBase.Columns("ShipmentTypeCode")
            Me.columnShipmentTypeDescription = MyBase.Columns("ShipmentTypeDescription")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates ShipmentTypeCode and ShipmentTypeDescription as strings and DeletedDate as a
        ''' Date.
        ''' </summary>
        Private Sub InitClass()
            Me.columnShipmentTypeCode = New Global.System.Data.DataColumn("ShipmentTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShipmentTypeCode)
            Me.columnShipmentTypeDescription = New Global.System.Data.DataColumn("ShipmentTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShipmentTypeDescription)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ShipmentTypeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ShipmentTypeRow)
        End Function
    End Class
    
    Partial Public Class ShipmentTypeRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Typed back-reference, set once when the row is built.
        ''' </summary>
        Private tableShipmentType As ShipmentTypeDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableShipmentType = CType(Me.Table,ShipmentTypeDataTable)
        End Sub
        ''' <summary>
        ''' Throws InvalidCastException when the code is DBNull.
        ''' </summary>
        Public ReadOnly Property ShipmentTypeCode() As String
            Get
                Return CType(Me(Me.tableShipmentType.ShipmentTypeCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property ShipmentTypeDescription() As String
            Get
                Return CType(Me(Me.tableShipmentType.ShipmentTypeDescriptionColumn),String)
            End Get
        End Property
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableShipmentType.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class StorageTypeDataTable
        Inherits Global.System.Data.TypedTableBase(Of StorageTypeRow)
        ''' <summary>
        ''' StorageType table, named "StorageType", with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "StorageType"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory returning StorageTypeRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New StorageTypeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(StorageTypeRow)
        End Function
    End Class
    
    Partial Public Class StorageTypeRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class CustomerSuitabilityDataTable
        Inherits Global.System.Data.TypedTableBase(Of CustomerSuitabilityRow)
        ''' <summary>
        ''' Registers "CustomerSuitability" with no columns declared.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "CustomerSuitability"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Each CustomerSuitability row is a CustomerSuitabilityRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New CustomerSuitabilityRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(CustomerSuitabilityRow)
        End Function
    End Class
    
    Partial Public Class CustomerSuitabilityRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class SubmissionProfileDataTable
        Inherits Global.System.Data.TypedTableBase(Of SubmissionProfileRow)
        ''' <summary>
        ''' SubmissionProfile table, created with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "SubmissionProfile"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory returning SubmissionProfileRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SubmissionProfileRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SubmissionProfileRow)
        End Function
    End Class
    
    Partial Public Class SubmissionProfileRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class VesselDataTable
        Inherits Global.System.Data.TypedTableBase(Of VesselRow)
        ''' <summary>
        ''' Three columns, with the same shape as ShipmentType: code, description and DeletedDate.
        ''' </summary>
        Private columnVesselCode As Global.System.Data.DataColumn
        Private columnVesselDescription As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds VesselCode, VesselDescription and DeletedDate at indexes 0 to 2.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Vessel"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property VesselCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVesselCode
            End Get
        End Property
        Public ReadOnly Property VesselDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVesselDescription
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the three fields by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnVesselCode = MyBase.Columns("VesselCode")
            Me.columnVesselDescription = MyBase.Columns("VesselDescription")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates the columns as stored columns with no expression and no default.
        ''' </summary>
        Private Sub InitClass()
            Me.columnVesselCode = New Global.System.Data.DataColumn("VesselCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVesselCode)
            Me.columnVesselDescription = New Global.System.Data.DataColumn("VesselDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVesselDescription)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New VesselRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(VesselRow)
        End Function
    End Class
    
    Partial Public Class VesselRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Cached typed table reference used by the three properties.
        ''' </summary>
        Private tableVessel As VesselDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableVessel = CType(Me.Table,VesselDataTable)
        End Sub
        ''' <summary>
        ''' A DBNull VesselCode throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property VesselCode() As String
            Get
                Return CType(Me(Me.tableVessel.VesselCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property VesselDescription() As String
            Get
                Return CType(Me(Me.tableVessel.VesselDescriptionColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' A DBNull DeletedDate throws on read.
        ''' </summary>
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableVessel.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class ContainerTypeDataTable
        Inherits Global.System.Data.TypedTableBase(Of ContainerTypeRow)
        ''' <summary>
        ''' Three columns: code, description and DeletedDate.
        ''' </summary>
        Private columnContainerTypeCode As Global.System.Data.DataColumn
        Private columnContainerTypeDescription As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the three columns before the table joins the set.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ContainerType"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property ContainerTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContainerTypeCode
            End Get
        End Property
        Public ReadOnly Property ContainerTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContainerTypeDescription
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the fields by name; a field becomes Nothing if its column is missing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnContainerTypeCode = MyBase.Columns("ContainerTypeCode")
            Me.columnContainerTypeDescription = MyBase.Columns("ContainerTypeDescription")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates two string columns and one Date column.
        ''' </summary>
        Private Sub InitClass()
            Me.columnContainerTypeCode = New Global.System.Data.DataColumn("ContainerTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerTypeCode)
            Me.columnContainerTypeDescription = New Global.System.Data.DataColumn("ContainerTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerTypeDescription)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ContainerTypeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ContainerTypeRow)
        End Function
    End Class
    
    Partial Public Class ContainerTypeRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Typed reference to the owning ContainerTypeDataTable.
        ''' </summary>
        Private tableContainerType As ContainerTypeDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableContainerType = CType(Me.Table,ContainerTypeDataTable)
        End Sub
        Public ReadOnly Property ContainerTypeCode() As String
            Get
                Return CType(Me(Me.tableContainerType.ContainerTypeCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property ContainerTypeDescription() As String
            Get
                Return CType(Me(Me.tableContainerType.ContainerTypeDescriptionColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' DBNull in DeletedDate throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableContainerType.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class USDABlockDataTable
        Inherits Global.System.Data.TypedTableBase(Of USDABlockRow)
        ''' <summary>
        ''' Sets the TableName to "UsdaBlock", which differs in casing from the class name; this
        ''' string is the one matched first by lookups in Tables and the one used when the set is
        ''' written out.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "UsdaBlock"
        End Sub
        ''' <summary>
        ''' Copies the name only, so a copy keeps whatever casing the source table used.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Each row of this table is created as a USDABlockRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New USDABlockRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(USDABlockRow)
        End Function
    End Class
    
    Partial Public Class USDABlockRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class SiteDataTable
        Inherits Global.System.Data.TypedTableBase(Of SiteRow)
        ''' <summary>
        ''' Four columns: SiteCode, SiteDescription, Email and DeletedDate.
        ''' </summary>
        Private columnSiteCode As Global.System.Data.DataColumn
        Private columnSiteDescription As Global.System.Data.DataColumn
        Private columnEmail As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the four columns at indexes 0 to 3.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Site"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property SiteCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSiteCode
            End Get
        End Property
        Public ReadOnly Property SiteDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSiteDescription
            End Get
        End Property
        Public ReadOnly Property EmailColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEmail
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the four fields by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnSiteCode = MyBase.Columns("SiteCode")
            Me.columnSiteDescription = MyBase.Columns("SiteDescription")
            Me.columnEmail = MyBase.Columns("Email")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates three string columns followed by a Date column.
        ''' </summary>
        Private Sub InitClass()
            Me.columnSiteCode = New Global.System.Data.DataColumn("SiteCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSiteCode)
            Me.columnSiteDescription = New Global.System.Data.DataColumn("SiteDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSiteDescription)
            ' Email is a plain string column; no format is checked.
            Me.columnEmail = New Global.System.Data.DataColumn("Email", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmail)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SiteRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SiteRow)
        End Function
    End Class
    
    Partial Public Class SiteRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Cached typed table reference for the Site row properties.
        ''' </summary>
        Private tableSite As SiteDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSite = CType(Me.Table,SiteDataTable)
        End Sub
        Public ReadOnly Property SiteCode() As String
            Get
                Return CType(Me(Me.tableSite.SiteCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property SiteDescription() As String
            Get
                Return CType(Me(Me.tableSite.SiteDescriptionColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' A DBNull Email throws InvalidCastException rather than returning Nothing.
        ''' </summary>
        Public ReadOnly Property Email() As String
            Get
                Return CType(Me(Me.tableSite.EmailColumn),String)
            End Get
        End Property
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableSite.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class SiteDeliveryAddressDataTable
        Inherits Global.System.Data.TypedTableBase(Of SiteDeliveryAddressRow)
        ''' <summary>
        ''' Four columns: the address code, the owning SiteCode, the address text and DeletedDate.
        ''' </summary>
        Private columnSiteDeliveryAddressCode As Global.System.Data.DataColumn
        Private columnSiteCode As Global.System.Data.DataColumn
        Private columnDeliveryAddress As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the four columns inside BeginInit and EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "SiteDeliveryAddress"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property SiteDeliveryAddressCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSiteDeliveryAddressCode
            End Get
        End Property
        Public ReadOnly Property SiteCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSiteCode
            End Get
        End Property
        Public ReadOnly Property DeliveryAddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeliveryAddress
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnSiteDeliveryAddressCode = MyBase.Columns("SiteDeliveryAddressCode")
            Me.columnSiteCode = MyBase.Columns("SiteCode")
            Me.columnDeliveryAddress = MyBase.Columns("DeliveryAddress")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates three string columns and DeletedDate as a Date.
        ''' </summary>
        Private Sub InitClass()
            Me.columnSiteDeliveryAddressCode = New Global.System.Data.DataColumn("SiteDeliveryAddressCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSiteDeliveryAddressCode)
            Me.columnSiteCode = New Global.System.Data.DataColumn("SiteCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSiteCode)
            Me.columnDeliveryAddress = New Global.System.Data.DataColumn("DeliveryAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeliveryAddress)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SiteDeliveryAddressRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SiteDeliveryAddressRow)
        End Function
    End Class
    
    Partial Public Class SiteDeliveryAddressRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Typed reference to the owning table, set from Me.Table.
        ''' </summary>
        Private tableSiteDeliveryAddress As SiteDeliveryAddressDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSiteDeliveryAddress = CType(Me.Table,SiteDeliveryAddressDataTable)
        End Sub
        Public ReadOnly Property SiteDeliveryAddressCode() As String
            Get
                Return CType(Me(Me.tableSiteDeliveryAddress.SiteDeliveryAddressCodeColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' SiteCode is read as a String, with no check that the site exists in the Site table.
        ''' </summary>
        Public ReadOnly Property SiteCode() As String
            Get
                Return CType(Me(Me.tableSiteDeliveryAddress.SiteCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property DeliveryAddress() As String
            Get
                Return CType(Me(Me.tableSiteDeliveryAddress.DeliveryAddressColumn),String)
            End Get
        End Property
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableSiteDeliveryAddress.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class PackingTreatmentDataTable
        Inherits Global.System.Data.TypedTableBase(Of PackingTreatmentRow)
        ''' <summary>
        ''' PackingTreatment table, named "PackingTreatment", with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "PackingTreatment"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory returning PackingTreatmentRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PackingTreatmentRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PackingTreatmentRow)
        End Function
    End Class
    
    Partial Public Class PackingTreatmentRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class PalletIndicatorTypeDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletIndicatorTypeRow)
        ''' <summary>
        ''' Five columns, mixing types: two strings, a Boolean, an Integer and a Date.
        ''' </summary>
        Private columnPalletIndicatorTypeCode As Global.System.Data.DataColumn
        Private columnPalletIndicatorTypeDescription As Global.System.Data.DataColumn
        ''' <summary>
        ''' SendToPackhouse is the one Boolean column in the set.
        ''' </summary>
        Private columnSendToPackhouse As Global.System.Data.DataColumn
        ''' <summary>
        ''' GardeLinId is an Integer column and the one column in the set with a writable typed
        ''' property.
        ''' </summary>
        Private columnGardeLinId As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the five columns inside BeginInit and EndInit, at indexes 0 to 4.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "PalletIndicatorType"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property PalletIndicatorTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletIndicatorTypeCode
            End Get
        End Property
        Public ReadOnly Property PalletIndicatorTypeDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletIndicatorTypeDescription
            End Get
        End Property
        Public ReadOnly Property SendToPackhouseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSendToPackhouse
            End Get
        End Property
        Public ReadOnly Property GardeLinIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGardeLinId
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds all five fields by name; each missing name leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPalletIndicatorTypeCode = MyBase.Columns("PalletIndicatorTypeCode")
            Me.columnPalletIndicatorTypeDescription = MyBase.Columns("PalletIndicatorTypeDescription")
            Me.columnSendToPackhouse = MyBase.Columns("SendToPackhouse")
            Me.columnGardeLinId = MyBase.Columns("GardeLinId")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates the columns in index order: code, description, SendToPackhouse, GardeLinId,
        ''' DeletedDate.
        ''' </summary>
        Private Sub InitClass()
            Me.columnPalletIndicatorTypeCode = New Global.System.Data.DataColumn("PalletIndicatorTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletIndicatorTypeCode)
            Me.columnPalletIndicatorTypeDescription = New Global.System.Data.DataColumn("PalletIndicatorTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletIndicatorTypeDescription)
            ' Typed as Boolean, so stored values convert to True or False, and an unset cell stays
            ' DBNull.
            Me.columnSendToPackhouse = New Global.System.Data.DataColumn("SendToPackhouse", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSendToPackhouse)
            ' Typed as Integer, with no default, so a new row holds DBNull here until GardeLinId
            ' is assigned.
            Me.columnGardeLinId = New Global.System.Data.DataColumn("GardeLinId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinId)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PalletIndicatorTypeRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PalletIndicatorTypeRow)
        End Function
    End Class
    
    Partial Public Class PalletIndicatorTypeRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Cached typed table reference shared by the getters and by the GardeLinId setter.
        ''' </summary>
        Private tablePalletIndicatorType As PalletIndicatorTypeDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePalletIndicatorType = CType(Me.Table,PalletIndicatorTypeDataTable)
        End Sub
        Public ReadOnly Property PalletIndicatorTypeCode() As String
            Get
                Return CType(Me(Me.tablePalletIndicatorType.PalletIndicatorTypeCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property PalletIndicatorTypeDescription() As String
            Get
                Return CType(Me(Me.tablePalletIndicatorType.PalletIndicatorTypeDescriptionColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' Boolean read; a DBNull value throws InvalidCastException just as the string columns do.
        ''' </summary>
        Public ReadOnly Property SendToPackhouse() As Boolean
            Get
                Return CType(Me(Me.tablePalletIndicatorType.SendToPackhouseColumn),Boolean)
            End Get
        End Property
        ''' <summary>
        ''' The one writable typed property here. Setting it writes through the DataRow indexer,
        ''' which raises the table's ColumnChanging and ColumnChanged events and, on an Unchanged
        ''' row, moves the RowState to Modified.
        ''' </summary>
        Public Property GardeLinId() As Integer
            Get
                ' Reading an unset or DBNull GardeLinId throws InvalidCastException, so a value
                ' must be present before the getter is used.
                Return CType(Me(Me.tablePalletIndicatorType.GardeLinIdColumn),Integer)
            End Get
            Set
                ' The value is already an Integer, matching the column's type, so the indexer
                ' stores it without conversion.
                Me(Me.tablePalletIndicatorType.GardeLinIdColumn) = value
            End Set
        End Property
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tablePalletIndicatorType.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class PalletIndicatorDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletIndicatorRow)
        ''' <summary>
        ''' Four columns, including a PalletIndicatorTypeCode string with the same name as a column
        ''' in PalletIndicatorType.
        ''' </summary>
        Private columnPalletIndicatorCode As Global.System.Data.DataColumn
        Private columnPalletIndicatorDescription As Global.System.Data.DataColumn
        ''' <summary>
        ''' Column name shared with PalletIndicatorType; no relation or constraint ties the two
        ''' tables together.
        ''' </summary>
        Private columnPalletIndicatorTypeCode As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the four columns at indexes 0 to 3.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "PalletIndicator"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property PalletIndicatorCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletIndicatorCode
            End Get
        End Property
        Public ReadOnly Property PalletIndicatorDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletIndicatorDescription
            End Get
        End Property
        Public ReadOnly Property PalletIndicatorTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletIndicatorTypeCode
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the four fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPalletIndicatorCode = MyBase.Columns("PalletIndicatorCode")
            Me.columnPalletIndicatorDescription = MyBase.Columns("PalletIndicatorDescription")
            Me.columnPalletIndicatorTypeCode = MyBase.Columns("PalletIndicatorTypeCode")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' Creates three string columns and DeletedDate as a Date.
        ''' </summary>
        Private Sub InitClass()
            Me.columnPalletIndicatorCode = New Global.System.Data.DataColumn("PalletIndicatorCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletIndicatorCode)
            Me.columnPalletIndicatorDescription = New Global.System.Data.DataColumn("PalletIndicatorDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletIndicatorDescription)
            Me.columnPalletIndicatorTypeCode = New Global.System.Data.DataColumn("PalletIndicatorTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletIndicatorTypeCode)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PalletIndicatorRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PalletIndicatorRow)
        End Function
    End Class
    
    Partial Public Class PalletIndicatorRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Typed reference to the owning PalletIndicatorDataTable.
        ''' </summary>
        Private tablePalletIndicator As PalletIndicatorDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePalletIndicator = CType(Me.Table,PalletIndicatorDataTable)
        End Sub
        Public ReadOnly Property PalletIndicatorCode() As String
            Get
                Return CType(Me(Me.tablePalletIndicator.PalletIndicatorCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property PalletIndicatorDescription() As String
            Get
                Return CType(Me(Me.tablePalletIndicator.PalletIndicatorDescriptionColumn),String)
            End Get
        End Property
        ''' <summary>
        ''' Returns the type code as a String; a DBNull value throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property PalletIndicatorTypeCode() As String
            Get
                Return CType(Me(Me.tablePalletIndicator.PalletIndicatorTypeCodeColumn),String)
            End Get
        End Property
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tablePalletIndicator.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class SalesInvoiceFileProductMappingDataTable
        Inherits Global.System.Data.TypedTableBase(Of SalesInvoiceFileProductMappingRow)
        ''' <summary>
        ''' SalesInvoiceFileProductMapping table, registered under that exact name, with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "SalesInvoiceFileProductMapping"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Factory returning SalesInvoiceFileProductMappingRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SalesInvoiceFileProductMappingRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SalesInvoiceFileProductMappingRow)
        End Function
    End Class
    
    Partial Public Class SalesInvoiceFileProductMappingRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ProblemRiskDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProblemRiskRow)
        ''' <summary>
        ''' ProblemRisk table, the last one added by the set's InitClass, created with no columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProblemRisk"
        End Sub
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Friend Sub InitVars()
        End Sub
        ''' <summary>
        ''' Each ProblemRisk row is a ProblemRiskRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProblemRiskRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProblemRiskRow)
        End Function
    End Class
    
    Partial Public Class ProblemRiskRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    ''' <summary>
    ''' Event arguments for the Product row events; it captures the row and the action when it is
    ''' constructed and keeps both in private fields.
    ''' </summary>
    Public Class ProductRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ProductRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Stores the row and the action exactly as given; neither argument is checked, so Nothing
        ''' passes through unchanged.
        ''' </summary>
        Public Sub New(ByVal row As ProductRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Event arguments for _TablesRowChangeEventHandler, holding the _TablesRow and the
    ''' DataRowAction.
    ''' </summary>
    Public Class _TablesRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As _TablesRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Keeps the row and the action as passed, with no validation of either.
        ''' </summary>
        Public Sub New(ByVal row As _TablesRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
End Class
