' Defines a typed ADO.NET DataSet with eleven tables of dispatch-request, pallet, shipment and
' reference data. Each table is a TypedTableBase subclass paired with a DataRow subclass whose
' properties read and write cells through DataColumn references the table caches in private
' fields. Construction runs top-down: the set's constructor creates every table, and each table's
' constructor calls its own InitClass. Row objects come only from NewRow, which calls the table's
' NewRowFromBuilder override, so row properties rely on the column fields being set before any row
' exists. One relation joins Shipment to DispatchRequest on ShipmentNumber and creates no
' constraints.
Option Strict Off
Option Explicit On

' The members of DispatchRequestDataSet that its designer pieces and its callers (010, 011) use but that
' no piece declares, written the way the typed-DataSet generator declares them.

Partial Public Class DispatchRequestDataSet
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Handler signature for DispatchRequestLine row notifications; the argument object carries the
    ''' affected DispatchRequestLineRow together with the DataRowAction that describes the change.
    ''' </summary>
    Public Delegate Sub DispatchRequestLineRowChangeEventHandler(ByVal sender As Object, ByVal e As DispatchRequestLineRowChangeEvent)
    
    ''' <summary>
    ''' Handler signature shared by the four DispatchRequestRow events declared on
    ''' DispatchRequestDataTable: changing, changed, deleting and deleted.
    ''' </summary>
    Public Delegate Sub DispatchRequestRowChangeEventHandler(ByVal sender As Object, ByVal e As DispatchRequestRowChangeEvent)
    
    ''' <summary>
    ''' Each table field is assigned once in InitClass, and the same instance is also added to
    ''' MyBase.Tables, so the typed property and Tables("DispatchRequest") return one object.
    ''' Reassigning a field without updating Tables would leave the two views pointing at different
    ''' tables.
    ''' </summary>
    Private tableDispatchRequest As DispatchRequestDataTable
    
    Private tableDispatchRequestLine As DispatchRequestLineDataTable
    
    Private tableDispatchRequestPallet As DispatchRequestPalletDataTable
    
    ''' <summary>
    ''' Holds the table that pairs a pallet number with an indicator code. One pallet can appear in
    ''' several rows, because no key or unique constraint is set on either column.
    ''' </summary>
    Private tablePalletToPalletIndicator As PalletToPalletIndicatorDataTable
    
    Private tableMarket As MarketDataTable
    
    Private tableCarrier As CarrierDataTable
    
    Private tableShipment As ShipmentDataTable
    
    Private tableVessel As VesselDataTable
    
    Private tableVoyage As VoyageDataTable
    
    Private tableImportSettings As ImportSettingsDataTable
    
    ''' <summary>
    ''' The leading underscore is part of the field and table name as written. The table is
    ''' registered in Tables under "_Tables" and is read through the _Tables property.
    ''' </summary>
    Private table_Tables As _TablesDataTable
    
    ''' <summary>
    ''' BeginInit and EndInit bracket InitClass under ISupportInitialize, so the DataSet can finish
    ''' its table and relation setup once all tables exist. Running InitClass a second time on the
    ''' same instance would add tables with names already taken, and Tables.Add would throw
    ''' DuplicateNameException.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Returns the instance stored by InitClass, which is the same object registered in Tables as
    ''' "DispatchRequest". Callers that bind to the typed table and callers that look it up by name
    ''' see the same rows.
    ''' </summary>
    Public ReadOnly Property DispatchRequest() As DispatchRequestDataTable
        Get
            Return Me.tableDispatchRequest
        End Get
    End Property
    
    ''' <summary>
    ''' Returns the line table created in InitClass. No relation ties it to DispatchRequest, so
    ''' finding the lines of one request means filtering on DispatchRequestNumber, for example with
    ''' Select.
    ''' </summary>
    Public ReadOnly Property DispatchRequestLine() As DispatchRequestLineDataTable
        Get
            Return Me.tableDispatchRequestLine
        End Get
    End Property
    
    ''' <summary>
    ''' Returns the pallet table. Its rows carry DispatchRequestNumber as plain text, and nothing in
    ''' the set checks that the number exists in DispatchRequest.
    ''' </summary>
    Public ReadOnly Property DispatchRequestPallet() As DispatchRequestPalletDataTable
        Get
            Return Me.tableDispatchRequestPallet
        End Get
    End Property
    
    Public ReadOnly Property PalletToPalletIndicator() As PalletToPalletIndicatorDataTable
        Get
            Return Me.tablePalletToPalletIndicator
        End Get
    End Property
    
    ''' <summary>
    ''' Returns the market reference table. DispatchRequestRow.MarketCode is not linked to it by any
    ''' relation, so matching a code to its description is up to the caller.
    ''' </summary>
    Public ReadOnly Property Market() As MarketDataTable
        Get
            Return Me.tableMarket
        End Get
    End Property
    
    Public ReadOnly Property Carrier() As CarrierDataTable
        Get
            Return Me.tableCarrier
        End Get
    End Property
    
    ''' <summary>
    ''' Returns the Shipment table, which is the parent side of Shipment_DispatchRequest.
    ''' DispatchRequestRow.ShipmentRowByShipment_DispatchRequest resolves its parent through this
    ''' table.
    ''' </summary>
    Public ReadOnly Property Shipment() As ShipmentDataTable
        Get
            Return Me.tableShipment
        End Get
    End Property
    
    Public ReadOnly Property Vessel() As VesselDataTable
        Get
            Return Me.tableVessel
        End Get
    End Property
    
    Public ReadOnly Property Voyage() As VoyageDataTable
        Get
            Return Me.tableVoyage
        End Get
    End Property
    
    Public ReadOnly Property ImportSettings() As ImportSettingsDataTable
        Get
            Return Me.tableImportSettings
        End Get
    End Property
    
    ''' <summary>
    ''' Exposes the table registered as "_Tables". It has eight string columns and no typed row
    ''' accessors, so callers read and write its cells through the inherited DataRow indexer.
    ''' </summary>
    Public ReadOnly Property _Tables() As _TablesDataTable
        Get
            Return Me.table_Tables
        End Get
    End Property
    
    ''' <summary>
    ''' Sets the set's name, creates and registers the eleven tables, then adds the single relation.
    ''' Every table is added before the relation because DataRelationCollection.Add requires both
    ''' related tables to already belong to this DataSet. Moving the relation above the Shipment or
    ''' DispatchRequest registration would make the Add fail.
    ''' </summary>
    Private Sub InitClass()
        ' DataSetName becomes the root element name when the set is written with WriteXml. It is
        ' also matched against that root element when the set reads XML with an inferred schema.
        Me.DataSetName = "DispatchRequestDataSet"
        Me.tableDispatchRequest = New DispatchRequestDataTable()
        ' Tables.Add binds the table to this set. A DataTable can belong to only one DataSet, so
        ' adding this same instance to another set would throw ArgumentException.
        MyBase.Tables.Add(Me.tableDispatchRequest)
        Me.tableDispatchRequestLine = New DispatchRequestLineDataTable()
        MyBase.Tables.Add(Me.tableDispatchRequestLine)
        Me.tableDispatchRequestPallet = New DispatchRequestPalletDataTable()
        MyBase.Tables.Add(Me.tableDispatchRequestPallet)
        Me.tablePalletToPalletIndicator = New PalletToPalletIndicatorDataTable()
        MyBase.Tables.Add(Me.tablePalletToPalletIndicator)
        Me.tableMarket = New MarketDataTable()
        MyBase.Tables.Add(Me.tableMarket)
        Me.tableCarrier = New CarrierDataTable()
        MyBase.Tables.Add(Me.tableCarrier)
        ' Shipment is registered before the relation below, which takes its ShipmentNumberColumn
        ' as the parent key.
        Me.tableShipment = New ShipmentDataTable()
        MyBase.Tables.Add(Me.tableShipment)
        Me.tableVessel = New VesselDataTable()
        MyBase.Tables.Add(Me.tableVessel)
        Me.tableVoyage = New VoyageDataTable()
        MyBase.Tables.Add(Me.tableVoyage)
        Me.tableImportSettings = New ImportSettingsDataTable()
        MyBase.Tables.Add(Me.tableImportSettings)
        ' The _Tables table is registered last. No relation refers to it.
        Me.table_Tables = New _TablesDataTable()
        MyBase.Tables.Add(Me.table_Tables)
        ' The final False argument tells the relation not to create a UniqueConstraint on
        ' Shipment.ShipmentNumber or a ForeignKeyConstraint on DispatchRequest.ShipmentNumber. As
        ' a result, duplicate shipment numbers are accepted, and a request may name a shipment
        ' that has no row. For example, a request with "S2" next to a single Shipment row "S1" is
        ' still added, and its parent lookup returns Nothing.
        Me.Relations.Add(New Global.System.Data.DataRelation("Shipment_DispatchRequest", New Global.System.Data.DataColumn() {Me.tableShipment.ShipmentNumberColumn}, New Global.System.Data.DataColumn() {Me.tableDispatchRequest.ShipmentNumberColumn}, false))
    End Sub
    
    Partial Public Class DispatchRequestDataTable
        Inherits Global.System.Data.TypedTableBase(Of DispatchRequestRow)
        ''' <summary>
        ''' The column fields are read by every DispatchRequestRow property. A field left Nothing
        ''' makes the matching property throw, because the DataRow indexer rejects a null column
        ''' argument with ArgumentNullException.
        ''' </summary>
        Private columnDispatchRequestNumber As Global.System.Data.DataColumn
        Private columnRevisionNumber As Global.System.Data.DataColumn
        Private columnDispatchDate As Global.System.Data.DataColumn
        Private columnCustomerRef As Global.System.Data.DataColumn
        Private columnBookingRefNo As Global.System.Data.DataColumn
        Private columnContainerReleaseNo As Global.System.Data.DataColumn
        Private columnBookingDate As Global.System.Data.DataColumn
        Private columnComments As Global.System.Data.DataColumn
        Private columnLoadingInstructions As Global.System.Data.DataColumn
        Private columnImportPermit As Global.System.Data.DataColumn
        ''' <summary>
        ''' ShipmentNumber is the child key of Shipment_DispatchRequest. Changing its value on a row
        ''' changes which Shipment row the parent lookup returns.
        ''' </summary>
        Private columnShipmentNumber As Global.System.Data.DataColumn
        Private columnFeederShipmentNumber As Global.System.Data.DataColumn
        Private columnDispatchTypeCode As Global.System.Data.DataColumn
        Private columnCustomerCode As Global.System.Data.DataColumn
        Private columnContainerTypeCode As Global.System.Data.DataColumn
        Private columnDischargePortCode As Global.System.Data.DataColumn
        Private columnMarketCode As Global.System.Data.DataColumn
        Private columnExporterCode As Global.System.Data.DataColumn
        Private columnCarrierCode As Global.System.Data.DataColumn
        Private columnSiteCode As Global.System.Data.DataColumn
        Private columnGardeLinId As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        Private columnDeliveryDate As Global.System.Data.DataColumn
        Private columnGardeLinCode As Global.System.Data.DataColumn
        Private columnCancelled As Global.System.Data.DataColumn
        Private columnTemperatureSetting As Global.System.Data.DataColumn
        Private columnVentSetting As Global.System.Data.DataColumn
        ''' <summary>
        ''' NoOfTempRecorders, CurrencyCode and several other columns declared here have fields but
        ''' no accessor property in this class. Any access to them goes through the table's Columns
        ''' collection by name.
        ''' </summary>
        Private columnNoOfTempRecorders As Global.System.Data.DataColumn
        Private columnCurrencyCode As Global.System.Data.DataColumn
        Private columnGardeLinConnectionId As Global.System.Data.DataColumn
        Private columnHumiditySetting As Global.System.Data.DataColumn
        Private columnFeederShipmentBookingRefNumber As Global.System.Data.DataColumn
        Private columnFeederShipmentShippingCompany As Global.System.Data.DataColumn
        Private columnFeederShipmentVesselName As Global.System.Data.DataColumn
        Private columnFeederShipmentVoyage As Global.System.Data.DataColumn
        Private columnMarketTypeDescription As Global.System.Data.DataColumn
        Private columnTradeTermsCode As Global.System.Data.DataColumn
        Private columnImportFileName As Global.System.Data.DataColumn
        Private columnContainersOnOrder As Global.System.Data.DataColumn
        Private columnPaymentTermsCode As Global.System.Data.DataColumn
        Private columnSalesMethodCode As Global.System.Data.DataColumn
        Private columnContainerDepot As Global.System.Data.DataColumn
        Private columnFileVersion As Global.System.Data.DataColumn
        Private columnGardeLinSiteAllocationId As Global.System.Data.DataColumn
        ''' <summary>
        ''' Date.Parse on this sortable pattern yields 31 Dec 2099 at midnight, with DateTimeKind
        ''' Unspecified. The value is held in a Shared field, so one parse serves every instance of
        ''' the table.
        ''' </summary>
        Private Shared columnDispatchDate_defaultValue As Date = Date.Parse("2099-12-31T00:00:00")
        ''' <summary>
        ''' This field is declared without an initializer, so it holds Date's default value, 1 Jan
        ''' 0001 at midnight. DeliveryDate's default field below behaves the same way.
        ''' </summary>
        Private Shared columnBookingDate_defaultValue As Date
        ''' <summary>
        ''' This has the same 31 Dec 2099 value as the DispatchDate default, kept in its own Shared
        ''' field.
        ''' </summary>
        Private Shared columnDeletedDate_defaultValue As Date = Date.Parse("2099-12-31T00:00:00")
        Private Shared columnDeliveryDate_defaultValue As Date
        ''' <summary>
        ''' These four events share the DispatchRequestRowChangeEventHandler delegate. A handler
        ''' subscribed to Changing runs for a proposed change, and one subscribed to Changed runs
        ''' for a completed change, following the names the table uses.
        ''' </summary>
        Public Event DispatchRequestRowChanging As DispatchRequestRowChangeEventHandler
        Public Event DispatchRequestRowChanged As DispatchRequestRowChangeEventHandler
        Public Event DispatchRequestRowDeleting As DispatchRequestRowChangeEventHandler
        Public Event DispatchRequestRowDeleted As DispatchRequestRowChangeEventHandler
        ''' <summary>
        ''' TableName is set before InitClass, so the columns are built on a table that already
        ''' carries its final name. The name is also the XML element written for each row and the
        ''' key for Tables("DispatchRequest").
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "DispatchRequest"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' The column accessors hand out the cached DataColumn objects. Row properties and the
        ''' relation in DispatchRequestDataSet.InitClass use these same objects rather than looking
        ''' columns up by name each time.
        ''' </summary>
        Public ReadOnly Property DispatchRequestNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispatchRequestNumber
            End Get
        End Property
        Public ReadOnly Property RevisionNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRevisionNumber
            End Get
        End Property
        Public ReadOnly Property DispatchDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispatchDate
            End Get
        End Property
        Public ReadOnly Property CustomerRefColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerRef
            End Get
        End Property
        Public ReadOnly Property BookingRefNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBookingRefNo
            End Get
        End Property
        Public ReadOnly Property ContainerReleaseNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContainerReleaseNo
            End Get
        End Property
        Public ReadOnly Property BookingDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBookingDate
            End Get
        End Property
        Public ReadOnly Property CommentsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnComments
            End Get
        End Property
        Public ReadOnly Property LoadingInstructionsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLoadingInstructions
            End Get
        End Property
        ''' <summary>
        ''' The set's InitClass passes this column as the child side of Shipment_DispatchRequest, so
        ''' the relation depends on this field being non-Nothing when the set is constructed.
        ''' </summary>
        Public ReadOnly Property ShipmentNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnShipmentNumber
            End Get
        End Property
        Public ReadOnly Property FeederShipmentNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFeederShipmentNumber
            End Get
        End Property
        Public ReadOnly Property DispatchTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispatchTypeCode
            End Get
        End Property
        Public ReadOnly Property CustomerCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerCode
            End Get
        End Property
        Public ReadOnly Property ContainerTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContainerTypeCode
            End Get
        End Property
        Public ReadOnly Property MarketCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMarketCode
            End Get
        End Property
        Public ReadOnly Property ExporterCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExporterCode
            End Get
        End Property
        Public ReadOnly Property CarrierCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCarrierCode
            End Get
        End Property
        Public ReadOnly Property SiteCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSiteCode
            End Get
        End Property
        Public ReadOnly Property GardeLinIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGardeLinId
            End Get
        End Property
        ''' <summary>
        ''' Exposes DeletedDate even though DispatchRequestRow.DeletedDate is read-only. Writing the
        ''' value therefore means indexing a row with this column, as in
        ''' row(table.DeletedDateColumn) = value.
        ''' </summary>
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        Public ReadOnly Property DeliveryDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeliveryDate
            End Get
        End Property
        Public ReadOnly Property GardeLinCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGardeLinCode
            End Get
        End Property
        Public ReadOnly Property TemperatureSettingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTemperatureSetting
            End Get
        End Property
        Public ReadOnly Property VentSettingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVentSetting
            End Get
        End Property
        Public ReadOnly Property GardeLinConnectionIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGardeLinConnectionId
            End Get
        End Property
        Public ReadOnly Property HumiditySettingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHumiditySetting
            End Get
        End Property
        Public ReadOnly Property FeederShipmentBookingRefNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFeederShipmentBookingRefNumber
            End Get
        End Property
        Public ReadOnly Property FeederShipmentShippingCompanyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFeederShipmentShippingCompany
            End Get
        End Property
        Public ReadOnly Property FeederShipmentVesselNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFeederShipmentVesselName
            End Get
        End Property
        Public ReadOnly Property FeederShipmentVoyageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFeederShipmentVoyage
            End Get
        End Property
        Public ReadOnly Property ContainerDepotColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContainerDepot
            End Get
        End Property
        ''' <summary>
        ''' Rows.Add attaches a detached row made by this table's NewRow. It throws
        ''' ArgumentException if the row already belongs to this table or to another one, so each
        ''' row can be added once.
        ''' </summary>
        Public Overloads Sub AddDispatchRequestRow(ByVal row As DispatchRequestRow)
            Me.Rows.Add(row)
        End Sub
    End Class
    
    Partial Public Class DispatchRequestRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Caches the owning table, cast once in the constructor, so every property reaches its
        ''' column without recasting Me.Table.
        ''' </summary>
        Private tableDispatchRequest As DispatchRequestDataTable
        ''' <summary>
        ''' The constructor is Friend and takes the DataRowBuilder that DataTable passes to
        ''' NewRowFromBuilder. The CType succeeds only when the row is built by a
        ''' DispatchRequestDataTable.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDispatchRequest = CType(Me.Table,DispatchRequestDataTable)
        End Sub
        ''' <summary>
        ''' Like every value-typed getter here, this one unboxes with CType. A DBNull cell makes it
        ''' throw InvalidCastException, so callers should test row.IsNull(column) first when the
        ''' value may be unset.
        ''' </summary>
        Public Property BookingDate() As Date
            Get
                Return CType(Me(Me.tableDispatchRequest.BookingDateColumn),Date)
            End Get
            Set
                Me(Me.tableDispatchRequest.BookingDateColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' String getters also throw InvalidCastException on a DBNull cell, because VB conversion
        ''' from DBNull to String is not allowed. An empty string is returned as an empty string.
        ''' </summary>
        Public Property BookingRefNo() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.BookingRefNoColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.BookingRefNoColumn) = value
            End Set
        End Property
        Public Property CarrierCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.CarrierCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.CarrierCodeColumn) = value
            End Set
        End Property
        Public Property Comments() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.CommentsColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.CommentsColumn) = value
            End Set
        End Property
        Public Property ContainerDepot() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.ContainerDepotColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.ContainerDepotColumn) = value
            End Set
        End Property
        Public Property ContainerReleaseNo() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.ContainerReleaseNoColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.ContainerReleaseNoColumn) = value
            End Set
        End Property
        Public Property ContainerTypeCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.ContainerTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.ContainerTypeCodeColumn) = value
            End Set
        End Property
        Public Property CustomerCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.CustomerCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.CustomerCodeColumn) = value
            End Set
        End Property
        Public Property CustomerRef() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.CustomerRefColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.CustomerRefColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' DeletedDate has a getter only here. Code that needs to mark or clear deletion writes
        ''' through the inherited indexer with DeletedDateColumn.
        ''' </summary>
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableDispatchRequest.DeletedDateColumn),Date)
            End Get
        End Property
        Public Property DeliveryDate() As Date
            Get
                Return CType(Me(Me.tableDispatchRequest.DeliveryDateColumn),Date)
            End Get
            Set
                Me(Me.tableDispatchRequest.DeliveryDateColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' DispatchDate is read and written as a Date. A cell left at DBNull throws on read, just
        ''' like BookingDate.
        ''' </summary>
        Public Property DispatchDate() As Date
            Get
                Return CType(Me(Me.tableDispatchRequest.DispatchDateColumn),Date)
            End Get
            Set
                Me(Me.tableDispatchRequest.DispatchDateColumn) = value
            End Set
        End Property
        Public Property DispatchRequestNumber() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.DispatchRequestNumberColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.DispatchRequestNumberColumn) = value
            End Set
        End Property
        Public Property DispatchTypeCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.DispatchTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.DispatchTypeCodeColumn) = value
            End Set
        End Property
        Public Property ExporterCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.ExporterCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.ExporterCodeColumn) = value
            End Set
        End Property
        Public Property FeederShipmentBookingRefNumber() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.FeederShipmentBookingRefNumberColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.FeederShipmentBookingRefNumberColumn) = value
            End Set
        End Property
        Public Property FeederShipmentNumber() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.FeederShipmentNumberColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.FeederShipmentNumberColumn) = value
            End Set
        End Property
        Public Property FeederShipmentShippingCompany() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.FeederShipmentShippingCompanyColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.FeederShipmentShippingCompanyColumn) = value
            End Set
        End Property
        Public Property FeederShipmentVesselName() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.FeederShipmentVesselNameColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.FeederShipmentVesselNameColumn) = value
            End Set
        End Property
        Public Property FeederShipmentVoyage() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.FeederShipmentVoyageColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.FeederShipmentVoyageColumn) = value
            End Set
        End Property
        Public Property GardeLinCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.GardeLinCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.GardeLinCodeColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' GardeLinConnectionId and GardeLinId are stored as Integer. Assigning a value outside the
        ''' Int32 range fails at the call site before the setter runs.
        ''' </summary>
        Public Property GardeLinConnectionId() As Integer
            Get
                Return CType(Me(Me.tableDispatchRequest.GardeLinConnectionIdColumn),Integer)
            End Get
            Set
                Me(Me.tableDispatchRequest.GardeLinConnectionIdColumn) = value
            End Set
        End Property
        Public Property GardeLinId() As Integer
            Get
                Return CType(Me(Me.tableDispatchRequest.GardeLinIdColumn),Integer)
            End Get
            Set
                Me(Me.tableDispatchRequest.GardeLinIdColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' HumiditySetting and TemperatureSetting use Decimal, so a value such as -0.5 is stored
        ''' exactly rather than as a binary floating-point approximation.
        ''' </summary>
        Public Property HumiditySetting() As Decimal
            Get
                Return CType(Me(Me.tableDispatchRequest.HumiditySettingColumn),Decimal)
            End Get
            Set
                Me(Me.tableDispatchRequest.HumiditySettingColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' LoadingInstructions can be read through this property but not written. Writes must use
        ''' the indexer with LoadingInstructionsColumn.
        ''' </summary>
        Public ReadOnly Property LoadingInstructions() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.LoadingInstructionsColumn),String)
            End Get
        End Property
        Public Property MarketCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.MarketCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.MarketCodeColumn) = value
            End Set
        End Property
        Public Property RevisionNumber() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.RevisionNumberColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.RevisionNumberColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' Setting ShipmentNumber on a row that is already added raises the table's row change
        ''' notifications. No foreign key checks the new value against Shipment, because the
        ''' relation was created without constraints.
        ''' </summary>
        Public Property ShipmentNumber() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.ShipmentNumberColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.ShipmentNumberColumn) = value
            End Set
        End Property
        Public Property SiteCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequest.SiteCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequest.SiteCodeColumn) = value
            End Set
        End Property
        Public Property TemperatureSetting() As Decimal
            Get
                Return CType(Me(Me.tableDispatchRequest.TemperatureSettingColumn),Decimal)
            End Get
            Set
                Me(Me.tableDispatchRequest.TemperatureSettingColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' VentSetting is stored as Integer. A DBNull cell throws InvalidCastException on read.
        ''' </summary>
        Public Property VentSetting() As Integer
            Get
                Return CType(Me(Me.tableDispatchRequest.VentSettingColumn),Integer)
            End Get
            Set
                Me(Me.tableDispatchRequest.VentSettingColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' The relation is looked up by name in the table's ParentRelations, and GetParentRow finds
        ''' the Shipment row whose ShipmentNumber equals this row's value. For example, a request
        ''' with ShipmentNumber "S1" returns the Shipment row "S1", and a request naming an absent
        ''' shipment returns Nothing. Duplicates are possible because no unique constraint guards
        ''' the parent key.
        ''' </summary>
        Public ReadOnly Property ShipmentRowByShipment_DispatchRequest() As ShipmentRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("Shipment_DispatchRequest")),ShipmentRow)
            End Get
        End Property
    End Class
    
    Partial Public Class DispatchRequestLineDataTable
        Inherits Global.System.Data.TypedTableBase(Of DispatchRequestLineRow)
        ''' <summary>
        ''' The same BeginInit, InitClass, EndInit sequence as the other tables. TableName
        ''' "DispatchRequestLine" is set first so the columns are created on the named table.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "DispatchRequestLine"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' The column accessors return the cached fields filled by InitClass or InitVars.
        ''' DispatchRequestLineRow properties index cells through them.
        ''' </summary>
        Public ReadOnly Property DispatchRequestNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispatchRequestNumber
            End Get
        End Property
        Public ReadOnly Property ProductCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductCode
            End Get
        End Property
        Public ReadOnly Property PalletTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletTypeCode
            End Get
        End Property
        Public ReadOnly Property QuantityTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuantityTypeCode
            End Get
        End Property
        Public ReadOnly Property SiteCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSiteCode
            End Get
        End Property
        Public ReadOnly Property QuantityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuantity
            End Get
        End Property
        Public ReadOnly Property PriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPrice
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' DispatchRequestLineId has no AutoIncrement setting in InitClass, so new line rows carry
        ''' no generated id. The caller has to assign one if it is needed.
        ''' </summary>
        Public ReadOnly Property DispatchRequestLineIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispatchRequestLineId
            End Get
        End Property
        Public ReadOnly Property GardeLinConnectionIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGardeLinConnectionId
            End Get
        End Property
        ''' <summary>
        ''' NewRow returns a detached row already filled with column defaults, including the
        ''' DeletedDate and DispatchDate defaults. The CType is valid because NewRowFromBuilder
        ''' builds a DispatchRequestLineRow. The row stays detached until it is passed to
        ''' AddDispatchRequestLineRow.
        ''' </summary>
        Public Function NewDispatchRequestLineRow() As DispatchRequestLineRow
            Return CType(Me.NewRow,DispatchRequestLineRow)
        End Function
        ''' <summary>
        ''' Attaches a row created by NewDispatchRequestLineRow. Adding the same row twice, or a row
        ''' from another table, throws ArgumentException.
        ''' </summary>
        Public Overloads Sub AddDispatchRequestLineRow(ByVal row As DispatchRequestLineRow)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Rebinds every column field by name against columns that already exist in the table. The
        ''' name indexer returns Nothing for a name it cannot find, so a renamed or absent column
        ''' leaves its field Nothing and the matching row property throws when used.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnDispatchRequestNumber = MyBase.Columns("DispatchRequestNumber")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnPalletTypeCode = MyBase.Columns("PalletTypeCode")
            Me.columnQuantityTypeCode = MyBase.Columns("QuantityTypeCode")
            Me.columnSiteCode = MyBase.Columns("SiteCode")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnPrice = MyBase.Columns("Price")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
            Me.columnCustomerSuitabilityCode = MyBase.Columns("CustomerSuitabilityCode")
            Me.columnStorageTypeCode = MyBase.Columns("StorageTypeCode")
            Me.columnSubmissionProfileCode = MyBase.Columns("SubmissionProfileCode")
            Me.columnUsdaBlockCode = MyBase.Columns("UsdaBlockCode")
            Me.columnDispatchRequestLineId = MyBase.Columns("DispatchRequestLineId")
            Me.columnGardeLinConnectionId = MyBase.Columns("GardeLinConnectionId")
            Me.columnImportFileName = MyBase.Columns("ImportFileName")
            Me.columnDispatchDate = MyBase.Columns("DispatchDate")
        End Sub
        ''' <summary>
        ''' Builds the sixteen columns in a fixed order, and that order sets each column's ordinal.
        ''' DispatchRequestNumber is 0, Quantity 5, Price 6, DeletedDate 7, DispatchRequestLineId 12
        ''' and DispatchDate 15, so ItemArray has sixteen entries. Reordering the lines would shift
        ''' any positional load or ItemArray use.
        ''' </summary>
        Private Sub InitClass()
            ' The third constructor argument is the column expression. Passing Nothing makes the
            ' column a plain stored value rather than a computed one, and MappingType.Element
            ' writes it as a child XML element.
            Me.columnDispatchRequestNumber = New Global.System.Data.DataColumn("DispatchRequestNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchRequestNumber)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnPalletTypeCode = New Global.System.Data.DataColumn("PalletTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeCode)
            Me.columnQuantityTypeCode = New Global.System.Data.DataColumn("QuantityTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuantityTypeCode)
            Me.columnSiteCode = New Global.System.Data.DataColumn("SiteCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSiteCode)
            ' Quantity and Price are Decimal columns, so values such as 12.5 cartons or a price of
            ' 3.75 survive round trips without floating-point rounding.
            Me.columnQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuantity)
            Me.columnPrice = New Global.System.Data.DataColumn("Price", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPrice)
            ' The DefaultValue is set after the column is added. It applies to rows created by
            ' NewRow from then on, so a new line row starts with this DeletedDate unless the
            ' caller overwrites it.
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
            Me.columnDeletedDate.DefaultValue = DispatchRequestLineDataTable.columnDeletedDate_defaultValue
            Me.columnCustomerSuitabilityCode = New Global.System.Data.DataColumn("CustomerSuitabilityCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerSuitabilityCode)
            Me.columnStorageTypeCode = New Global.System.Data.DataColumn("StorageTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStorageTypeCode)
            Me.columnSubmissionProfileCode = New Global.System.Data.DataColumn("SubmissionProfileCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubmissionProfileCode)
            Me.columnUsdaBlockCode = New Global.System.Data.DataColumn("UsdaBlockCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUsdaBlockCode)
            ' DispatchRequestLineId is an Integer column with no AutoIncrement or uniqueness set
            ' here, so two line rows may carry the same id.
            Me.columnDispatchRequestLineId = New Global.System.Data.DataColumn("DispatchRequestLineId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchRequestLineId)
            Me.columnGardeLinConnectionId = New Global.System.Data.DataColumn("GardeLinConnectionId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinConnectionId)
            Me.columnImportFileName = New Global.System.Data.DataColumn("ImportFileName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportFileName)
            ' DispatchDate is the sixteenth column, and its default is set the same way as
            ' DeletedDate's, after the column is added.
            Me.columnDispatchDate = New Global.System.Data.DataColumn("DispatchDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchDate)
            Me.columnDispatchDate.DefaultValue = DispatchRequestLineDataTable.columnDispatchDate_defaultValue
        End Sub
        ''' <summary>
        ''' DataTable.NewRow and data-loading paths call this override to build rows. Returning the
        ''' typed row here is what makes the CType casts in NewDispatchRequestLineRow and the typed
        ''' indexers valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DispatchRequestLineRow(builder)
        End Function
        ''' <summary>
        ''' Reports the typed row class to the DataTable infrastructure, for example when it creates
        ''' row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DispatchRequestLineRow)
        End Function
    End Class
    
    Partial Public Class DispatchRequestLineRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Caches the typed owning table so property getters reach DispatchRequestLineDataTable's
        ''' column accessors directly.
        ''' </summary>
        Private tableDispatchRequestLine As DispatchRequestLineDataTable
        ''' <summary>
        ''' Friend and fed only with the builder the table supplies, so line rows come into being
        ''' through the table's NewRow, never standalone.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDispatchRequestLine = CType(Me.Table,DispatchRequestLineDataTable)
        End Sub
        ''' <summary>
        ''' DeletedDate is read-only on the line row. A new row reads the default the table set, and
        ''' a DBNull cell throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableDispatchRequestLine.DeletedDateColumn),Date)
            End Get
        End Property
        ''' <summary>
        ''' DispatchRequestLineId reads and writes an Integer. A DBNull cell, the state a new row is
        ''' in unless a value is assigned, throws InvalidCastException on read.
        ''' </summary>
        Public Property DispatchRequestLineId() As Integer
            Get
                Return CType(Me(Me.tableDispatchRequestLine.DispatchRequestLineIdColumn),Integer)
            End Get
            Set
                Me(Me.tableDispatchRequestLine.DispatchRequestLineIdColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' DispatchRequestNumber is the text that ties a line to its request. Nothing here checks
        ''' that it matches an existing DispatchRequest row.
        ''' </summary>
        Public Property DispatchRequestNumber() As String
            Get
                Return CType(Me(Me.tableDispatchRequestLine.DispatchRequestNumberColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequestLine.DispatchRequestNumberColumn) = value
            End Set
        End Property
        Public Property GardeLinConnectionId() As Integer
            Get
                Return CType(Me(Me.tableDispatchRequestLine.GardeLinConnectionIdColumn),Integer)
            End Get
            Set
                Me(Me.tableDispatchRequestLine.GardeLinConnectionIdColumn) = value
            End Set
        End Property
        Public Property PalletTypeCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequestLine.PalletTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequestLine.PalletTypeCodeColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' Price is stored as Decimal. A DBNull cell throws InvalidCastException on read.
        ''' </summary>
        Public Property Price() As Decimal
            Get
                Return CType(Me(Me.tableDispatchRequestLine.PriceColumn),Decimal)
            End Get
            Set
                Me(Me.tableDispatchRequestLine.PriceColumn) = value
            End Set
        End Property
        Public Property ProductCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequestLine.ProductCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequestLine.ProductCodeColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' Quantity is a Decimal whose meaning depends on QuantityTypeCode. The row itself applies
        ''' no unit or range check.
        ''' </summary>
        Public Property Quantity() As Decimal
            Get
                Return CType(Me(Me.tableDispatchRequestLine.QuantityColumn),Decimal)
            End Get
            Set
                Me(Me.tableDispatchRequestLine.QuantityColumn) = value
            End Set
        End Property
        Public Property QuantityTypeCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequestLine.QuantityTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequestLine.QuantityTypeCodeColumn) = value
            End Set
        End Property
        Public Property SiteCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequestLine.SiteCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequestLine.SiteCodeColumn) = value
            End Set
        End Property
    End Class
    
    Partial Public Class DispatchRequestPalletDataTable
        Inherits Global.System.Data.TypedTableBase(Of DispatchRequestPalletRow)
        ''' <summary>
        ''' Four columns make up the pallet assignment: pallet number, request number, connection id
        ''' and site. No key is set, so the same pallet may appear more than once.
        ''' </summary>
        Private columnPalletNumber As Global.System.Data.DataColumn
        Private columnDispatchRequestNumber As Global.System.Data.DataColumn
        Private columnGardeLinConnectionId As Global.System.Data.DataColumn
        Private columnSiteCode As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the "DispatchRequestPallet" table with its columns under BeginInit and EndInit,
        ''' matching the other tables.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "DispatchRequestPallet"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Public ReadOnly Property PalletNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletNumber
            End Get
        End Property
        Public ReadOnly Property DispatchRequestNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispatchRequestNumber
            End Get
        End Property
        Public ReadOnly Property GardeLinConnectionIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGardeLinConnectionId
            End Get
        End Property
        Public ReadOnly Property SiteCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSiteCode
            End Get
        End Property
        ''' <summary>
        ''' Returns a detached DispatchRequestPalletRow with all four cells DBNull, since no
        ''' defaults are set. It must be added with AddDispatchRequestPalletRow before it appears in
        ''' the table.
        ''' </summary>
        Public Function NewDispatchRequestPalletRow() As DispatchRequestPalletRow
            Return CType(Me.NewRow,DispatchRequestPalletRow)
        End Function
        ''' <summary>
        ''' Rows.Add on an already attached row or on a row from another table throws
        ''' ArgumentException.
        ''' </summary>
        Public Overloads Sub AddDispatchRequestPalletRow(ByVal row As DispatchRequestPalletRow)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Looks up the four columns by their exact names. A column that cannot be found leaves its
        ''' field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPalletNumber = MyBase.Columns("PalletNumber")
            Me.columnDispatchRequestNumber = MyBase.Columns("DispatchRequestNumber")
            Me.columnGardeLinConnectionId = MyBase.Columns("GardeLinConnectionId")
            Me.columnSiteCode = MyBase.Columns("SiteCode")
        End Sub
        ''' <summary>
        ''' Column order gives ordinals 0 PalletNumber, 1 DispatchRequestNumber, 2
        ''' GardeLinConnectionId and 3 SiteCode. Positional loads depend on this sequence.
        ''' </summary>
        Private Sub InitClass()
            Me.columnPalletNumber = New Global.System.Data.DataColumn("PalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletNumber)
            Me.columnDispatchRequestNumber = New Global.System.Data.DataColumn("DispatchRequestNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchRequestNumber)
            Me.columnGardeLinConnectionId = New Global.System.Data.DataColumn("GardeLinConnectionId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinConnectionId)
            Me.columnSiteCode = New Global.System.Data.DataColumn("SiteCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSiteCode)
        End Sub
        ''' <summary>
        ''' Supplies the typed row to NewRow so NewDispatchRequestPalletRow's CType holds.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DispatchRequestPalletRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DispatchRequestPalletRow)
        End Function
    End Class
    
    Partial Public Class DispatchRequestPalletRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Caches the owning pallet table for the property accessors.
        ''' </summary>
        Private tableDispatchRequestPallet As DispatchRequestPalletDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDispatchRequestPallet = CType(Me.Table,DispatchRequestPalletDataTable)
        End Sub
        ''' <summary>
        ''' PalletNumber is stored as a string, so leading zeros or letters in pallet numbers are
        ''' kept exactly as given.
        ''' </summary>
        Public Property PalletNumber() As String
            Get
                Return CType(Me(Me.tableDispatchRequestPallet.PalletNumberColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequestPallet.PalletNumberColumn) = value
            End Set
        End Property
        Public Property DispatchRequestNumber() As String
            Get
                Return CType(Me(Me.tableDispatchRequestPallet.DispatchRequestNumberColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequestPallet.DispatchRequestNumberColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' GardeLinConnectionId is an Integer. Reading it before it is assigned throws
        ''' InvalidCastException, because the cell is DBNull.
        ''' </summary>
        Public Property GardeLinConnectionId() As Integer
            Get
                Return CType(Me(Me.tableDispatchRequestPallet.GardeLinConnectionIdColumn),Integer)
            End Get
            Set
                Me(Me.tableDispatchRequestPallet.GardeLinConnectionIdColumn) = value
            End Set
        End Property
        Public Property SiteCode() As String
            Get
                Return CType(Me(Me.tableDispatchRequestPallet.SiteCodeColumn),String)
            End Get
            Set
                Me(Me.tableDispatchRequestPallet.SiteCodeColumn) = value
            End Set
        End Property
    End Class
    
    Partial Public Class PalletToPalletIndicatorDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletToPalletIndicatorRow)
        ''' <summary>
        ''' Both columns are strings with no constraint, so one pallet can map to several indicator
        ''' codes, with one row per pair.
        ''' </summary>
        Private columnPalletNumber As Global.System.Data.DataColumn
        Private columnPalletIndicatorCode As Global.System.Data.DataColumn
        Public Sub New()
            MyBase.New
            Me.TableName = "PalletToPalletIndicator"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Public ReadOnly Property PalletNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletNumber
            End Get
        End Property
        Public ReadOnly Property PalletIndicatorCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletIndicatorCode
            End Get
        End Property
        ''' <summary>
        ''' Returns a detached row with both cells DBNull. Add it with AddPalletToPalletIndicatorRow
        ''' once both values are set.
        ''' </summary>
        Public Function NewPalletToPalletIndicatorRow() As PalletToPalletIndicatorRow
            Return CType(Me.NewRow,PalletToPalletIndicatorRow)
        End Function
        Public Overloads Sub AddPalletToPalletIndicatorRow(ByVal row As PalletToPalletIndicatorRow)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Rebinds both column fields by name. A missing name yields Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPalletNumber = MyBase.Columns("PalletNumber")
            Me.columnPalletIndicatorCode = MyBase.Columns("PalletIndicatorCode")
        End Sub
        ''' <summary>
        ''' PalletNumber is ordinal 0 and PalletIndicatorCode ordinal 1, the order ItemArray and
        ''' positional loads use.
        ''' </summary>
        Private Sub InitClass()
            Me.columnPalletNumber = New Global.System.Data.DataColumn("PalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletNumber)
            Me.columnPalletIndicatorCode = New Global.System.Data.DataColumn("PalletIndicatorCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletIndicatorCode)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PalletToPalletIndicatorRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PalletToPalletIndicatorRow)
        End Function
    End Class
    
    Partial Public Class PalletToPalletIndicatorRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Keeps the typed table from the row builder so the two properties can reach its columns.
        ''' </summary>
        Private tablePalletToPalletIndicator As PalletToPalletIndicatorDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePalletToPalletIndicator = CType(Me.Table,PalletToPalletIndicatorDataTable)
        End Sub
        ''' <summary>
        ''' Reads and writes the pallet number as text. A DBNull cell throws InvalidCastException on
        ''' read.
        ''' </summary>
        Public Property PalletNumber() As String
            Get
                Return CType(Me(Me.tablePalletToPalletIndicator.PalletNumberColumn),String)
            End Get
            Set
                Me(Me.tablePalletToPalletIndicator.PalletNumberColumn) = value
            End Set
        End Property
        Public Property PalletIndicatorCode() As String
            Get
                Return CType(Me(Me.tablePalletToPalletIndicator.PalletIndicatorCodeColumn),String)
            End Get
            Set
                Me(Me.tablePalletToPalletIndicator.PalletIndicatorCodeColumn) = value
            End Set
        End Property
    End Class
    
    Partial Public Class MarketDataTable
        Inherits Global.System.Data.TypedTableBase(Of MarketRow)
        ''' <summary>
        ''' Market rows hold a code, a description and a deletion date. No key is declared, so
        ''' duplicate codes are accepted.
        ''' </summary>
        Private columnMarketCode As Global.System.Data.DataColumn
        Private columnMarketDescription As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        Public Sub New()
            MyBase.New
            Me.TableName = "Market"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Public ReadOnly Property MarketCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMarketCode
            End Get
        End Property
        Public ReadOnly Property MarketDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMarketDescription
            End Get
        End Property
        Public ReadOnly Property DeletedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeletedDate
            End Get
        End Property
        ''' <summary>
        ''' Returns a detached MarketRow. DeletedDate has no default here, so it stays DBNull until
        ''' assigned.
        ''' </summary>
        Public Function NewMarketRow() As MarketRow
            Return CType(Me.NewRow,MarketRow)
        End Function
        Public Overloads Sub AddMarketRow(ByVal row As MarketRow)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Rebinds the three market columns by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnMarketCode = MyBase.Columns("MarketCode")
            Me.columnMarketDescription = MyBase.Columns("MarketDescription")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' MarketCode is ordinal 0, MarketDescription 1 and DeletedDate 2, a Date column with no
        ''' default value.
        ''' </summary>
        Private Sub InitClass()
            Me.columnMarketCode = New Global.System.Data.DataColumn("MarketCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketCode)
            Me.columnMarketDescription = New Global.System.Data.DataColumn("MarketDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketDescription)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New MarketRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(MarketRow)
        End Function
    End Class
    
    Partial Public Class MarketRow
        Inherits Global.System.Data.DataRow
        Private tableMarket As MarketDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableMarket = CType(Me.Table,MarketDataTable)
        End Sub
        ''' <summary>
        ''' MarketCode is text. DispatchRequestRow.MarketCode holds the same kind of code, but no
        ''' relation connects the two tables.
        ''' </summary>
        Public Property MarketCode() As String
            Get
                Return CType(Me(Me.tableMarket.MarketCodeColumn),String)
            End Get
            Set
                Me(Me.tableMarket.MarketCodeColumn) = value
            End Set
        End Property
        Public Property MarketDescription() As String
            Get
                Return CType(Me(Me.tableMarket.MarketDescriptionColumn),String)
            End Get
            Set
                Me(Me.tableMarket.MarketDescriptionColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike the read-only DeletedDate on dispatch and vessel rows, the market row lets
        ''' callers set DeletedDate directly. Reading an unset value throws InvalidCastException.
        ''' </summary>
        Public Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableMarket.DeletedDateColumn),Date)
            End Get
            Set
                Me(Me.tableMarket.DeletedDateColumn) = value
            End Set
        End Property
    End Class
    
    Partial Public Class CarrierDataTable
        Inherits Global.System.Data.TypedTableBase(Of CarrierRow)
        ''' <summary>
        ''' Carrier rows have four columns. DeletedDate is declared as a String column at creation,
        ''' unlike the Date-typed DeletedDate columns of the other tables.
        ''' </summary>
        Private columnCarrierCode As Global.System.Data.DataColumn
        Private columnCarrierDescription As Global.System.Data.DataColumn
        Private columnEmailAddress As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        Public Sub New()
            MyBase.New
            Me.TableName = "Carrier"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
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
        ''' Returns a detached CarrierRow with all cells DBNull. It is attached by AddCarrierRow.
        ''' </summary>
        Public Function NewCarrierRow() As CarrierRow
            Return CType(Me.NewRow,CarrierRow)
        End Function
        Public Overloads Sub AddCarrierRow(ByVal row As CarrierRow)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Rebinds the carrier column fields by name. Fields for absent names end up Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCarrierCode = MyBase.Columns("CarrierCode")
            Me.columnCarrierDescription = MyBase.Columns("CarrierDescription")
            Me.columnEmailAddress = MyBase.Columns("EmailAddress")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        ''' <summary>
        ''' CarrierCode is ordinal 0, CarrierDescription 1, EmailAddress 2 and DeletedDate 3.
        ''' </summary>
        Private Sub InitClass()
            Me.columnCarrierCode = New Global.System.Data.DataColumn("CarrierCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCarrierCode)
            Me.columnCarrierDescription = New Global.System.Data.DataColumn("CarrierDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCarrierDescription)
            Me.columnEmailAddress = New Global.System.Data.DataColumn("EmailAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmailAddress)
            ' Because this column's type is String, any date placed in it is held as text and
            ' compared as text in Select filters and sorts, not as a Date.
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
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
        ''' Caches the carrier table for the four accessors.
        ''' </summary>
        Private tableCarrier As CarrierDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableCarrier = CType(Me.Table,CarrierDataTable)
        End Sub
        Public Property CarrierCode() As String
            Get
                Return CType(Me(Me.tableCarrier.CarrierCodeColumn),String)
            End Get
            Set
                Me(Me.tableCarrier.CarrierCodeColumn) = value
            End Set
        End Property
        Public Property CarrierDescription() As String
            Get
                Return CType(Me(Me.tableCarrier.CarrierDescriptionColumn),String)
            End Get
            Set
                Me(Me.tableCarrier.CarrierDescriptionColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' EmailAddress is stored as free text. Nothing here checks its format.
        ''' </summary>
        Public Property EmailAddress() As String
            Get
                Return CType(Me(Me.tableCarrier.EmailAddressColumn),String)
            End Get
            Set
                Me(Me.tableCarrier.EmailAddressColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' DeletedDate comes back as a String, matching the String column type. Callers needing a
        ''' Date must parse it themselves.
        ''' </summary>
        Public Property DeletedDate() As String
            Get
                Return CType(Me(Me.tableCarrier.DeletedDateColumn),String)
            End Get
            Set
                Me(Me.tableCarrier.DeletedDateColumn) = value
            End Set
        End Property
    End Class
    
    Partial Public Class ShipmentDataTable
        Inherits Global.System.Data.TypedTableBase(Of ShipmentRow)
        ''' <summary>
        ''' Thirteen Shipment columns. ShipmentNumber is the parent key of Shipment_DispatchRequest,
        ''' without a uniqueness guarantee.
        ''' </summary>
        Private columnShipmentNumber As Global.System.Data.DataColumn
        Private columnShipmentTypeCode As Global.System.Data.DataColumn
        Private columnLoadPortCode As Global.System.Data.DataColumn
        Private columnDestinationPortCode As Global.System.Data.DataColumn
        Private columnShippingCompanyName As Global.System.Data.DataColumn
        Private columnCarrierCode As Global.System.Data.DataColumn
        Private columnVesselCode As Global.System.Data.DataColumn
        Private columnVoyageCode As Global.System.Data.DataColumn
        Private columnLoadStartDate As Global.System.Data.DataColumn
        Private columnCutOffDate As Global.System.Data.DataColumn
        Private columnDocumentCutOff As Global.System.Data.DataColumn
        Private columnEstimatedDepartureDate As Global.System.Data.DataColumn
        Private columnEstimatedArrivalDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the "Shipment" table. The set's InitClass relies on this having finished before
        ''' it reads ShipmentNumberColumn for the relation.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Shipment"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Passed as the parent column to the Shipment_DispatchRequest relation. Replacing or
        ''' removing the column after the set is built would break
        ''' ShipmentRowByShipment_DispatchRequest.
        ''' </summary>
        Public ReadOnly Property ShipmentNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnShipmentNumber
            End Get
        End Property
        Public ReadOnly Property ShipmentTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnShipmentTypeCode
            End Get
        End Property
        Public ReadOnly Property LoadPortCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLoadPortCode
            End Get
        End Property
        Public ReadOnly Property DestinationPortCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationPortCode
            End Get
        End Property
        Public ReadOnly Property ShippingCompanyNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnShippingCompanyName
            End Get
        End Property
        Public ReadOnly Property CarrierCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCarrierCode
            End Get
        End Property
        Public ReadOnly Property VesselCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVesselCode
            End Get
        End Property
        Public ReadOnly Property VoyageCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVoyageCode
            End Get
        End Property
        Public ReadOnly Property LoadStartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLoadStartDate
            End Get
        End Property
        Public ReadOnly Property CutOffDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCutOffDate
            End Get
        End Property
        Public ReadOnly Property DocumentCutOffColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocumentCutOff
            End Get
        End Property
        Public ReadOnly Property EstimatedDepartureDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEstimatedDepartureDate
            End Get
        End Property
        Public ReadOnly Property EstimatedArrivalDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEstimatedArrivalDate
            End Get
        End Property
        ''' <summary>
        ''' Returns a detached ShipmentRow with all thirteen cells DBNull. Once it is added,
        ''' dispatch requests with the same ShipmentNumber resolve to it.
        ''' </summary>
        Public Function NewShipmentRow() As ShipmentRow
            Return CType(Me.NewRow,ShipmentRow)
        End Function
        Public Overloads Sub AddShipmentRow(ByVal row As ShipmentRow)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Rebinds the thirteen shipment columns by name. Any name not present leaves its field
        ''' Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnShipmentNumber = MyBase.Columns("ShipmentNumber")
            Me.columnShipmentTypeCode = MyBase.Columns("ShipmentTypeCode")
            Me.columnLoadPortCode = MyBase.Columns("LoadPortCode")
            Me.columnDestinationPortCode = MyBase.Columns("DestinationPortCode")
            Me.columnShippingCompanyName = MyBase.Columns("ShippingCompanyName")
            Me.columnCarrierCode = MyBase.Columns("CarrierCode")
            Me.columnVesselCode = MyBase.Columns("VesselCode")
            Me.columnVoyageCode = MyBase.Columns("VoyageCode")
            Me.columnLoadStartDate = MyBase.Columns("LoadStartDate")
            Me.columnCutOffDate = MyBase.Columns("CutOffDate")
            Me.columnDocumentCutOff = MyBase.Columns("DocumentCutOff")
            Me.columnEstimatedDepartureDate = MyBase.Columns("EstimatedDepartureDate")
            Me.columnEstimatedArrivalDate = MyBase.Columns("EstimatedArrivalDate")
        End Sub
        ''' <summary>
        ''' Ordinals run from 0 ShipmentNumber through 7 VoyageCode for the text columns, then 8
        ''' LoadStartDate to 12 EstimatedArrivalDate for the dates. ItemArray therefore has thirteen
        ''' entries.
        ''' </summary>
        Private Sub InitClass()
            Me.columnShipmentNumber = New Global.System.Data.DataColumn("ShipmentNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShipmentNumber)
            Me.columnShipmentTypeCode = New Global.System.Data.DataColumn("ShipmentTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShipmentTypeCode)
            Me.columnLoadPortCode = New Global.System.Data.DataColumn("LoadPortCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLoadPortCode)
            Me.columnDestinationPortCode = New Global.System.Data.DataColumn("DestinationPortCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationPortCode)
            Me.columnShippingCompanyName = New Global.System.Data.DataColumn("ShippingCompanyName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShippingCompanyName)
            Me.columnCarrierCode = New Global.System.Data.DataColumn("CarrierCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCarrierCode)
            Me.columnVesselCode = New Global.System.Data.DataColumn("VesselCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVesselCode)
            Me.columnVoyageCode = New Global.System.Data.DataColumn("VoyageCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVoyageCode)
            ' The five date columns have no DefaultValue, so each stays DBNull until set, and the
            ' matching ShipmentRow getter throws until then.
            Me.columnLoadStartDate = New Global.System.Data.DataColumn("LoadStartDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLoadStartDate)
            Me.columnCutOffDate = New Global.System.Data.DataColumn("CutOffDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCutOffDate)
            Me.columnDocumentCutOff = New Global.System.Data.DataColumn("DocumentCutOff", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocumentCutOff)
            Me.columnEstimatedDepartureDate = New Global.System.Data.DataColumn("EstimatedDepartureDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEstimatedDepartureDate)
            Me.columnEstimatedArrivalDate = New Global.System.Data.DataColumn("EstimatedArrivalDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEstimatedArrivalDate)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ShipmentRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ShipmentRow)
        End Function
    End Class
    
    Partial Public Class ShipmentRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Caches the Shipment table for the property accessors.
        ''' </summary>
        Private tableShipment As ShipmentDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableShipment = CType(Me.Table,ShipmentDataTable)
        End Sub
        ''' <summary>
        ''' Changing ShipmentNumber on an attached row changes which dispatch requests find it as
        ''' their parent. Requests that held the old number then resolve to Nothing unless another
        ''' row carries it.
        ''' </summary>
        Public Property ShipmentNumber() As String
            Get
                Return CType(Me(Me.tableShipment.ShipmentNumberColumn),String)
            End Get
            Set
                Me(Me.tableShipment.ShipmentNumberColumn) = value
            End Set
        End Property
        Public Property ShipmentTypeCode() As String
            Get
                Return CType(Me(Me.tableShipment.ShipmentTypeCodeColumn),String)
            End Get
            Set
                Me(Me.tableShipment.ShipmentTypeCodeColumn) = value
            End Set
        End Property
        Public Property LoadPortCode() As String
            Get
                Return CType(Me(Me.tableShipment.LoadPortCodeColumn),String)
            End Get
            Set
                Me(Me.tableShipment.LoadPortCodeColumn) = value
            End Set
        End Property
        Public Property DestinationPortCode() As String
            Get
                Return CType(Me(Me.tableShipment.DestinationPortCodeColumn),String)
            End Get
            Set
                Me(Me.tableShipment.DestinationPortCodeColumn) = value
            End Set
        End Property
        Public Property ShippingCompanyName() As String
            Get
                Return CType(Me(Me.tableShipment.ShippingCompanyNameColumn),String)
            End Get
            Set
                Me(Me.tableShipment.ShippingCompanyNameColumn) = value
            End Set
        End Property
        Public Property CarrierCode() As String
            Get
                Return CType(Me(Me.tableShipment.CarrierCodeColumn),String)
            End Get
            Set
                Me(Me.tableShipment.CarrierCodeColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' VesselCode and VoyageCode are plain text here. The Vessel and Voyage tables are not
        ''' linked by any relation, so resolving them is a lookup the caller performs.
        ''' </summary>
        Public Property VesselCode() As String
            Get
                Return CType(Me(Me.tableShipment.VesselCodeColumn),String)
            End Get
            Set
                Me(Me.tableShipment.VesselCodeColumn) = value
            End Set
        End Property
        Public Property VoyageCode() As String
            Get
                Return CType(Me(Me.tableShipment.VoyageCodeColumn),String)
            End Get
            Set
                Me(Me.tableShipment.VoyageCodeColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' The getters on the date columns unbox to Date and throw InvalidCastException on DBNull.
        ''' </summary>
        Public Property LoadStartDate() As Date
            Get
                Return CType(Me(Me.tableShipment.LoadStartDateColumn),Date)
            End Get
            Set
                Me(Me.tableShipment.LoadStartDateColumn) = value
            End Set
        End Property
        Public Property CutOffDate() As Date
            Get
                Return CType(Me(Me.tableShipment.CutOffDateColumn),Date)
            End Get
            Set
                Me(Me.tableShipment.CutOffDateColumn) = value
            End Set
        End Property
        Public Property DocumentCutOff() As Date
            Get
                Return CType(Me(Me.tableShipment.DocumentCutOffColumn),Date)
            End Get
            Set
                Me(Me.tableShipment.DocumentCutOffColumn) = value
            End Set
        End Property
        Public Property EstimatedDepartureDate() As Date
            Get
                Return CType(Me(Me.tableShipment.EstimatedDepartureDateColumn),Date)
            End Get
            Set
                Me(Me.tableShipment.EstimatedDepartureDateColumn) = value
            End Set
        End Property
        Public Property EstimatedArrivalDate() As Date
            Get
                Return CType(Me(Me.tableShipment.EstimatedArrivalDateColumn),Date)
            End Get
            Set
                Me(Me.tableShipment.EstimatedArrivalDateColumn) = value
            End Set
        End Property
    End Class
    
    Partial Public Class VesselDataTable
        Inherits Global.System.Data.TypedTableBase(Of VesselRow)
        ''' <summary>
        ''' Vessel rows carry a code, a description and a deletion date that defaults to 31 Dec
        ''' 2099.
        ''' </summary>
        Private columnVesselCode As Global.System.Data.DataColumn
        Private columnVesselDescription As Global.System.Data.DataColumn
        Private columnDeletedDate As Global.System.Data.DataColumn
        ''' <summary>
        ''' This Shared field is parsed once to 31 Dec 2099 at midnight and becomes
        ''' DeletedDateColumn's DefaultValue in InitClass.
        ''' </summary>
        Private Shared columnDeletedDate_defaultValue As Date = Date.Parse("2099-12-31T00:00:00")
        Public Sub New()
            MyBase.New
            Me.TableName = "Vessel"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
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
        ''' NewRow applies column defaults, so a row from here reads DeletedDate as 31 Dec 2099
        ''' 00:00:00 even before it is added. The code and description stay DBNull.
        ''' </summary>
        Public Function NewVesselRow() As VesselRow
            Return CType(Me.NewRow,VesselRow)
        End Function
        Public Overloads Sub AddVesselRow(ByVal row As VesselRow)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Rebinds the vessel column fields by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnVesselCode = MyBase.Columns("VesselCode")
            Me.columnVesselDescription = MyBase.Columns("VesselDescription")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
        End Sub
        Private Sub InitClass()
            Me.columnVesselCode = New Global.System.Data.DataColumn("VesselCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVesselCode)
            Me.columnVesselDescription = New Global.System.Data.DataColumn("VesselDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVesselDescription)
            ' DeletedDate is ordinal 2 and typed Date. Its default is set after the column is
            ' added so that the DefaultValue assignment targets the column object actually in the
            ' table.
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
            ' Every VesselRow created after this line inherits the 2099 date. Rows that were
            ' loaded with an explicit value keep that value.
            Me.columnDeletedDate.DefaultValue = VesselDataTable.columnDeletedDate_defaultValue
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
        ''' Caches the Vessel table for the accessors.
        ''' </summary>
        Private tableVessel As VesselDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableVessel = CType(Me.Table,VesselDataTable)
        End Sub
        Public Property VesselCode() As String
            Get
                Return CType(Me(Me.tableVessel.VesselCodeColumn),String)
            End Get
            Set
                Me(Me.tableVessel.VesselCodeColumn) = value
            End Set
        End Property
        Public Property VesselDescription() As String
            Get
                Return CType(Me(Me.tableVessel.VesselDescriptionColumn),String)
            End Get
            Set
                Me(Me.tableVessel.VesselDescriptionColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' DeletedDate is read-only on VesselRow. New rows read the 2099 default, and changing it
        ''' means writing through the indexer with DeletedDateColumn.
        ''' </summary>
        Public ReadOnly Property DeletedDate() As Date
            Get
                Return CType(Me(Me.tableVessel.DeletedDateColumn),Date)
            End Get
        End Property
    End Class
    
    Partial Public Class VoyageDataTable
        Inherits Global.System.Data.TypedTableBase(Of VoyageRow)
        Private columnVoyageCode As Global.System.Data.DataColumn
        Private columnVoyageDescription As Global.System.Data.DataColumn
        ''' <summary>
        ''' VesselCode on a voyage is text matching Vessel.VesselCode by convention only. The set's
        ''' InitClass creates no relation between the two tables.
        ''' </summary>
        Private columnVesselCode As Global.System.Data.DataColumn
        Public Sub New()
            MyBase.New
            Me.TableName = "Voyage"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Public ReadOnly Property VoyageCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVoyageCode
            End Get
        End Property
        Public ReadOnly Property VoyageDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVoyageDescription
            End Get
        End Property
        Public ReadOnly Property VesselCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVesselCode
            End Get
        End Property
        ''' <summary>
        ''' Returns a detached VoyageRow with all three cells DBNull, since no defaults are set.
        ''' </summary>
        Public Function NewVoyageRow() As VoyageRow
            Return CType(Me.NewRow,VoyageRow)
        End Function
        Public Overloads Sub AddVoyageRow(ByVal row As VoyageRow)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Rebinds the voyage column fields by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnVoyageCode = MyBase.Columns("VoyageCode")
            Me.columnVoyageDescription = MyBase.Columns("VoyageDescription")
            Me.columnVesselCode = MyBase.Columns("VesselCode")
        End Sub
        ''' <summary>
        ''' VoyageCode is ordinal 0, VoyageDescription 1 and VesselCode 2.
        ''' </summary>
        Private Sub InitClass()
            Me.columnVoyageCode = New Global.System.Data.DataColumn("VoyageCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVoyageCode)
            Me.columnVoyageDescription = New Global.System.Data.DataColumn("VoyageDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVoyageDescription)
            Me.columnVesselCode = New Global.System.Data.DataColumn("VesselCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVesselCode)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New VoyageRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(VoyageRow)
        End Function
    End Class
    
    Partial Public Class VoyageRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Caches the Voyage table so the properties can reach its column accessors.
        ''' </summary>
        Private tableVoyage As VoyageDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableVoyage = CType(Me.Table,VoyageDataTable)
        End Sub
        Public Property VoyageCode() As String
            Get
                Return CType(Me(Me.tableVoyage.VoyageCodeColumn),String)
            End Get
            Set
                Me(Me.tableVoyage.VoyageCodeColumn) = value
            End Set
        End Property
        Public Property VoyageDescription() As String
            Get
                Return CType(Me(Me.tableVoyage.VoyageDescriptionColumn),String)
            End Get
            Set
                Me(Me.tableVoyage.VoyageDescriptionColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' Writing VesselCode does not verify that a Vessel row with that code exists.
        ''' </summary>
        Public Property VesselCode() As String
            Get
                Return CType(Me(Me.tableVoyage.VesselCodeColumn),String)
            End Get
            Set
                Me(Me.tableVoyage.VesselCodeColumn) = value
            End Set
        End Property
    End Class
    
    Partial Public Class ImportSettingsDataTable
        Inherits Global.System.Data.TypedTableBase(Of ImportSettingsRow)
        ''' <summary>
        ''' A two-column key and value store. Neither column is unique, so the same SettingKey can
        ''' appear more than once.
        ''' </summary>
        Private columnSettingKey As Global.System.Data.DataColumn
        Private columnSettingValue As Global.System.Data.DataColumn
        Public Sub New()
            MyBase.New
            Me.TableName = "ImportSettings"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Public ReadOnly Property SettingKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSettingKey
            End Get
        End Property
        Public ReadOnly Property SettingValueColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSettingValue
            End Get
        End Property
        ''' <summary>
        ''' Rebinds SettingKey and SettingValue by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnSettingKey = MyBase.Columns("SettingKey")
            Me.columnSettingValue = MyBase.Columns("SettingValue")
        End Sub
        ''' <summary>
        ''' SettingKey is ordinal 0 and SettingValue ordinal 1, both strings, so numeric or boolean
        ''' settings have to be converted by the reader.
        ''' </summary>
        Private Sub InitClass()
            Me.columnSettingKey = New Global.System.Data.DataColumn("SettingKey", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSettingKey)
            Me.columnSettingValue = New Global.System.Data.DataColumn("SettingValue", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSettingValue)
        End Sub
        ''' <summary>
        ''' Builds ImportSettingsRow objects for NewRow and for data loading into this table.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ImportSettingsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ImportSettingsRow)
        End Function
    End Class
    
    Partial Public Class ImportSettingsRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Keeps the typed ImportSettings table for the two getters.
        ''' </summary>
        Private tableImportSettings As ImportSettingsDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableImportSettings = CType(Me.Table,ImportSettingsDataTable)
        End Sub
        ''' <summary>
        ''' Both properties are getters only, so rows are filled through the inherited indexer,
        ''' ItemArray or a bulk load. A DBNull cell throws InvalidCastException on read.
        ''' </summary>
        Public ReadOnly Property SettingKey() As String
            Get
                Return CType(Me(Me.tableImportSettings.SettingKeyColumn),String)
            End Get
        End Property
        Public ReadOnly Property SettingValue() As String
            Get
                Return CType(Me(Me.tableImportSettings.SettingValueColumn),String)
            End Get
        End Property
    End Class
    
    Partial Public Class _TablesDataTable
        Inherits Global.System.Data.TypedTableBase(Of _TablesRow)
        ''' <summary>
        ''' Eight string columns whose names match the set's table names. The row class gives no
        ''' typed accessors for them.
        ''' </summary>
        Private columnRequestMarket As Global.System.Data.DataColumn
        Private columnRequestCarrier As Global.System.Data.DataColumn
        Private columnRequestVessel As Global.System.Data.DataColumn
        Private columnRequestVoyage As Global.System.Data.DataColumn
        Private columnRequestShipment As Global.System.Data.DataColumn
        Private columnDispatchRequest As Global.System.Data.DataColumn
        Private columnDispatchRequestLine As Global.System.Data.DataColumn
        Private columnDispatchRequestPallet As Global.System.Data.DataColumn
        Public Sub New()
            MyBase.New
            Me.TableName = "_Tables"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Rebinds all eight column fields by name. Any name that cannot be found becomes Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnRequestMarket = MyBase.Columns("RequestMarket")
            Me.columnRequestCarrier = MyBase.Columns("RequestCarrier")
            Me.columnRequestVessel = MyBase.Columns("RequestVessel")
            Me.columnRequestVoyage = MyBase.Columns("RequestVoyage")
            Me.columnRequestShipment = MyBase.Columns("RequestShipment")
            Me.columnDispatchRequest = MyBase.Columns("DispatchRequest")
            Me.columnDispatchRequestLine = MyBase.Columns("DispatchRequestLine")
            Me.columnDispatchRequestPallet = MyBase.Columns("DispatchRequestPallet")
        End Sub
        ''' <summary>
        ''' Ordinals run 0 RequestMarket through 4 RequestShipment, then 5 DispatchRequest, 6
        ''' DispatchRequestLine and 7 DispatchRequestPallet. Positional access depends on this
        ''' order.
        ''' </summary>
        Private Sub InitClass()
            Me.columnRequestMarket = New Global.System.Data.DataColumn("RequestMarket", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRequestMarket)
            Me.columnRequestCarrier = New Global.System.Data.DataColumn("RequestCarrier", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRequestCarrier)
            Me.columnRequestVessel = New Global.System.Data.DataColumn("RequestVessel", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRequestVessel)
            Me.columnRequestVoyage = New Global.System.Data.DataColumn("RequestVoyage", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRequestVoyage)
            Me.columnRequestShipment = New Global.System.Data.DataColumn("RequestShipment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRequestShipment)
            Me.columnDispatchRequest = New Global.System.Data.DataColumn("DispatchRequest", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchRequest)
            Me.columnDispatchRequestLine = New Global.System.Data.DataColumn("DispatchRequestLine", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchRequestLine)
            Me.columnDispatchRequestPallet = New Global.System.Data.DataColumn("DispatchRequestPallet", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchRequestPallet)
        End Sub
        ''' <summary>
        ''' Returns a _TablesRow for every row NewRow or a load creates, keeping the table's rows of
        ''' the typed class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _TablesRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_TablesRow)
        End Function
    End Class
    
    Partial Public Class _TablesRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' The row keeps no typed table reference and adds no properties, so every cell is read and
        ''' written through the inherited DataRow indexer by column name or ordinal.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    ''' <summary>
    ''' Event argument holding the DispatchRequestRow that changed and the DataRowAction describing
    ''' the change, such as Add, Change or Delete.
    ''' </summary>
    Public Class DispatchRequestRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DispatchRequestRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Stores the row and action as given. A Nothing row is kept as Nothing.
        ''' </summary>
        Public Sub New(ByVal row As DispatchRequestRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' The DispatchRequestLineRow counterpart of DispatchRequestRowChangeEvent, pairing a line row
    ''' with its DataRowAction.
    ''' </summary>
    Public Class DispatchRequestLineRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DispatchRequestLineRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Stores the supplied line row and action without validating either.
        ''' </summary>
        Public Sub New(ByVal row As DispatchRequestLineRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
End Class
