' Adds single-key lookup methods to the TransPallet business class, plus its constructors, its
' base SELECT statement and its RecordData property. Every lookup builds a fresh FilterArguments,
' sets one equality condition on a foreign-key column, and passes it to one shared query method of
' the class. The shared methods are TransPallets, ListAsDataTable, ListAsTransPallets,
' FetchListForComboControl and RecordCount. Keys from TransHeaderId to LocationRoomId get only a
' count method here, while the keys from LocationRowId onward get all four list forms plus a
' count. RecordData moves the record between a Dictionary and the DataRow held in mDataRow, and
' updates OldId and mbIsNew whenever data is loaded.
Partial Public Class TransPallet
    Inherits Torvovia.Core.BaseBusinessClass
    Implements Interfaces.IBulkTransactionClass

#Region "Business Logic"
#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Cold Room Bay Title
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByLocationRowId(value As Integer) As IQueryable(Of TransPallet)
        ' Each call builds a new FilterArguments, so no condition from an earlier lookup can leak
        ' into this query; every lookup in the class follows this same build, set, delegate
        ' pattern.
        Dim filterArguments As New FilterArguments
        ' The indexer argument "=" selects the comparison for the LocationRowId column, and the
        ' assigned value is its operand. No range check is made, so 0 or a negative Integer goes
        ' into the filter unchanged. Because the parameter is an Integer, Nothing cannot be
        ' passed.
        filterArguments.LocationRowId("=") = value
        ' The result is typed IQueryable(Of TransPallet), so a caller can chain further LINQ
        ' operators onto it before enumerating.
        Return TransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Uses the same LocationRowId condition as above, but hands it to ListAsDataTable, which suits
    ''' grid or data-binding callers that want rows rather than typed TransPallet objects.
    ''' </summary>
    Public Function ListAsDataTableByLocationRowId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRowId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    ''' <summary>
    ''' Typed-object form of the same lookup: the filter goes to ListAsTransPallets, which returns a
    ''' List(Of TransPallet).
    ''' </summary>
    Public Function ListAsTransPalletsByLocationRowId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRowId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Which columns the returned DataTable carries for a combo control is decided inside
    ''' FetchListForComboControl; this method only narrows the rows to one LocationRowId.
    ''' </summary>
    Public Function FetchListForComboControlByLocationRowId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRowId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Credit Note
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByCreditNoteId(value As Integer) As IQueryable(Of TransPallet)
        ' Worked example: TransPalletsByCreditNoteId(42) sets CreditNoteId("=") to 42, so
        ' TransPallets receives exactly one condition, CreditNoteId = 42.
        Dim filterArguments As New FilterArguments
        filterArguments.CreditNoteId("=") = value
        Return TransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Same CreditNoteId condition, sent to ListAsDataTable; only the shared method that consumes
    ''' the filter differs between the four forms in this group.
    ''' </summary>
    Public Function ListAsDataTableByCreditNoteId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.CreditNoteId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByCreditNoteId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.CreditNoteId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Combo-control form keyed on CreditNoteId; a caller that needs more than one condition has to
    ''' build its own FilterArguments and call FetchListForComboControl directly.
    ''' </summary>
    Public Function FetchListForComboControlByCreditNoteId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.CreditNoteId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Truck Load
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByTruckLoadId(value As Integer) As IQueryable(Of TransPallet)
        ' Only one condition is ever set on the new FilterArguments, so TruckLoadId cannot be
        ' combined with another key through these helpers.
        Dim filterArguments As New FilterArguments
        filterArguments.TruckLoadId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByTruckLoadId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.TruckLoadId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    ''' <summary>
    ''' Returns a List rather than an IQueryable, so the result is a finished collection and cannot
    ''' be refined further on the query side.
    ''' </summary>
    Public Function ListAsTransPalletsByTruckLoadId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.TruckLoadId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    Public Function FetchListForComboControlByTruckLoadId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.TruckLoadId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Customer
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByCustomerId(value As Integer) As IQueryable(Of TransPallet)
        ' CustomerId is filtered by equality only; the "=" argument is fixed in the code, so a
        ' range or inequality lookup on customers needs a hand-built FilterArguments.
        Dim filterArguments As New FilterArguments
        filterArguments.CustomerId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByCustomerId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.CustomerId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByCustomerId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.CustomerId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Example: FetchListForComboControlByCustomerId(7) restricts the combo list to rows where
    ''' CustomerId equals 7.
    ''' </summary>
    Public Function FetchListForComboControlByCustomerId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.CustomerId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Order
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByOrderId(value As Integer) As IQueryable(Of TransPallet)
        ' OrderId lookup: the pattern and the IQueryable return type are the same as the other
        ' TransPallets… lookups; only the filtered column changes.
        Dim filterArguments As New FilterArguments
        filterArguments.OrderId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByOrderId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.OrderId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByOrderId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.OrderId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' The DataTable form here goes through FetchListForComboControl, not ListAsDataTable, so its
    ''' shape can differ from ListAsDataTableByOrderId even for the same OrderId.
    ''' </summary>
    Public Function FetchListForComboControlByOrderId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.OrderId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Market
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByMarketId(value As Integer) As IQueryable(Of TransPallet)
        ' MarketId lookup; no check confirms that the market exists, so an unknown id just becomes
        ' an equality operand like any other.
        Dim filterArguments As New FilterArguments
        filterArguments.MarketId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByMarketId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.MarketId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    ''' <summary>
    ''' Typed list of pallet transactions for one MarketId, built by ListAsTransPallets from the
    ''' single MarketId condition.
    ''' </summary>
    Public Function ListAsTransPalletsByMarketId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.MarketId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    Public Function FetchListForComboControlByMarketId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.MarketId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Temperature Type
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByTemperatureTypeId(value As Integer) As IQueryable(Of TransPallet)
        ' Filters on the TemperatureTypeId column by exact match.
        Dim filterArguments As New FilterArguments
        filterArguments.TemperatureTypeId("=") = value
        Return TransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Example: ListAsDataTableByTemperatureTypeId(3) passes a filter holding TemperatureTypeId = 3
    ''' to ListAsDataTable and returns its DataTable.
    ''' </summary>
    Public Function ListAsDataTableByTemperatureTypeId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.TemperatureTypeId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByTemperatureTypeId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.TemperatureTypeId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    Public Function FetchListForComboControlByTemperatureTypeId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.TemperatureTypeId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Pallet Indicator
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByPalletIndicatorId(value As Integer) As IQueryable(Of TransPallet)
        ' PalletIndicatorId lookup, built like the others with a single "=" condition.
        Dim filterArguments As New FilterArguments
        filterArguments.PalletIndicatorId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByPalletIndicatorId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.PalletIndicatorId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByPalletIndicatorId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.PalletIndicatorId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Combo list narrowed to one PalletIndicatorId value.
    ''' </summary>
    Public Function FetchListForComboControlByPalletIndicatorId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.PalletIndicatorId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Pallet Treatment
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByPalletTreatmentId(value As Integer) As IQueryable(Of TransPallet)
        ' PalletTreatmentId lookup; the queryable form leaves enumeration to the caller.
        Dim filterArguments As New FilterArguments
        filterArguments.PalletTreatmentId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByPalletTreatmentId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.PalletTreatmentId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    ''' <summary>
    ''' List form for PalletTreatmentId; the caller receives ListAsTransPallets' result directly,
    ''' with no extra processing in this method.
    ''' </summary>
    Public Function ListAsTransPalletsByPalletTreatmentId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.PalletTreatmentId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    Public Function FetchListForComboControlByPalletTreatmentId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.PalletTreatmentId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Harvest Event
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByHarvestEventId(value As Integer) As IQueryable(Of TransPallet)
        ' HarvestEventId lookup, with the equality operator hard-coded like every other filter in
        ' this class.
        Dim filterArguments As New FilterArguments
        filterArguments.HarvestEventId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByHarvestEventId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.HarvestEventId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByHarvestEventId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.HarvestEventId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Example: FetchListForComboControlByHarvestEventId(15) limits the combo data to rows whose
    ''' HarvestEventId equals 15.
    ''' </summary>
    Public Function FetchListForComboControlByHarvestEventId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.HarvestEventId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Storage Type
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByStorageTypeId(value As Integer) As IQueryable(Of TransPallet)
        ' StorageTypeId lookup returning IQueryable(Of TransPallet).
        Dim filterArguments As New FilterArguments
        filterArguments.StorageTypeId("=") = value
        Return TransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' DataTable of the rows matching one StorageTypeId, produced by ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByStorageTypeId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.StorageTypeId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByStorageTypeId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.StorageTypeId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    Public Function FetchListForComboControlByStorageTypeId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.StorageTypeId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Pick Type
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByPickTypeId(value As Integer) As IQueryable(Of TransPallet)
        ' PickTypeId lookup with a single equality condition.
        Dim filterArguments As New FilterArguments
        filterArguments.PickTypeId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByPickTypeId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.PickTypeId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByPickTypeId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.PickTypeId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Combo data for one PickTypeId.
    ''' </summary>
    Public Function FetchListForComboControlByPickTypeId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.PickTypeId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Debit Note
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByDebitNoteId(value As Integer) As IQueryable(Of TransPallet)
        ' DebitNoteId lookup; it mirrors the CreditNoteId group above, with only the column
        ' changed.
        Dim filterArguments As New FilterArguments
        filterArguments.DebitNoteId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByDebitNoteId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.DebitNoteId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    ''' <summary>
    ''' Example: ListAsTransPalletsByDebitNoteId(9) sends DebitNoteId = 9 to ListAsTransPallets and
    ''' returns its List.
    ''' </summary>
    Public Function ListAsTransPalletsByDebitNoteId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.DebitNoteId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    Public Function FetchListForComboControlByDebitNoteId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.DebitNoteId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Cold Room Area
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByLocationRoomAreaId(value As Integer) As IQueryable(Of TransPallet)
        ' Filters on LocationRoomAreaId. LocationRoomId itself has only a count method in this
        ' class, further down.
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRoomAreaId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByLocationRoomAreaId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRoomAreaId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByLocationRoomAreaId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRoomAreaId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Combo data restricted to one LocationRoomAreaId.
    ''' </summary>
    Public Function FetchListForComboControlByLocationRoomAreaId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRoomAreaId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Cold Room Bay Height Column
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByLocationColumnId(value As Integer) As IQueryable(Of TransPallet)
        ' Filters on the LocationColumnId key column. It is a separate column from the
        ' LocationColumn value that also appears in the SELECT statement below.
        Dim filterArguments As New FilterArguments
        filterArguments.LocationColumnId("=") = value
        Return TransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' DataTable form for one LocationColumnId.
    ''' </summary>
    Public Function ListAsDataTableByLocationColumnId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.LocationColumnId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByLocationColumnId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.LocationColumnId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    Public Function FetchListForComboControlByLocationColumnId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.LocationColumnId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Cold Room Bay Height
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByLocationHeightId(value As Integer) As IQueryable(Of TransPallet)
        ' LocationHeightId lookup with a single "=" condition.
        Dim filterArguments As New FilterArguments
        filterArguments.LocationHeightId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByLocationHeightId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.LocationHeightId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsTransPalletsByLocationHeightId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.LocationHeightId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    ''' <summary>
    ''' Combo data for one LocationHeightId.
    ''' </summary>
    Public Function FetchListForComboControlByLocationHeightId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.LocationHeightId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Get Transaction Pallet records for the specified Product Issue
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPalletsByProductIssueId(value As Integer) As IQueryable(Of TransPallet)
        ' ProductIssueId lookup; it is the last key in this class that gets all four list forms.
        Dim filterArguments As New FilterArguments
        filterArguments.ProductIssueId("=") = value
        Return TransPallets(filterArguments)
    End Function

    Public Function ListAsDataTableByProductIssueId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.ProductIssueId("=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    ''' <summary>
    ''' List form for one ProductIssueId.
    ''' </summary>
    Public Function ListAsTransPalletsByProductIssueId(value As Integer) As List(Of TransPallet)
        Dim filterArguments As New FilterArguments
        filterArguments.ProductIssueId("=") = value
        Return ListAsTransPallets(filterArguments)
    End Function

    Public Function FetchListForComboControlByProductIssueId(value As Integer) As DataTable
        Dim filterArguments As New FilterArguments
        filterArguments.ProductIssueId("=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' The keys from TransHeaderId through LocationRoomId are exposed here only as counts. The
    ''' single condition goes to RecordCount, and its Integer result is returned unchanged.
    ''' </summary>
    Public Function RecordCountByTransHeaderId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.TransHeaderId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Counts rows that share one PalletId; 0 is passed as an ordinary operand, not treated as "no
    ''' filter".
    ''' </summary>
    Public Function RecordCountByPalletId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.PalletId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Count of rows for one PalletStatusId, built with the same single-condition filter as the
    ''' other counts.
    ''' </summary>
    Public Function RecordCountByPalletStatusId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.PalletStatusId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByPalletTypeId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.PalletTypeId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Count of rows carrying one DespatchId.
    ''' </summary>
    Public Function RecordCountByDespatchId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.DespatchId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Count of rows for one InwardsReceiptId.
    ''' </summary>
    Public Function RecordCountByInwardsReceiptId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.InwardsReceiptId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByFacilityId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.FacilityId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Count of rows whose TippedPackrunId equals the given value.
    ''' </summary>
    Public Function RecordCountByTippedPackrunId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.TippedPackrunId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' LocationRoomId has no list methods in this class, so a count is the only LocationRoomId
    ''' lookup offered here.
    ''' </summary>
    Public Function RecordCountByLocationRoomId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRoomId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Builds the same filter as ListAsTransPalletsByLocationRowId, so the two methods differ only
    ''' in the shared method that consumes it: RecordCount here, ListAsTransPallets there.
    ''' </summary>
    Public Function RecordCountByLocationRowId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRowId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Count form of the CreditNoteId lookup, paired with the four list forms above.
    ''' </summary>
    Public Function RecordCountByCreditNoteId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.CreditNoteId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Example: RecordCountByTruckLoadId(12) passes TruckLoadId = 12 to RecordCount and returns its
    ''' Integer.
    ''' </summary>
    Public Function RecordCountByTruckLoadId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.TruckLoadId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByCustomerId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.CustomerId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Count of rows for one OrderId.
    ''' </summary>
    Public Function RecordCountByOrderId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.OrderId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByMarketId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.MarketId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByTemperatureTypeId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.TemperatureTypeId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByPalletIndicatorId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.PalletIndicatorId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Count of rows for one PalletTreatmentId.
    ''' </summary>
    Public Function RecordCountByPalletTreatmentId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.PalletTreatmentId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByHarvestEventId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.HarvestEventId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByStorageTypeId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.StorageTypeId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByPickTypeId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.PickTypeId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Count of rows for one DebitNoteId.
    ''' </summary>
    Public Function RecordCountByDebitNoteId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.DebitNoteId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByLocationRoomAreaId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.LocationRoomAreaId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByLocationColumnId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.LocationColumnId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    Public Function RecordCountByLocationHeightId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.LocationHeightId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region

#Region "Transaction Pallet queries"
    ''' <summary>
    ''' Count form for ProductIssueId; it closes the set of single-key lookups.
    ''' </summary>
    Public Function RecordCountByProductIssueId(value As Integer) As Integer
        Dim filterArguments As New FilterArguments
        filterArguments.ProductIssueId("=") = value
        Return RecordCount(filterArguments)
    End Function
#End Region
#End Region

#Region " Constructors "
    ''' <summary>
    ''' The parameterless constructor passes nothing to the base, so any setup comes from the base
    ''' class and from the NewCommon override below.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the caller's ISystemArguments to the base constructor, with no transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)

    End Sub

    ''' <summary>
    ''' Passes a caller-owned DbTransaction to the base class. The object receives the transaction
    ''' from outside rather than creating one.
    ''' </summary>
    Public Sub New(ByVal transaction As Data.Common.DbTransaction)
        MyBase.New(transaction)

    End Sub

    ''' <summary>
    ''' Combines both arguments and forwards them together to the matching base constructor.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Calls the base NewCommon first, so the two settings below are applied after base
    ''' initialisation and are not undone by it.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Stores the class name as readable text, taken from ClassNameToText, in ClassNameAsWords.
        ClassNameAsWords = ClassNameToText
        ' Set to False for this class; the column list in GetOpenRecordSelect has no deleted-date
        ' column.
        UsesDeletedDate = False
    End Sub
#End Region

#Region "Overrides and usercode"

    ''' <summary>
    ''' Returns the base SELECT for TransPallet rows. It has no WHERE or ORDER BY, so this string
    ''' fixes neither row selection nor row order.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Columns are listed by name, so a column added to the table is not read through this
        ' statement until it is added here as well.
        Return "SELECT  TransPalletID, TransHeaderID, PalletID, PalletNumber, PalletStatusID, PalletTypeID, CreatedDateTime, ConcurTimeStamp, DespatchID, SortOrder, InwardsReceiptId, FacilityId, TippedPackrunId, FullPalletNumber, AllowMixedMaterial, MixedMaterial, LocationRoomId, LocationRowId, LocationColumn, CreditNoteId, TruckLoadId, LoadedDate, TruckLoadPosition, CustomerId, OrderId, PartialReturn, MarketId, SkipReceiptValidation, Weight, TemperatureTypeId, PalletTemperatureValue, PalletIndicatorId, PalletTreatmentId, HarvestEventId, StorageTypeId, PickTypeId, DespatchDate, SourcePalletId, AlternatePalletNumber, DebitNoteId, LocationRoomAreaId, LocationColumnId, LocationHeightId, ProductIssueId, ExternalPalletNumber FROM [dbo].[TransPallet]"
    End Function

    ''' <summary>
    ''' Exposes the current record as a Dictionary(Of Object, Object) built from, and loaded into,
    ''' the DataRow held in mDataRow.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Each read builds the dictionary from mDataRow through DataRowToRecordData,
            ' reflecting the row's values at the time of the call.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal value As Dictionary(Of Object, Object))
            'We must have a DataRow to load the data into.  So it must 
            'either be held in a variable at this level or already
            'available from the base class
            If mDataRow Is Nothing Then 'Should not really need to do this, but...
                NewData()
            End If

            ' Copies the incoming values into the row. This must come before the next two lines so
            ' that OldId and mbIsNew reflect the newly loaded data, not the previous record.
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' Records the id that is current once the values are loaded, in OldId.
            OldId = ID
            ' A TransPalletID of 0 marks the record as new. Example: loading a dictionary whose
            ' TransPalletID is 0 sets mbIsNew to True, while 57 sets it to False.
            mbIsNew = CInt(mDataRow("TransPalletID")) = 0
        End Set
    End Property

#End Region

End Class
