' Handles the data-access side of the OrderLine business object. It deletes order lines by a
' foreign-key value, restores soft-deleted lines together with their dependent rows, and reads
' order lines as typed objects, queryables, DataTables or combo lists. Most read paths build a
' FilterArguments, turn it into a SQL command against the OrderLine table with CreateCommand, and
' run that command inside the object's current transaction. For typed results, one OrderLine is
' rebuilt per row through OpenRecordByDataRow. Reactivation must clear and save the parent's
' DeletedDate before the child tables are walked, because the children are found by comparing
' against that original deletion time. For the two REST API client types, listing, data-set and
' generic operations are forwarded to mSysArgs.DalvaVanProvider instead of querying here.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class OrderLine
	Inherits BaseBusinessClass
	Implements DorleZa.Interfaces.IAllocationOrderLine

#Region " Base Class Property Declarations (Do not Include in a Custom Class) "

#Region " DeleteRecordsByXXX Methods "

  ''' <summary>
  ''' Builds a fresh FilterArguments for every delete so that no conditions leak between calls. When
  ''' EnforceDelete is set, ClearFilterParameters runs on it before the caller adds its single
  ''' equality condition.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim args As New FilterArguments
    If EnforceDelete Then
      args.ClearFilterParameters()
    End If
    Return args
  End Function

	''' <summary>
	''' Each DeleteRecordsBy method below has the same shape. It gets a new filter, sets one
	''' equality condition on one column, and returns DeleteRecordsByFilterArguments' result
	''' unchanged. bBroadCastEvents and bIgnoreWarnings are only passed through. For example,
	''' DeleteRecordsByOrderId(15, True, False) hands on a filter of OrderId = 15 with events
	''' broadcast and warnings honoured.
	''' </summary>
	Public Function DeleteRecordsByOrderId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim args As FilterArguments = GetDeleteFilterArguments
		args.OrderId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByProductId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim args As FilterArguments = GetDeleteFilterArguments
		args.ProductId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByOrderUnitTypeId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim args As FilterArguments = GetDeleteFilterArguments
		args.OrderUnitTypeId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByDespatchId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim args As FilterArguments = GetDeleteFilterArguments
		args.DespatchId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsBySupplierId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim args As FilterArguments = GetDeleteFilterArguments
		args.SupplierId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsBySubCustomerId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim args As FilterArguments = GetDeleteFilterArguments
		args.SubCustomerId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByOrderedProductOrderLineId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim args As FilterArguments = GetDeleteFilterArguments
		args.OrderedProductOrderLineId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByFacilityId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim args As FilterArguments = GetDeleteFilterArguments
		args.FacilityId("=") = value
		Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

	End Function

#End Region

#Region "    ReActivateRecord Methods"

  ''' <summary>
  ''' Restores one soft-deleted order line and then its dependants. Either step throws
  ''' InvalidOperationException with the result's ErrorMessage when opening or saving fails, so a
  ''' caller sees an exception rather than a failed IMethodResult.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    If "DeletedDate".Length = 0 Then
      Exit Sub
    End If

    'In OrderLine record
    Dim versionToActivate As New OrderLine(mSysArgs, mDbTransaction)
    ' A separate instance is opened on the same mSysArgs and mDbTransaction. The restore therefore
    ' joins the caller's transaction, and this object's own field values are not reloaded.
    Dim results = versionToActivate.OpenRecord(value)

    ' Stops before any change is saved if the record cannot be opened, for example when value
    ' matches no row.
    If results.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New InvalidOperationException(results.ErrorMessage)
    End If

    'Need to empty the Deleted Date of the ONE newly reactivated record
    'during the save routine as the Deleted Date is not editable but
    'cascades down to all linked child tables
    Dim oldDeletedDate As Date = versionToActivate.DeletedDate.AddMinutes(-1)
    versionToActivate.DeletedDate = Constants.EmptyDateValue
    ' The parent must be saved first. If the save fails, the exception is thrown and no child
    ' record is touched.
    results = versionToActivate.SaveRecord
    If results.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New InvalidOperationException(results.ErrorMessage)
    End If

    'Now ReActivate ALL the deleted Child records of this parent
    ReActivateChildRecords(value, oldDeletedDate)

  End Sub

  ''' <summary>
  ''' Walks the eight dependent tables in a fixed order. Each one is listed by this line's key and
  ''' the original deletion cutoff, and every match is restored through its own ReActivateRecord.
  ''' value must convert to Integer via CType, otherwise the first lookup throws.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    'Set ReActivateChildRecords for all cascading Foreign Keys that can be Inserted, Updated OR Deleted
    Dim CreditNoteLine As New CreditNoteLine(mSysArgs, mDbTransaction)
    ' The lookup is keyed by this order line's ID and the cutoff date. Its rows are loaded before
    ' any of them is reactivated.
    Dim CreditNoteLines = CreditNoteLine.ListAsCreditNoteLinesByOrderLineId(CType(value, Integer), originalDeletedDate)

    For Each creditNoteLineVersionToReactivate As CreditNoteLine In CreditNoteLines
      ' Children are restored one at a time by ID. An exception from any child ends the whole
      ' walk, so later child types in this method are not visited.
      creditNoteLineVersionToReactivate.ReActivateRecord(creditNoteLineVersionToReactivate.ID)
    Next

    'Set ReActivateChildRecords for all cascading Foreign Keys that can be Inserted, Updated OR Deleted
    Dim DespatchAllocatePack As New DespatchAllocatePack(mSysArgs, mDbTransaction)
    ' DespatchAllocatePack and DespatchPack expose differently spelled lookups,
    ' DespatchedOrderLineId and DispatchedOrderLineId. Each call must use the name its own class
    ' provides.
    Dim DespatchAllocatePacks = DespatchAllocatePack.ListAsDespatchAllocatePacksByDespatchedOrderLineId(CType(value, Integer), originalDeletedDate)

    For Each despatchAllocatePackVersionToReactivate As DespatchAllocatePack In DespatchAllocatePacks
      despatchAllocatePackVersionToReactivate.ReActivateRecord(despatchAllocatePackVersionToReactivate.ID)
    Next

    'Set ReActivateChildRecords for all cascading Foreign Keys that can be Inserted, Updated OR Deleted
    Dim DespatchPack As New DespatchPack(mSysArgs, mDbTransaction)
    Dim DespatchPacks = DespatchPack.ListAsDespatchPacksByDispatchedOrderLineId(CType(value, Integer), originalDeletedDate)

    For Each despatchPackVersionToReactivate As DespatchPack In DespatchPacks
      despatchPackVersionToReactivate.ReActivateRecord(despatchPackVersionToReactivate.ID)
    Next

    'Set ReActivateChildRecords for all cascading Foreign Keys that can be Inserted, Updated OR Deleted
    Dim GrowerReturn As New GrowerReturn(mSysArgs, mDbTransaction)
    Dim GrowerReturns = GrowerReturn.ListAsGrowerReturnsByOrderLineId(CType(value, Integer), originalDeletedDate)

    For Each growerReturnVersionToReactivate As GrowerReturn In GrowerReturns
      growerReturnVersionToReactivate.ReActivateRecord(growerReturnVersionToReactivate.ID)
    Next

    'Set ReActivateChildRecords for all cascading Foreign Keys that can be Inserted, Updated OR Deleted
    Dim PackJob As New PackJob(mSysArgs, mDbTransaction)
    Dim PackJobs = PackJob.ListAsPackJobsByOrderLineId(CType(value, Integer), originalDeletedDate)

    For Each packJobVersionToReactivate As PackJob In PackJobs
      packJobVersionToReactivate.ReActivateRecord(packJobVersionToReactivate.ID)
    Next

    'Set ReActivateChildRecords for all cascading Foreign Keys that can be Inserted, Updated OR Deleted
    Dim ProductionPlanToOrderLine As New ProductionPlanToOrderLine(mSysArgs, mDbTransaction)
    ' The same restore loop repeats for the remaining child types. A new cascading child table
    ' needs its own list-and-reactivate block added here.
    Dim ProductionPlanToOrderLines = ProductionPlanToOrderLine.ListAsProductionPlanToOrderLinesByOrderLineId(CType(value, Integer), originalDeletedDate)

    For Each productionPlanToOrderLineVersionToReactivate As ProductionPlanToOrderLine In ProductionPlanToOrderLines
      productionPlanToOrderLineVersionToReactivate.ReActivateRecord(productionPlanToOrderLineVersionToReactivate.ID)
    Next

    'Set ReActivateChildRecords for all cascading Foreign Keys that can be Inserted, Updated OR Deleted
    Dim SalesInvoiceFileLine As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
    Dim SalesInvoiceFileLines = SalesInvoiceFileLine.ListAsSalesInvoiceFileLinesByOrderLineId(CType(value, Integer), originalDeletedDate)

    For Each salesInvoiceFileLineVersionToReactivate As SalesInvoiceFileLine In SalesInvoiceFileLines
      salesInvoiceFileLineVersionToReactivate.ReActivateRecord(salesInvoiceFileLineVersionToReactivate.ID)
    Next

    'Set ReActivateChildRecords for all cascading Foreign Keys that can be Inserted, Updated OR Deleted
    Dim SalesInvoiceLine As New SalesInvoiceLine(mSysArgs, mDbTransaction)
    Dim SalesInvoiceLines = SalesInvoiceLine.ListAsSalesInvoiceLinesByOrderLineId(CType(value, Integer), originalDeletedDate)

    For Each salesInvoiceLineVersionToReactivate As SalesInvoiceLine In SalesInvoiceLines
      salesInvoiceLineVersionToReactivate.ReActivateRecord(salesInvoiceLineVersionToReactivate.ID)
    Next

  End Sub

#End Region

#Region "    Query Methods"

  ''' <summary>
  ''' Loads matching order lines as fully built objects. The filter is applied inside CreateCommand
  ''' and the result is a plain list, which is empty when no row matches. The column list is
  ''' repeated word for word in OrderLines and ListAsOrderLines, so a column change must be made in
  ''' all three places.
  ''' </summary>
  Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of OrderLine)
    Dim resultsList As New List(Of OrderLine)
    Dim strSQL As String = "SELECT  OrderLineID, LineNumber, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GSTApplicable, IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, IsOrderedProduct, Comments, FacilityId, ExternalLineId, POLineQuantity FROM [dbo].[OrderLine]"
    Dim strWhere As String = String.Empty
    Dim dt As DataTable
    Dim obj As OrderLine
    ' strWhere is passed empty, so conditions reach the SQL only through filterArgs inside
    ' CreateCommand.
    Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere)

      dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

    End Using

    ' The command is already disposed when this loop runs. That works because the DataTable holds
    ' its rows in memory.
    For Each row As DataRow In dt.Rows

      ' Every row gets its own OrderLine sharing this object's system arguments and transaction,
      ' filled from the row rather than by a second query.
      obj = New OrderLine(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      resultsList.Add(obj)

    Next

    Return resultsList
  End Function

  ''' <summary>
  ''' Starts from an empty FilterArguments, so no conditions are added by this overload.
  ''' </summary>
  Public Function OrderLines() As IQueryable(Of OrderLine)
    Return OrderLines(New FilterArguments)
  End Function

  ''' <summary>
  ''' Used by the ...ById helpers to return filtered lines as an IQueryable.
  ''' </summary>
  Private Function OrderLines(filterArgs As IFilterArguments) As IQueryable(Of OrderLine)
    Dim resultsList As New List(Of OrderLine)
    Dim strSQL As String = "SELECT  OrderLineID, LineNumber, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GSTApplicable, IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, IsOrderedProduct, Comments, FacilityId, ExternalLineId, POLineQuantity FROM [dbo].[OrderLine]"
    Dim strWhere As String = String.Empty
    Dim dt As DataTable
    Dim obj As OrderLine
    Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In dt.Rows
      obj = New OrderLine(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      resultsList.Add(obj)
    Next
    ' The rows are fully read before AsQueryable wraps the array. Further LINQ operators run in
    ' memory over these objects and are not translated into SQL.
    Return resultsList.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Returns raw rows rather than objects, using the class's LIST_SQL and LIST_SQL_ORDER_BY text on
  ''' the local path.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestApiClient, ISystemArguments.ClientTypeIndex.RadRestApiServer

        ' REST API clients and servers both take this branch, so no SQL from this method runs in
        ' those client modes.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else
        Dim strSelect As String
        Dim strOrderby As String
        Dim strFrom As String

        Dim strOptionalStringArgument As String = filterArgs.OptionalStringArgument
        ' Only an empty OptionalStringArgument is handled. A Nothing value also reaches the ""
        ' case, because VB string equality treats Nothing as empty. Any other text throws
        ' NotImplementedException.
        Select Case strOptionalStringArgument
          Case ""
            strSelect = LIST_SQL
            strOrderby = LIST_SQL_ORDER_BY
            strFrom = ""
          Case Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Unlike the object-returning readers, this method builds the WHERE text from filterArgs
        ' up front and passes it along with the order-by and from parts.
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere, strOrderby, strFrom)
          Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Select

  End Function

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' Produces a two-column list for combo controls: the line's ID as [ID] and LineNumber as [Line
  ''' Number], sorted by LineNumber ascending. It accepts the same OptionalStringArgument values as
  ''' ListAsDataTable.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

    Dim strFROM As String
    Dim strOrderBy As String
    Dim strIdColumnName As String

    Dim strOptionalStringArgument As String = filterArgs.OptionalStringArgument
    Select Case strOptionalStringArgument
      Case ""

        strIdColumnName = ""
        strOrderBy = ""
        strFROM = "SELECT  [dbo].[OrderLine].OrderLineID As [ID], [dbo].[OrderLine].LineNumber AS [Line Number] FROM [dbo].[OrderLine]"
        strOrderBy = " ORDER BY [dbo].[OrderLine].LineNumber ASC"

      Case Else

        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

    End Select

    Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
    ' The empty id-column name and the built SQL parts are handed to the five-argument overload,
    ' which produces the table.
    Return FetchListForComboControl(filterArgs, strFROM, strWhere, strOrderBy, strIdColumnName)

  End Function

  ''' <summary>
  ''' Delegates to the two-argument overload with an empty connection string, so only the filter
  ''' varies between callers.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim newOnlyConnectionString As String = String.Empty
    Return FetchList(filterArgs, newOnlyConnectionString)
  End Function

  ''' <summary>
  ''' Named data sets exist only through the REST provider. Locally, every fetchName is rejected.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestApiClient, ISystemArguments.ClientTypeIndex.RadRestApiServer

        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else

        Select Case fetchName
          Case Else

            ' For example, fetchName "Totals" on this class throws with the message "FetchName =
            ' Totals is not supported for OrderLine".
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select

    End Select

  End Function

  ''' <summary>
  ''' Locally, no method name is recognised. Failure is reported by returning False with errmsg set,
  ''' not by throwing, so callers must check the return value.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestApiClient, ISystemArguments.ClientTypeIndex.RadRestApiServer

        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else

        Select Case methodName
          Case Else

            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False

        End Select

    End Select

  End Function

  ''' <summary>
  ''' DataSet form of the generic operation, with the same forwarding and the same
  ''' False-plus-message result for every local fetchName.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestApiClient, ISystemArguments.ClientTypeIndex.RadRestApiServer

        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else

        Select Case fetchName
          Case Else

            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False

        End Select

    End Select

  End Function

#Region "Optimised Code to return Database Records as a List of Objects"

  ''' <summary>
  ''' Passes Nothing rather than an empty FilterArguments, so CreateCommand receives no filter
  ''' object for this unfiltered read.
  ''' </summary>
  Public Function ListAsOrderLines() As List(Of OrderLine)
    Return ListAsOrderLines(Nothing)
  End Function

  ''' <summary>
  ''' Same row-to-object loading as ListByFilterArguments. It is private, so external callers reach
  ''' it only through ListAsOrderLines() or the ListAsOrderLinesBy... helpers.
  ''' </summary>
  Private Function ListAsOrderLines(filterArgs As IFilterArguments) As List(Of OrderLine)
    Dim resultsList As New List(Of OrderLine)
    Dim strSQL As String = "SELECT  OrderLineID, LineNumber, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GSTApplicable, IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, IsOrderedProduct, Comments, FacilityId, ExternalLineId, POLineQuantity FROM [dbo].[OrderLine]"
    Dim strWhere As String = String.Empty
    Dim dt As DataTable
    Dim obj As OrderLine
    Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In dt.Rows
      obj = New OrderLine(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      resultsList.Add(obj)
    Next
    Return resultsList
  End Function

  ''' <summary>
  ''' Builds objects from the table FetchListWithProperties returns for the requested property
  ''' names. Each row still goes through OpenRecordByDataRow.
  ''' </summary>
  Public Function ListAsOrderLinesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of OrderLine)

    Dim resultsList As New List(Of OrderLine)
    ' The fetch result is typed as Object and cast with CType. The cast throws
    ' InvalidCastException if anything other than a DataTable comes back.
    Dim dt = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)
    Dim obj As OrderLine
    For Each row As DataRow In dt.Rows

      obj = New OrderLine(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      resultsList.Add(obj)

    Next

    Return resultsList
  End Function

#End Region

#End Region

#End Region

#Region "    IForeignKeyable Properties "

  ''' <summary>
  ''' Each ...ById helper pairs an equality condition on one key with a lower bound on DeletedDate,
  ''' then calls OrderLines, ListAsDataTable, ListAsOrderLines or FetchListForComboControl. For
  ''' example, OrderLinesByOrderId(7, d) asks for lines with OrderId = 7 and DeletedDate &gt;= d,
  ''' and returns them as an in-memory IQueryable.
  ''' </summary>
  Public Function OrderLinesByOrderId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of OrderLine)

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderId("=") = value
    Return OrderLines(filterArgs)

  End Function

  ''' <summary>
  ''' Same OrderId and DeletedDate filter as above, returned as raw rows through ListAsDataTable. On
  ''' REST client types, it is therefore answered by the provider.
  ''' </summary>
  Public Function ListAsDataTableByOrderId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderId("=") = value
    Return ListAsDataTable(filterArgs)

  End Function

  ''' <summary>
  ''' Same filter again, but only the ID and Line Number columns come back for a combo control.
  ''' </summary>
  Public Function FetchListForComboControlByOrderId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

	''' <summary>
	''' Filtering on ProductId instead. The DeletedDate lower bound is set first, then the key
	''' condition, and both apply together.
	''' </summary>
	Public Function OrderLinesByProductId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return OrderLines(filterArgs)

	End Function

	Public Function ListAsDataTableByProductId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	''' <summary>
	''' List form of the ProductId lookup. A caller needing a List(Of OrderLine) avoids the array
	''' copy that the IQueryable form makes.
	''' </summary>
	Public Function ListAsOrderLinesByProductId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return ListAsOrderLines(filterArgs)

	End Function

  Public Function FetchListForComboControlByProductId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

  Public Function OrderLinesByOrderUnitTypeId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of OrderLine)

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderUnitTypeId("=") = value
    Return OrderLines(filterArgs)

  End Function

  Public Function ListAsDataTableByOrderUnitTypeId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderUnitTypeId("=") = value
    Return ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsOrderLinesByOrderUnitTypeId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of OrderLine)

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderUnitTypeId("=") = value
    Return ListAsOrderLines(filterArgs)

  End Function

  Public Function FetchListForComboControlByOrderUnitTypeId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderUnitTypeId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' The ByDeletedDate group applies only the lower bound, with no key condition. It returns every
  ''' order line whose DeletedDate is on or after value.
  ''' </summary>
  Public Function OrderLinesByDeletedDate(ByVal value As Date) As IQueryable(Of OrderLine)

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = value
    Return OrderLines(filterArgs)

  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsOrderLinesByDeletedDate(ByVal value As Date) As List(Of OrderLine)

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = value
    Return ListAsOrderLines(filterArgs)

  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

	''' <summary>
	''' DespatchId lookups follow the same four-form pattern as the keys above.
	''' </summary>
	Public Function OrderLinesByDespatchId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DespatchId("=") = value
		Return OrderLines(filterArgs)

	End Function

	Public Function ListAsDataTableByDespatchId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DespatchId("=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsOrderLinesByDespatchId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DespatchId("=") = value
		Return ListAsOrderLines(filterArgs)

	End Function

  Public Function FetchListForComboControlByDespatchId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.DespatchId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

	Public Function OrderLinesBySupplierId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value
		Return OrderLines(filterArgs)

	End Function

	Public Function ListAsDataTableBySupplierId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsOrderLinesBySupplierId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value
		Return ListAsOrderLines(filterArgs)

	End Function

  Public Function FetchListForComboControlBySupplierId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.SupplierId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

	''' <summary>
	''' SubCustomerId lookups use the same DeletedDate lower bound as the other keys.
	''' </summary>
	Public Function OrderLinesBySubCustomerId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SubCustomerId("=") = value
		Return OrderLines(filterArgs)

	End Function

	Public Function ListAsDataTableBySubCustomerId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SubCustomerId("=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsOrderLinesBySubCustomerId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SubCustomerId("=") = value
		Return ListAsOrderLines(filterArgs)

	End Function

  Public Function FetchListForComboControlBySubCustomerId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New [FilterArguments]

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.SubCustomerId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

	''' <summary>
	''' Matches on the OrderedProductOrderLineId column of this same table. The DeletedDate bound
	''' and the choice of reader work exactly as for the other keys.
	''' </summary>
	Public Function OrderLinesByOrderedProductOrderLineId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.OrderedProductOrderLineId("=") = value
		Return OrderLines(filterArgs)

	End Function

	Public Function ListAsDataTableByOrderedProductOrderLineId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.OrderedProductOrderLineId("=") = value
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsOrderLinesByOrderedProductOrderLineId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of OrderLine)

		Dim filterArgs As New [FilterArguments]

		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.OrderedProductOrderLineId("=") = value
		Return ListAsOrderLines(filterArgs)

	End Function

#End Region

End Class
