' Defines the typed parts of NewDataSet: one row-change delegate per table, DataTable subclasses
' that build their own columns, DataRow subclasses, and EventArgs classes that pair a row with its
' DataRowAction. A table made with its public constructor sets its name, then between BeginInit
' and EndInit its InitClass creates each DataColumn, adds it to Columns and stores it in a private
' field that a read-only ...Column property returns. InitVars instead finds those fields by name
' in a Columns collection that already holds the schema, so both methods must use the same column
' names. The base DataTable creates rows through NewRowFromBuilder, so the rows a table makes come
' out as its typed row class. Option Strict Off lets this file use late binding and implicit
' narrowing conversions.
Option Strict Off
Option Explicit On

' The members of NewDataSet that its designer pieces and its callers (010, 011) use but that
' no piece declares, written the way the typed-DataSet generator declares them.

Partial Public Class NewDataSet
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Each delegate has the standard sender-plus-arguments shape and takes the matching
    ''' ...RowChangeEvent class, so a handler for one table's row events cannot be attached to
    ''' another table's events without a compile error.
    ''' </summary>
    Public Delegate Sub BlocksRowChangeEventHandler(ByVal sender As Object, ByVal e As BlocksRowChangeEvent)
    
    ''' <summary>
    ''' The plural "BinBatchLines" delegate takes BinBatchLinesRowChangeEvent, which is a different
    ''' argument type from anything built for the singular BinBatchLine table.
    ''' </summary>
    Public Delegate Sub BinBatchLinesRowChangeEventHandler(ByVal sender As Object, ByVal e As BinBatchLinesRowChangeEvent)
    
    Public Delegate Sub MarketDeclarationRowChangeEventHandler(ByVal sender As Object, ByVal e As MarketDeclarationRowChangeEvent)
    
    Public Delegate Sub PalletRowChangeEventHandler(ByVal sender As Object, ByVal e As PalletRowChangeEvent)
    
    ''' <summary>
    ''' Pallets and Pallet each get their own delegate, because their event arguments carry
    ''' different row types (PalletsRow and PalletRow).
    ''' </summary>
    Public Delegate Sub PalletsRowChangeEventHandler(ByVal sender As Object, ByVal e As PalletsRowChangeEvent)
    
    Public Delegate Sub TransactionRowChangeEventHandler(ByVal sender As Object, ByVal e As TransactionRowChangeEvent)
    
    Public Delegate Sub ProductLineRowChangeEventHandler(ByVal sender As Object, ByVal e As ProductLineRowChangeEvent)
    
    ''' <summary>
    ''' Same split as Pallets/Pallet: ProductLines and ProductLine rows travel in different argument
    ''' classes and need separate delegates.
    ''' </summary>
    Public Delegate Sub ProductLinesRowChangeEventHandler(ByVal sender As Object, ByVal e As ProductLinesRowChangeEvent)
    
    Public Delegate Sub ReferencesRowChangeEventHandler(ByVal sender As Object, ByVal e As ReferencesRowChangeEvent)
    
    Public Delegate Sub BinLineRowChangeEventHandler(ByVal sender As Object, ByVal e As BinLineRowChangeEvent)
    
    Public Delegate Sub CartonRowChangeEventHandler(ByVal sender As Object, ByVal e As CartonRowChangeEvent)
    
    Public Delegate Sub PalletLineRowChangeEventHandler(ByVal sender As Object, ByVal e As PalletLineRowChangeEvent)
    
    ''' <summary>
    ''' Block and Blocks are separate tables with separate row types, so each gets its own delegate.
    ''' </summary>
    Public Delegate Sub BlockRowChangeEventHandler(ByVal sender As Object, ByVal e As BlockRowChangeEvent)
    
    Partial Public Class BlockDataTable
        Inherits Global.System.Data.TypedTableBase(Of BlockRow)
        ''' <summary>
        ''' Looks up each Block column by name in the collection that already exists. The indexer
        ''' returns Nothing for an unknown name, so a column that is not present leaves its field
        ''' Nothing instead of raising an error.
        ''' </summary>
        Friend Sub InitVars()
            ' The names here must match the names InitClass passes to the DataColumn constructors.
            ' Otherwise the field and the column it should point to come apart.
            Me.columnBlockID = MyBase.Columns("BlockID")
            Me.columnStatus = MyBase.Columns("Status")
            Me.columnReleaseDate = MyBase.Columns("ReleaseDate")
            Me.columnBlocks_Id = MyBase.Columns("Blocks_Id")
        End Sub
        ''' <summary>
        ''' Builds the Block schema from scratch: three string columns written to XML as attributes,
        ''' plus an integer key column. Columns are added in this order, so BlockID is ordinal 0 and
        ''' Blocks_Id is ordinal 3.
        ''' </summary>
        Private Sub InitClass()
            ' The fourth argument, MappingType.Attribute, makes WriteXml emit BlockID as an
            ' attribute of each row element rather than as a child element.
            Me.columnBlockID = New Global.System.Data.DataColumn("BlockID", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnBlockID)
            Me.columnStatus = New Global.System.Data.DataColumn("Status", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnStatus)
            ' ReleaseDate is typed String, not Date, so its value is kept exactly as supplied and
            ' no date parsing or validation happens at this level.
            Me.columnReleaseDate = New Global.System.Data.DataColumn("ReleaseDate", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnReleaseDate)
            ' MappingType.Hidden keeps Blocks_Id out of XML written by WriteXml. Unlike the other
            ' key columns in this file, it gets no constraint or AutoIncrement here, so duplicate
            ' or empty values are not rejected by this table.
            Me.columnBlocks_Id = New Global.System.Data.DataColumn("Blocks_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnBlocks_Id)
        End Sub
        ''' <summary>
        ''' The base DataTable calls this whenever it needs a new row (NewRow, Rows.Add with values,
        ''' loading). Returning BlockRow here is what lets callers cast rows of this table to
        ''' BlockRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New BlockRow(builder)
        End Function
        ''' <summary>
        ''' Reports BlockRow as the row type, so the base class builds row arrays of this type, for
        ''' example the results of Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(BlockRow)
        End Function
    End Class
    
    Partial Public Class BlockRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Friend, so only code in this assembly can call it. The DataRowBuilder it needs is
        ''' supplied by the owning table through NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table typed as BlockDataTable. CType raises InvalidCastException
            ' if the builder came from a table of any other type, so a BlockRow can only be
            ' created by a BlockDataTable.
            Me.tableBlock = CType(Me.Table,BlockDataTable)
        End Sub
    End Class
    
    Partial Public Class TransfersOutDataTable
        Inherits Global.System.Data.TypedTableBase(Of TransfersOutRow)
        ''' <summary>
        ''' Holds the auto-numbered primary key created in InitClass; TransferDataTable has a column
        ''' with the same name.
        ''' </summary>
        Private columnTransfersOut_Id As Global.System.Data.DataColumn
        ''' <summary>
        ''' References_Id is an integer with no constraint, so several TransfersOut rows may hold
        ''' the same value.
        ''' </summary>
        Private columnReferences_Id As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds a complete, empty TransfersOut table with its columns and primary key already in
        ''' place.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The name is set before the columns are created. The name "TransfersOut" is what
            ' DataSet.Tables("TransfersOut") and XML reading and writing match against.
            Me.TableName = "TransfersOut"
            ' BeginInit and EndInit bracket schema construction the way ISupportInitialize
            ' requires, and EndInit completes it once InitClass has added every column and the
            ' constraint.
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies only the source table's name. It adds no columns, so calling InitVars afterwards
        ''' leaves both column fields Nothing until columns with those names exist.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Gives callers the key column for building relations or reading values without using the
        ''' string name. It returns Nothing if InitVars ran on a table without that column.
        ''' </summary>
        Public ReadOnly Property TransfersOut_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransfersOut_Id
            End Get
        End Property
        Public ReadOnly Property References_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReferences_Id
            End Get
        End Property
        ''' <summary>
        ''' Rebinds both fields by name. It must be called again whenever the Columns collection is
        ''' rebuilt, because the fields keep pointing at the old DataColumn objects.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnTransfersOut_Id = MyBase.Columns("TransfersOut_Id")
            Me.columnReferences_Id = MyBase.Columns("References_Id")
        End Sub
        ''' <summary>
        ''' Creates both hidden integer columns and then makes TransfersOut_Id the table's
        ''' auto-numbered, non-null, unique primary key.
        ''' </summary>
        Private Sub InitClass()
            Me.columnTransfersOut_Id = New Global.System.Data.DataColumn("TransfersOut_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnTransfersOut_Id)
            ' MappingType.Hidden keeps References_Id out of WriteXml output, like the key column
            ' above it.
            Me.columnReferences_Id = New Global.System.Data.DataColumn("References_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnReferences_Id)
            ' The trailing True makes this constraint the table's primary key, which enables
            ' Rows.Find on TransfersOut_Id. A constraint can only cover columns already in
            ' Columns, which is why it comes after both Adds.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnTransfersOut_Id}, true))
            ' With the default seed 0 and step 1, three rows added without a key get
            ' TransfersOut_Id 0, 1 and 2, in that order.
            Me.columnTransfersOut_Id.AutoIncrement = true
            ' Adding a row whose TransfersOut_Id is DBNull raises NoNullAllowedException, so a
            ' supplied key must be a real integer.
            Me.columnTransfersOut_Id.AllowDBNull = false
            ' After keys 0, 1 and 2 exist, adding another row with key 1 raises
            ' ConstraintException. The table holds each key at most once.
            Me.columnTransfersOut_Id.Unique = true
        End Sub
        ''' <summary>
        ''' Lets the base DataTable produce TransfersOutRow objects, so its rows can be cast to that
        ''' type.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TransfersOutRow(builder)
        End Function
        ''' <summary>
        ''' Makes row arrays produced by the base class, such as Select results, typed as
        ''' TransfersOutRow.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TransfersOutRow)
        End Function
    End Class
    
    Partial Public Class TransferDataTable
        Inherits Global.System.Data.TypedTableBase(Of TransferRow)
        ''' <summary>
        ''' One private field per Transfer column. Each is filled by InitClass when the schema is
        ''' built, or by InitVars when the columns already exist.
        ''' </summary>
        Private columnTransferNo As Global.System.Data.DataColumn
        Private columnFrom As Global.System.Data.DataColumn
        ''' <summary>
        ''' The field and its property carry a leading underscore because To is a reserved word in
        ''' Visual Basic. The column itself is still named "To".
        ''' </summary>
        Private column_To As Global.System.Data.DataColumn
        Private columnDispatchDate As Global.System.Data.DataColumn
        Private columnDispatchTime As Global.System.Data.DataColumn
        Private columnTransferRef As Global.System.Data.DataColumn
        Private columnCarrierID As Global.System.Data.DataColumn
        Private columnTruckID As Global.System.Data.DataColumn
        Private columnShipmentNo As Global.System.Data.DataColumn
        Private columnVessel As Global.System.Data.DataColumn
        Private columnVoyage As Global.System.Data.DataColumn
        Private columnArrivalVessel As Global.System.Data.DataColumn
        Private columnLoadPort As Global.System.Data.DataColumn
        Private columnDischargePort As Global.System.Data.DataColumn
        Private columnDestinationPort As Global.System.Data.DataColumn
        Private columnBookingRef As Global.System.Data.DataColumn
        Private columnReleaseNo As Global.System.Data.DataColumn
        Private columnContainerNo As Global.System.Data.DataColumn
        Private columnContainerType As Global.System.Data.DataColumn
        Private columnSealNo As Global.System.Data.DataColumn
        Private columnTempLogger As Global.System.Data.DataColumn
        Private columnTemperature1 As Global.System.Data.DataColumn
        Private columnTemperature2 As Global.System.Data.DataColumn
        Private columnETD As Global.System.Data.DataColumn
        Private columnETA As Global.System.Data.DataColumn
        Private columnNotes As Global.System.Data.DataColumn
        ''' <summary>
        ''' TransfersOut_Id has the same name as the auto-numbered key of TransfersOutDataTable, so
        ''' a Transfer row can be matched to a TransfersOut row by this value.
        ''' </summary>
        Private columnTransfersOut_Id As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds the full Transfer schema of 27 columns inside a BeginInit/EndInit bracket under
        ''' the table name "Transfer".
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Transfer"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies only the table name from the argument. The 27 column fields stay Nothing until
        ''' InitVars runs against a collection that holds the columns.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Like the other ...Column properties below, it returns the cached DataColumn and does no
        ''' lookup, so it reflects whichever of InitClass or InitVars ran last.
        ''' </summary>
        Public ReadOnly Property TransferNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransferNo
            End Get
        End Property
        Public ReadOnly Property FromColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFrom
            End Get
        End Property
        ''' <summary>
        ''' Exposes the column named "To". The underscore avoids the Visual Basic keyword and is not
        ''' part of the column's name.
        ''' </summary>
        Public ReadOnly Property _ToColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_To
            End Get
        End Property
        Public ReadOnly Property DispatchDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispatchDate
            End Get
        End Property
        Public ReadOnly Property DispatchTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispatchTime
            End Get
        End Property
        Public ReadOnly Property TransferRefColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransferRef
            End Get
        End Property
        Public ReadOnly Property CarrierIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCarrierID
            End Get
        End Property
        Public ReadOnly Property TruckIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTruckID
            End Get
        End Property
        Public ReadOnly Property ShipmentNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnShipmentNo
            End Get
        End Property
        Public ReadOnly Property VesselColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVessel
            End Get
        End Property
        Public ReadOnly Property VoyageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVoyage
            End Get
        End Property
        Public ReadOnly Property ArrivalVesselColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnArrivalVessel
            End Get
        End Property
        Public ReadOnly Property LoadPortColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLoadPort
            End Get
        End Property
        Public ReadOnly Property DischargePortColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDischargePort
            End Get
        End Property
        Public ReadOnly Property DestinationPortColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationPort
            End Get
        End Property
        Public ReadOnly Property BookingRefColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBookingRef
            End Get
        End Property
        Public ReadOnly Property ReleaseNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReleaseNo
            End Get
        End Property
        Public ReadOnly Property ContainerNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContainerNo
            End Get
        End Property
        Public ReadOnly Property ContainerTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContainerType
            End Get
        End Property
        Public ReadOnly Property SealNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSealNo
            End Get
        End Property
        Public ReadOnly Property TempLoggerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTempLogger
            End Get
        End Property
        Public ReadOnly Property Temperature1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnTemperature1
            End Get
        End Property
        Public ReadOnly Property Temperature2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnTemperature2
            End Get
        End Property
        Public ReadOnly Property ETDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnETD
            End Get
        End Property
        Public ReadOnly Property ETAColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnETA
            End Get
        End Property
        Public ReadOnly Property NotesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNotes
            End Get
        End Property
        Public ReadOnly Property TransfersOut_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransfersOut_Id
            End Get
        End Property
        ''' <summary>
        ''' Rebinds all 27 fields by name. Every string here must match the InitClass names, and the
        ''' column "To" is the one bound to column_To.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnTransferNo = MyBase.Columns("TransferNo")
            Me.columnFrom = MyBase.Columns("From")
            ' Looks up the column by its real name "To", not "_To"; the underscore exists only in
            ' the field and property names.
            Me.column_To = MyBase.Columns("To")
            Me.columnDispatchDate = MyBase.Columns("DispatchDate")
            Me.columnDispatchTime = MyBase.Columns("DispatchTime")
            Me.columnTransferRef = MyBase.Columns("TransferRef")
            Me.columnCarrierID = MyBase.Columns("CarrierID")
            Me.columnTruckID = MyBase.Columns("TruckID")
            Me.columnShipmentNo = MyBase.Columns("ShipmentNo")
            Me.columnVessel = MyBase.Columns("Vessel")
            Me.columnVoyage = MyBase.Columns("Voyage")
            Me.columnArrivalVessel = MyBase.Columns("ArrivalVessel")
            Me.columnLoadPort = MyBase.Columns("LoadPort")
            Me.columnDischargePort = MyBase.Columns("DischargePort")
            Me.columnDestinationPort = MyBase.Columns("DestinationPort")
            Me.columnBookingRef = MyBase.Columns("BookingRef")
            Me.columnReleaseNo = MyBase.Columns("ReleaseNo")
            Me.columnContainerNo = MyBase.Columns("ContainerNo")
            Me.columnContainerType = MyBase.Columns("ContainerType")
            Me.columnSealNo = MyBase.Columns("SealNo")
            Me.columnTempLogger = MyBase.Columns("TempLogger")
            Me.columnTemperature1 = MyBase.Columns("Temperature1")
            Me.columnTemperature2 = MyBase.Columns("Temperature2")
            Me.columnETD = MyBase.Columns("ETD")
            Me.columnETA = MyBase.Columns("ETA")
            Me.columnNotes = MyBase.Columns("Notes")
            ' If the key column is absent this field becomes Nothing, and TransfersOut_IdColumn
            ' then returns Nothing too.
            Me.columnTransfersOut_Id = MyBase.Columns("TransfersOut_Id")
        End Sub
        ''' <summary>
        ''' Adds the columns in a fixed order, which sets their ordinals: TransferNo is 0, "To" is
        ''' 2, ShipmentNo is 8, Temperature1 is 21 and TransfersOut_Id is 26. Code that reads values
        ''' by index depends on this order.
        ''' </summary>
        Private Sub InitClass()
            ' Every Transfer column except the last uses MappingType.Attribute, so in XML each row
            ' is a single element carrying these values as attributes.
            Me.columnTransferNo = New Global.System.Data.DataColumn("TransferNo", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnTransferNo)
            Me.columnFrom = New Global.System.Data.DataColumn("From", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnFrom)
            ' Creates the column under the name "To" while storing it in column_To.
            Me.column_To = New Global.System.Data.DataColumn("To", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.column_To)
            ' Typed Date, so a value stored here must convert to DateTime. A string that cannot be
            ' parsed as a date is rejected when it is assigned.
            Me.columnDispatchDate = New Global.System.Data.DataColumn("DispatchDate", GetType(Date), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnDispatchDate)
            ' DispatchTime is also typed Date, so it holds a full DateTime value, date part
            ' included, not a bare time of day.
            Me.columnDispatchTime = New Global.System.Data.DataColumn("DispatchTime", GetType(Date), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnDispatchTime)
            Me.columnTransferRef = New Global.System.Data.DataColumn("TransferRef", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnTransferRef)
            Me.columnCarrierID = New Global.System.Data.DataColumn("CarrierID", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnCarrierID)
            Me.columnTruckID = New Global.System.Data.DataColumn("TruckID", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnTruckID)
            ' ShipmentNo is a Long, so numbers above 2,147,483,647, for example 3000000000, fit
            ' where an Integer column would overflow.
            Me.columnShipmentNo = New Global.System.Data.DataColumn("ShipmentNo", GetType(Long), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnShipmentNo)
            Me.columnVessel = New Global.System.Data.DataColumn("Vessel", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnVessel)
            Me.columnVoyage = New Global.System.Data.DataColumn("Voyage", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnVoyage)
            Me.columnArrivalVessel = New Global.System.Data.DataColumn("ArrivalVessel", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnArrivalVessel)
            Me.columnLoadPort = New Global.System.Data.DataColumn("LoadPort", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnLoadPort)
            Me.columnDischargePort = New Global.System.Data.DataColumn("DischargePort", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnDischargePort)
            Me.columnDestinationPort = New Global.System.Data.DataColumn("DestinationPort", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnDestinationPort)
            Me.columnBookingRef = New Global.System.Data.DataColumn("BookingRef", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnBookingRef)
            Me.columnReleaseNo = New Global.System.Data.DataColumn("ReleaseNo", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnReleaseNo)
            Me.columnContainerNo = New Global.System.Data.DataColumn("ContainerNo", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnContainerNo)
            Me.columnContainerType = New Global.System.Data.DataColumn("ContainerType", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnContainerType)
            Me.columnSealNo = New Global.System.Data.DataColumn("SealNo", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnSealNo)
            Me.columnTempLogger = New Global.System.Data.DataColumn("TempLogger", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnTempLogger)
            ' The two temperature columns are Decimal, so a value such as -0.5 is kept exactly,
            ' without binary floating-point rounding.
            Me.columnTemperature1 = New Global.System.Data.DataColumn("Temperature1", GetType(Decimal), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnTemperature1)
            Me.columnTemperature2 = New Global.System.Data.DataColumn("Temperature2", GetType(Decimal), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnTemperature2)
            ' ETD and ETA are Date columns like DispatchDate, with the same conversion rule for
            ' assigned values.
            Me.columnETD = New Global.System.Data.DataColumn("ETD", GetType(Date), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnETD)
            Me.columnETA = New Global.System.Data.DataColumn("ETA", GetType(Date), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnETA)
            Me.columnNotes = New Global.System.Data.DataColumn("Notes", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnNotes)
            ' Hidden and without a constraint, so several Transfer rows may carry the same value.
            ' For example, two rows can both hold 0 and both match the TransfersOut row keyed 0.
            Me.columnTransfersOut_Id = New Global.System.Data.DataColumn("TransfersOut_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnTransfersOut_Id)
        End Sub
        ''' <summary>
        ''' Makes the base DataTable produce TransferRow objects for this table.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TransferRow(builder)
        End Function
        ''' <summary>
        ''' Lets the base class create TransferRow arrays, for example from Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TransferRow)
        End Function
    End Class
    
    Partial Public Class PalletLineRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Only the owning table can supply the DataRowBuilder, so a PalletLineRow is created
        ''' through its table's row factory.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the typed owning table. The cast raises InvalidCastException if the row came
            ' from a table that is not a PalletLineDataTable.
            Me.tablePalletLine = CType(Me.Table,PalletLineDataTable)
        End Sub
    End Class
    
    Partial Public Class ProductLinesDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductLinesRow)
        ''' <summary>
        ''' Rebinds the two hidden integer columns by name after the schema already exists.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnProductLines_Id = MyBase.Columns("ProductLines_Id")
            Me.columnReferences_Id = MyBase.Columns("References_Id")
        End Sub
        ''' <summary>
        ''' Same layout as TransfersOut: a hidden auto-numbered primary key, ProductLines_Id, and a
        ''' hidden unconstrained References_Id.
        ''' </summary>
        Private Sub InitClass()
            Me.columnProductLines_Id = New Global.System.Data.DataColumn("ProductLines_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnProductLines_Id)
            Me.columnReferences_Id = New Global.System.Data.DataColumn("References_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnReferences_Id)
            ' True marks the constraint as the primary key, so Rows.Find can look up a
            ' ProductLines row by its ProductLines_Id.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnProductLines_Id}, true))
            ' The first three rows added without a key get ProductLines_Id 0, 1 and 2, from the
            ' default seed 0 and step 1.
            Me.columnProductLines_Id.AutoIncrement = true
            ' A row with DBNull in ProductLines_Id is rejected with NoNullAllowedException.
            Me.columnProductLines_Id.AllowDBNull = false
            ' A duplicate ProductLines_Id raises ConstraintException when the row is added.
            Me.columnProductLines_Id.Unique = true
        End Sub
        ''' <summary>
        ''' Makes the rows of this table ProductLinesRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductLinesRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductLinesRow)
        End Function
    End Class
    
    Partial Public Class ProductLineDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductLineRow)
        ''' <summary>
        ''' Handlers must match ProductLineRowChangeEventHandler and receive a
        ''' ProductLineRowChangeEvent. Visual Basic lets only code inside ProductLineDataTable raise
        ''' this event.
        ''' </summary>
        Public Event ProductLineRowChanging As ProductLineRowChangeEventHandler
        ''' <summary>
        ''' Names the table "ProductLine" and builds its schema between BeginInit and EndInit
        ''' through InitClass.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProductLine"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies just the table name; no columns come with it.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Returns the cached column reference. The value is Nothing until InitClass or InitVars
        ''' has set the field.
        ''' </summary>
        Public ReadOnly Property ProductLineNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductLineNo
            End Get
        End Property
        Public ReadOnly Property MaterialNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMaterialNo
            End Get
        End Property
        Public ReadOnly Property TraderColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTrader
            End Get
        End Property
        Public ReadOnly Property RPINColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRPIN
            End Get
        End Property
        Public ReadOnly Property SubdivisionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSubdivision
            End Get
        End Property
        Public ReadOnly Property MgmtAreaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMgmtArea
            End Get
        End Property
        Public ReadOnly Property OrchardNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrchardName
            End Get
        End Property
        Public ReadOnly Property SubmisProfileColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSubmisProfile
            End Get
        End Property
        Public ReadOnly Property ProblemRiskColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProblemRisk
            End Get
        End Property
        Public ReadOnly Property GrowerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrower
            End Get
        End Property
        Public ReadOnly Property PackerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPacker
            End Get
        End Property
        Public ReadOnly Property SupplyGroupColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplyGroup
            End Get
        End Property
        Public ReadOnly Property SGContractColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSGContract
            End Get
        End Property
        Public ReadOnly Property SGContractLineColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSGContractLine
            End Get
        End Property
        ''' <summary>
        ''' HarvestDateColumn, PackDateColumn and ExpiryDateColumn return the cached references
        ''' without checking the column's type.
        ''' </summary>
        Public ReadOnly Property HarvestDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHarvestDate
            End Get
        End Property
        Public ReadOnly Property PackDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackDate
            End Get
        End Property
        Public ReadOnly Property ExpiryDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExpiryDate
            End Get
        End Property
        Public ReadOnly Property ProductionProgramColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductionProgram
            End Get
        End Property
        ''' <summary>
        ''' The ProductLines_Id column has the same name as the key of ProductLinesDataTable, so a
        ''' ProductLine row can be matched to a ProductLines row by it.
        ''' </summary>
        Public ReadOnly Property ProductLines_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductLines_Id
            End Get
        End Property
    End Class
    
    Partial Public Class TransactionRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Passes the builder to DataRow and caches nothing, unlike BlockRow and PalletLineRow,
        ''' which keep their typed owning table.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class PalletsDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletsRow)
        ''' <summary>
        ''' Rebinds Notes and the two hidden integer columns by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnNotes = MyBase.Columns("Notes")
            Me.columnPallets_Id = MyBase.Columns("Pallets_Id")
            Me.columnTransaction_Id = MyBase.Columns("Transaction_Id")
        End Sub
        ''' <summary>
        ''' Adds Notes as an XML attribute column, then Pallets_Id as the hidden auto-numbered
        ''' primary key and Transaction_Id as a hidden column without a constraint.
        ''' </summary>
        Private Sub InitClass()
            Me.columnNotes = New Global.System.Data.DataColumn("Notes", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnNotes)
            Me.columnPallets_Id = New Global.System.Data.DataColumn("Pallets_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnPallets_Id)
            ' Transaction_Id has no constraint, so many Pallets rows can hold the same
            ' Transaction_Id.
            Me.columnTransaction_Id = New Global.System.Data.DataColumn("Transaction_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnTransaction_Id)
            ' The trailing True makes Pallets_Id the primary key, and the column must already be
            ' in Columns when the constraint is added.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnPallets_Id}, true))
            ' Rows added without a key are numbered 0, 1, 2 and onward by the default seed and
            ' step.
            Me.columnPallets_Id.AutoIncrement = true
            ' DBNull in Pallets_Id is rejected with NoNullAllowedException.
            Me.columnPallets_Id.AllowDBNull = false
            Me.columnPallets_Id.Unique = true
        End Sub
        ''' <summary>
        ''' Makes the rows of this table PalletsRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PalletsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PalletsRow)
        End Function
    End Class
    
    Partial Public Class PalletsRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Hands the builder to DataRow and caches nothing.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class PalletDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletRow)
        ''' <summary>
        ''' The four Pallet events share one delegate type, so one handler method can serve all of
        ''' them. Only code inside PalletDataTable can raise them with RaiseEvent.
        ''' </summary>
        Public Event PalletRowChanging As PalletRowChangeEventHandler
        Public Event PalletRowChanged As PalletRowChangeEventHandler
        ''' <summary>
        ''' The Deleting and Deleted pair follows the same before-and-after naming as DataTable's
        ''' own RowDeleting and RowDeleted events.
        ''' </summary>
        Public Event PalletRowDeleting As PalletRowChangeEventHandler
        Public Event PalletRowDeleted As PalletRowChangeEventHandler
        ''' <summary>
        ''' Names the table "Pallet" and builds its schema through InitClass inside
        ''' BeginInit/EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Pallet"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies only the name. InitVars on such an instance sets every Pallet column field to
        ''' Nothing.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Returns the cached Pallet_Id column, or Nothing if InitVars found no column of that
        ''' name.
        ''' </summary>
        Public ReadOnly Property Pallet_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPallet_Id
            End Get
        End Property
        ''' <summary>
        ''' The Pallets_Id column has the same name as the auto-numbered key of PalletsDataTable, so
        ''' a Pallet row can be matched to a Pallets row by it.
        ''' </summary>
        Public ReadOnly Property Pallets_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPallets_Id
            End Get
        End Property
        ''' <summary>
        ''' Rebinds each Pallet column field by name from the current collection. A mistyped name
        ''' leaves its field Nothing instead of failing here.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPalletNo = MyBase.Columns("PalletNo")
            Me.columnPalletType = MyBase.Columns("PalletType")
            Me.columnTrader = MyBase.Columns("Trader")
            Me.columnStorageType = MyBase.Columns("StorageType")
            Me.columnCustomer = MyBase.Columns("Customer")
            Me.columnPltSubmisProfile = MyBase.Columns("PltSubmisProfile")
            Me.columnPartPltIndicator = MyBase.Columns("PartPltIndicator")
            Me.columnMixedPltIndicator = MyBase.Columns("MixedPltIndicator")
            Me.columnAvailable = MyBase.Columns("Available")
            Me.columnStatus = MyBase.Columns("Status")
            Me.columnBlockID = MyBase.Columns("BlockID")
            Me.columnAccreditDate = MyBase.Columns("AccreditDate")
            Me.columnTransferInNo = MyBase.Columns("TransferInNo")
            Me.columnTransferOutNo = MyBase.Columns("TransferOutNo")
            Me.columnTransferOutOrder = MyBase.Columns("TransferOutOrder")
            Me.columnTransferOutOrderLine = MyBase.Columns("TransferOutOrderLine")
            Me.columnSLOC = MyBase.Columns("SLOC")
            Me.columnDepot = MyBase.Columns("Depot")
            Me.columnStore = MyBase.Columns("Store")
            Me.columnRoom = MyBase.Columns("Room")
            ' The column named "Row" is looked up by name like any other. The field name columnRow
            ' avoids clashing with any member called Row.
            Me.columnRow = MyBase.Columns("Row")
            ' Pallet_Id and Pallets_Id are the only two Pallet columns with public ...Column
            ' properties in this class.
            Me.columnPallet_Id = MyBase.Columns("Pallet_Id")
            Me.columnPallets_Id = MyBase.Columns("Pallets_Id")
        End Sub
    End Class
    
    Partial Public Class PalletRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Only passes the builder on. Values are read and written through DataRow's indexer.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class MarketDeclarationRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' A plain pass-through to DataRow; nothing about the owning table is cached.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class BinBatchLinesDataTable
        Inherits Global.System.Data.TypedTableBase(Of BinBatchLinesRow)
        ''' <summary>
        ''' Rebinds the two hidden integer columns of BinBatchLines by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnBinBatchLines_Id = MyBase.Columns("BinBatchLines_Id")
            Me.columnReferences_Id = MyBase.Columns("References_Id")
        End Sub
        ''' <summary>
        ''' Same pattern as the other list tables: BinBatchLines_Id becomes the hidden auto-numbered
        ''' primary key and References_Id stays an unconstrained hidden integer.
        ''' </summary>
        Private Sub InitClass()
            Me.columnBinBatchLines_Id = New Global.System.Data.DataColumn("BinBatchLines_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnBinBatchLines_Id)
            Me.columnReferences_Id = New Global.System.Data.DataColumn("References_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnReferences_Id)
            ' True makes BinBatchLines_Id the primary key, so Rows.Find works on it.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnBinBatchLines_Id}, true))
            ' Keys not supplied by the caller are assigned as 0, 1, 2 and so on.
            Me.columnBinBatchLines_Id.AutoIncrement = true
            ' A row without a BinBatchLines_Id value, or with DBNull in it, is rejected when it is
            ' added.
            Me.columnBinBatchLines_Id.AllowDBNull = false
            ' A second row with an existing BinBatchLines_Id raises ConstraintException.
            Me.columnBinBatchLines_Id.Unique = true
        End Sub
        ''' <summary>
        ''' Makes the rows of this table BinBatchLinesRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New BinBatchLinesRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(BinBatchLinesRow)
        End Function
    End Class
    
    Partial Public Class BinBatchLinesRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Passes the builder to DataRow without caching the table.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class BinBatchLineDataTable
        Inherits Global.System.Data.TypedTableBase(Of BinBatchLineRow)
        ''' <summary>
        ''' Same column name as the key of BinBatchLinesDataTable, so a BinBatchLine row can be
        ''' matched to a BinBatchLines row by it.
        ''' </summary>
        Private columnBinBatchLines_Id As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds a BinBatchLine table holding just the one hidden integer column.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "BinBatchLine"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies only the table name; the key field stays unset until InitVars runs.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        ''' <summary>
        ''' Returns the cached column, or Nothing if InitVars ran on a table without it.
        ''' </summary>
        Public ReadOnly Property BinBatchLines_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBinBatchLines_Id
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the single column field by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnBinBatchLines_Id = MyBase.Columns("BinBatchLines_Id")
        End Sub
        ''' <summary>
        ''' Adds only the hidden BinBatchLines_Id column. It has no constraint here, so many
        ''' BinBatchLine rows may hold the same value.
        ''' </summary>
        Private Sub InitClass()
            ' Hidden means WriteXml leaves this column out of the row elements it writes.
            Me.columnBinBatchLines_Id = New Global.System.Data.DataColumn("BinBatchLines_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnBinBatchLines_Id)
        End Sub
        ''' <summary>
        ''' Makes the rows of this table BinBatchLineRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New BinBatchLineRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(BinBatchLineRow)
        End Function
    End Class
    
    Partial Public Class BinBatchLineRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' A plain pass-through to DataRow.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class MaterialsDataTable
        Inherits Global.System.Data.TypedTableBase(Of MaterialsRow)
        ''' <summary>
        ''' References_Id has no constraint, so several Materials rows can hold the same value.
        ''' </summary>
        Private columnReferences_Id As Global.System.Data.DataColumn
        ''' <summary>
        ''' Holds the auto-numbered primary key that InitClass creates.
        ''' </summary>
        Private columnMaterials_Id As Global.System.Data.DataColumn
        ''' <summary>
        ''' Names the table "Materials" and builds both hidden columns and the key constraint.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Materials"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies only the name; neither column field is set until InitVars runs.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property References_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReferences_Id
            End Get
        End Property
        Public ReadOnly Property Materials_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMaterials_Id
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the two column fields by name after the schema exists.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnReferences_Id = MyBase.Columns("References_Id")
            Me.columnMaterials_Id = MyBase.Columns("Materials_Id")
        End Sub
        ''' <summary>
        ''' Adds References_Id first and Materials_Id second, so their ordinals are 0 and 1. Then it
        ''' makes Materials_Id the primary key.
        ''' </summary>
        Private Sub InitClass()
            Me.columnReferences_Id = New Global.System.Data.DataColumn("References_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnReferences_Id)
            Me.columnMaterials_Id = New Global.System.Data.DataColumn("Materials_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnMaterials_Id)
            ' The constraint can only be added now that Materials_Id is in Columns. True makes it
            ' the table's primary key.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnMaterials_Id}, true))
            ' With the default seed 0 and step 1, Materials rows get keys 0, 1, 2 and onward when
            ' none is supplied.
            Me.columnMaterials_Id.AutoIncrement = true
            ' DBNull in Materials_Id is rejected with NoNullAllowedException.
            Me.columnMaterials_Id.AllowDBNull = false
            Me.columnMaterials_Id.Unique = true
        End Sub
        ''' <summary>
        ''' Makes the rows of this table MaterialsRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New MaterialsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(MaterialsRow)
        End Function
    End Class
    
    Partial Public Class MaterialsRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Passes the builder to DataRow and caches nothing.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class MaterialDataTable
        Inherits Global.System.Data.TypedTableBase(Of MaterialRow)
        ''' <summary>
        ''' Same name as the key of MaterialsDataTable, so a Material row can be matched to a
        ''' Materials row by this value.
        ''' </summary>
        Private columnMaterials_Id As Global.System.Data.DataColumn
        ''' <summary>
        ''' Builds a Material table holding one hidden integer column under the name "Material".
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Material"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        ''' <summary>
        ''' Copies only the table name from the argument.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub
        Public ReadOnly Property Materials_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMaterials_Id
            End Get
        End Property
        ''' <summary>
        ''' Rebinds the only column field by name.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnMaterials_Id = MyBase.Columns("Materials_Id")
        End Sub
        ''' <summary>
        ''' Adds Materials_Id with no constraint, so any number of Material rows may share one
        ''' value, for example several rows all holding 0.
        ''' </summary>
        Private Sub InitClass()
            Me.columnMaterials_Id = New Global.System.Data.DataColumn("Materials_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnMaterials_Id)
        End Sub
        ''' <summary>
        ''' Makes the rows of this table MaterialRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New MaterialRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(MaterialRow)
        End Function
    End Class
    
    Partial Public Class MaterialRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' A plain pass-through to DataRow.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class BlocksRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' BlocksRow caches no table reference, unlike BlockRow, which keeps its typed
        ''' BlockDataTable.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries a BlockRow together with the DataRowAction that applies to it (such as Add, Change
    ''' or Delete), in the shape BlockRowChangeEventHandler expects.
    ''' </summary>
    Public Class BlockRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Set only in the constructor and not reassigned anywhere in this class.
        ''' </summary>
        Private eventRow As BlockRow
        
        ''' <summary>
        ''' The action is stored as given, without checking which DataRowAction value it is.
        ''' </summary>
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Stores both arguments unchanged. A row of Nothing is accepted and kept.
        ''' </summary>
        Public Sub New(ByVal row As BlockRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a PalletLineRow with its DataRowAction for handlers of
    ''' PalletLineRowChangeEventHandler.
    ''' </summary>
    Public Class PalletLineRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As PalletLineRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Stores the row and action exactly as passed. Both fields are fixed once the object is
        ''' built.
        ''' </summary>
        Public Sub New(ByVal row As PalletLineRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a CartonRow with its DataRowAction for handlers of CartonRowChangeEventHandler.
    ''' </summary>
    Public Class CartonRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As CartonRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Both values are stored once and not changed afterwards within this class.
        ''' </summary>
        Public Sub New(ByVal row As CartonRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a BinLineRow with its DataRowAction for handlers of BinLineRowChangeEventHandler.
    ''' </summary>
    Public Class BinLineRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As BinLineRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As BinLineRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a ReferencesRow with its DataRowAction for handlers of
    ''' ReferencesRowChangeEventHandler.
    ''' </summary>
    Public Class ReferencesRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ReferencesRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As ReferencesRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a ProductLinesRow with its DataRowAction for handlers of
    ''' ProductLinesRowChangeEventHandler.
    ''' </summary>
    Public Class ProductLinesRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ProductLinesRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As ProductLinesRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a ProductLineRow with its DataRowAction. ProductLineRowChanging handlers receive an
    ''' object of this type.
    ''' </summary>
    Public Class ProductLineRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ProductLineRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Keeps the row and action given. Nothing is validated, so a Nothing row is stored as is.
        ''' </summary>
        Public Sub New(ByVal row As ProductLineRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a TransactionRow with its DataRowAction for handlers of
    ''' TransactionRowChangeEventHandler.
    ''' </summary>
    Public Class TransactionRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As TransactionRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As TransactionRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a PalletsRow with its DataRowAction. It is distinct from PalletRowChangeEvent, which
    ''' carries the singular PalletRow.
    ''' </summary>
    Public Class PalletsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As PalletsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As PalletsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a PalletRow with its DataRowAction. The four Pallet events declared on PalletDataTable
    ''' all pass this type.
    ''' </summary>
    Public Class PalletRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As PalletRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Stores the row and action once. The same class serves the changing, changed, deleting
        ''' and deleted events, so the action value is what distinguishes them.
        ''' </summary>
        Public Sub New(ByVal row As PalletRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a MarketDeclarationRow with its DataRowAction for handlers of
    ''' MarketDeclarationRowChangeEventHandler.
    ''' </summary>
    Public Class MarketDeclarationRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As MarketDeclarationRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As MarketDeclarationRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a BinBatchLinesRow with its DataRowAction for handlers of
    ''' BinBatchLinesRowChangeEventHandler.
    ''' </summary>
    Public Class BinBatchLinesRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As BinBatchLinesRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As BinBatchLinesRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a BlocksRow with its DataRowAction. It is distinct from BlockRowChangeEvent, which
    ''' carries the singular BlockRow.
    ''' </summary>
    Public Class BlocksRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As BlocksRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Stores the row and action unchanged. Neither field is reassigned after construction.
        ''' </summary>
        Public Sub New(ByVal row As BlocksRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
End Class
