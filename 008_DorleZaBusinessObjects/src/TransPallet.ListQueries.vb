' Loads TransPallet records from the database, either as TransPallet objects or as DataTables
' built by the base class, and passes generic dataset operations to a provider. TransPallets and
' ListAsTransPallets select every TransPallet column under the caller's filter arguments. They
' then build one object per returned row, giving each the same system arguments and open
' transaction as this instance. FetchList and FetchListForComboControl supply join SQL and a where
' clause to base-class overloads, which turn them into DataTables. The many By-key helpers each
' build a FilterArguments holding one equality condition on a single foreign-key column, then call
' one of those paths. FetchDataSet and both PerformGenericOperation overloads work only for the
' SqlServer and Obsolete_LocalDb client types.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Linq
Imports System.Data.Common

Partial Public Class TransPallet
	Inherits BaseBusinessClass
	Implements DorleZa.Interfaces.IBulkTransactionClass

	''' <summary>
	''' Selects the raw TransPallet columns with no joins, so the filter arguments can only refer to
	''' columns of this table. CreateCommand combines the SQL, the filter and an empty sort string
	''' into one command. Every row becomes a TransPallet through OpenRecordByDataRow.
	''' </summary>
	Private Function TransPallets(ByVal filterArgs As IFilterArguments) As IQueryable(Of TransPallet)

		Dim lst As New List(Of TransPallet)
		Dim sql, SortOrder As String
		Dim datTable As DataTable
		Dim obj As TransPallet

		' The same column list appears in ListAsTransPallets, so a column added to the table has
		' to be added to both selects.
		sql = "SELECT  TransPalletID, TransHeaderID, PalletID, PalletNumber, PalletStatusID, PalletTypeID, CreatedDateTime, ConcurTimeStamp, DespatchID, SortOrder, InwardsReceiptId, FacilityId, TippedPackrunId, FullPalletNumber, AllowMixedMaterial, MixedMaterial, LocationRoomId, LocationRowId, LocationColumn, CreditNoteId, TruckLoadId, LoadedDate, TruckLoadPosition, CustomerId, OrderId, PartialReturn, MarketId, SkipReceiptValidation, Weight, TemperatureTypeId, PalletTemperatureValue, PalletIndicatorId, PalletTreatmentId, HarvestEventId, StorageTypeId, PickTypeId, DespatchDate, SourcePalletId, AlternatePalletNumber, DebitNoteId, LocationRoomAreaId, LocationColumnId, LocationHeightId, ProductIssueId, ExternalPalletNumber FROM [dbo].[TransPallet]"
		SortOrder = String.Empty
		' The command is disposed as soon as the DataTable is filled, which is safe because the
		' rows are fully loaded into memory before the loop below reads them.
		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, SortOrder)
			datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		For Each myDataRow As DataRow In datTable.Rows
			' Each new object takes this instance's system arguments and transaction, so any later
			' work it does runs inside the caller's transaction rather than opening a separate
			' one.
			obj = New TransPallet(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(myDataRow)
			lst.Add(obj)
		Next

		' The list is copied to an array and wrapped with AsQueryable, so LINQ operators a caller
		' adds afterwards run in memory over the loaded objects and do not go back to the
		' database.
		Return lst.ToArray.AsQueryable

	End Function

	''' <summary>
	''' With no arguments, an empty FilterArguments is passed, so no conditions are added to the
	''' query.
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' The parameterless form passes an empty FilterArguments, so the combo list covers every
	''' TransPallet row.
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	''' <summary>
	''' Produces the two-column ID and display list used by combo controls. filterArgs must not be
	''' Nothing here, because OptionalStringArgument is read straight away. Only an empty option
	''' string is accepted; any other value throws a SystemException before any SQL runs.
	''' </summary>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

		Dim sqlFrom As String
		Dim sqlOrderBy As String
		Dim sqlWhere As String
		Dim sqlGroupBy As String
		Dim optionValue As String = filterArgs.OptionalStringArgument

		If optionValue = "" Then

			sqlGroupBy = ""
			' The join to TransHeader is a left outer join, so a pallet with no matching header is
			' still listed and its display text is null. Rows are ordered by the header's
			' ComputerName.
			sqlFrom = "SELECT  [dbo].[TransPallet].TransPalletID As [ID], [dbo].[TransHeader].ComputerName AS [Trans Header] FROM [dbo].[TransPallet]  LEFT OUTER JOIN [dbo].[TransHeader] ON [dbo].[TransPallet].TransHeaderID = [dbo].[TransHeader].TransHeaderId"
			sqlOrderBy = " ORDER BY dbo.TransHeader.ComputerName ASC"

		Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

		End If

		' Builds the where clause from the filter arguments. For example,
		' FetchListForComboControlByTransHeaderId(7) arrives here with TransHeaderId("=") set to
		' 7, and only rows with that header are listed.
		sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sqlFrom, sqlWhere, sqlOrderBy, sqlGroupBy)

	End Function

	''' <summary>
	''' Checks whether a row is unique within the table on the display field only. DISPLAY_FIELDNAME
	''' is first turned into the real column names by GetMappedFieldNames, then
	''' IsRecordUniqueInDataTable compares on those names.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim fields As String() = {DISPLAY_FIELDNAME}
		fields = GetMappedFieldNames(fields)
		Return IsRecordUniqueInDataTable(datTable, row, fields)
	End Function

	''' <summary>
	''' Calls the two-argument overload with an empty order-by string, so ordering is left to the
	''' base FetchList.
	''' </summary>
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

       ''' <summary>
       ''' Builds the full grid query with lookup descriptions. Each joined table adds its key
       ''' column and a display column with a readable alias. The SQL is then handed to the base
       ''' FetchList together with the filter and the caller's ordering.
       ''' </summary>
       Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

           ' Nothing is replaced with an empty FilterArguments so that reading
           ' OptionalStringArgument below does not fail on a null reference.
           If filterArgs Is Nothing Then
               filterArgs = New FilterArguments
           End If

           Dim sqlFrom As String
           Dim sqlGroupBy As String
           Dim sqlWhere As String
           Dim optionValue As String = filterArgs.OptionalStringArgument

           If optionValue = "" Then

               sqlGroupBy = ""

               ' Pallet, PalletStatus, PalletType, Facility, Packrun and DebitNote are inner
               ' joins, so a TransPallet row appears only when each of those keys matches a row.
               ' The other lookups are left outer joins and yield null descriptions when there is
               ' no match.
               sqlFrom = "SELECT [dbo].[TransPallet].TransPalletID AS [ID], [dbo].[TransHeader].TransHeaderId, [dbo].[TransHeader].ComputerName AS [Trans Header], [dbo].[Pallet].PalletID, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[TransPallet].PalletNumber AS [Pallet Number], [dbo].[PalletStatus].PalletStatusID, [dbo].[PalletStatus].PalletStatusDescription AS [Pallet Status], [dbo].[PalletType].PalletTypeID, [dbo].[PalletType].PalletTypeDescription AS [Pallet Type], [dbo].[TransPallet].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch], [dbo].[TransPallet].SortOrder AS [Sort Order], [dbo].[InwardsReceipt].InwardsReceiptId, [dbo].[InwardsReceipt].SupplierId AS [Inwards Receipt], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[Packrun].PackrunId, [dbo].[Packrun].PackrunCode AS [Tipped Packrun], [dbo].[TransPallet].FullPalletNumber AS [Full Pallet Number], [dbo].[TransPallet].AllowMixedMaterial AS [Allow Mixed Material], [dbo].[TransPallet].MixedMaterial AS [Mixed Material], [dbo].[LocationRoom].LocationRoomId, [dbo].[LocationRoom].LocationRoomDescription AS [Location Room], [dbo].[LocationRow].LocationRowId, [dbo].[LocationRow].LocationRowCode AS [Location Row], [dbo].[TransPallet].LocationColumn AS [Location Column], [dbo].[CreditNote].CreditNoteID, [dbo].[CreditNote].CreditRef AS [Credit Note], [dbo].[DebitNote].DebitNoteID, [dbo].[DebitNote].DebitRef AS [Debit Note], [dbo].[LocationColumn].LocationColumnId, [dbo].[LocationColumn].LocationColumnCode AS [Location Column], [dbo].[LocationHeight].LocationHeightId, [dbo].[LocationHeight].LocationHeightCode AS [Location Height], [dbo].[LocationRoomArea].LocationRoomAreaId, [dbo].[LocationRoomArea].LocationRoomAreaCode AS [Location Room Area] FROM [dbo].[TransPallet]  LEFT OUTER JOIN dbo.[TransHeader] ON [dbo].[TransPallet].[TransHeaderID] = dbo.[TransHeader].[TransHeaderId] INNER JOIN dbo.[Pallet] ON [dbo].[TransPallet].[PalletID] = dbo.[Pallet].[PalletID] INNER JOIN dbo.[PalletStatus] ON [dbo].[TransPallet].[PalletStatusID] = dbo.[PalletStatus].[PalletStatusID] INNER JOIN dbo.[PalletType] ON [dbo].[TransPallet].[PalletTypeID] = dbo.[PalletType].[PalletTypeID] left outer JOIN dbo.[Despatch] ON [dbo].[TransPallet].[DespatchID] = dbo.[Despatch].[DespatchID] left outer JOIN dbo.[InwardsReceipt] ON [dbo].[TransPallet].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId] INNER JOIN dbo.[Facility] ON [dbo].[TransPallet].[FacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[Packrun] ON [dbo].[TransPallet].[TippedPackrunId] = dbo.[Packrun].[PackrunId] LEFT OUTER JOIN dbo.[LocationRoom] ON [dbo].[TransPallet].[LocationRoomId] = dbo.[LocationRoom].[LocationRoomId] LEFT OUTER JOIN dbo.[LocationRow] ON [dbo].[TransPallet].[LocationRowId] = dbo.[LocationRow].[LocationRowId] left outer JOIN dbo.[CreditNote] ON [dbo].[TransPallet].[CreditNoteId] = dbo.[CreditNote].[CreditNoteID] INNER JOIN dbo.DebitNote ON [dbo].[TransPallet].[DebitNoteId] = dbo.DebitNote.[DebitNoteID] LEFT OUTER JOIN dbo.[LocationColumn] ON [dbo].[TransPallet].[LocationColumnId] = dbo.[LocationColumn].[LocationColumnId] LEFT OUTER JOIN dbo.[LocationHeight] ON [dbo].[TransPallet].[LocationHeightId] = dbo.[LocationHeight].[LocationHeightId] LEFT OUTER JOIN dbo.[LocationRoomArea] ON [dbo].[TransPallet].[LocationRoomAreaId] = dbo.[LocationRoomArea].[LocationRoomAreaId]"

           Else
               ' Any non-empty option string is rejected here in the same way as in
               ' FetchListForComboControl.
               Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
           End If

           ' Filter conditions become the where clause. Because the select joins several tables,
           ' the filter names must resolve against the joined query.
           sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

           ' orderBySql is passed through unchanged, and sqlGroupBy is always empty on this path.
           Return FetchList(filterArgs, sqlFrom, sqlWhere, orderBySql, sqlGroupBy)

       End Function

       ''' <summary>
       ''' Only the SqlServer and Obsolete_LocalDb client types delegate to the provider held on the
       ''' system arguments. Any other client type throws, and the message names the fetch and the
       ''' concrete type.
       ''' </summary>
       Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.Obsolete_LocalDb
                   Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
               Case Else
                   Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
           End Select
       End Function

       ''' <summary>
       ''' Unlike FetchDataSet, an unsupported client type does not throw here. errmsg is filled and
       ''' False is returned, so callers must check the result.
       ''' </summary>
       Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.Obsolete_LocalDb
                   Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
               Case Else
                   errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                   Return False
           End Select
       End Function

       ''' <summary>
       ''' This overload takes the data as a DataSet, and it reports an unsupported client type
       ''' through errMsg and a False result just like the string overload.
       ''' </summary>
       Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.Obsolete_LocalDb
                   Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
               Case Else
                   errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                   Return False
           End Select
       End Function

       ''' <summary>
       ''' Passes Nothing as the filter arguments, which reaches CreateCommand unchanged.
       ''' </summary>
       Public Function ListAsTransPallets() As List(Of TransPallet)
           Return ListAsTransPallets(Nothing)
       End Function
	''' <summary>
	''' Follows the same steps as TransPallets but returns the List itself. Callers can therefore
	''' add or remove items, and nothing is wrapped as IQueryable.
	''' </summary>
	Private Function ListAsTransPallets(ByVal filterArgs As IFilterArguments) As List(Of TransPallet)

		Dim lst As New List(Of TransPallet)
		Dim sql, SortOrder As String
		Dim datTable As DataTable
		Dim obj As TransPallet

		sql = "SELECT  TransPalletID, TransHeaderID, PalletID, PalletNumber, PalletStatusID, PalletTypeID, CreatedDateTime, ConcurTimeStamp, DespatchID, SortOrder, InwardsReceiptId, FacilityId, TippedPackrunId, FullPalletNumber, AllowMixedMaterial, MixedMaterial, LocationRoomId, LocationRowId, LocationColumn, CreditNoteId, TruckLoadId, LoadedDate, TruckLoadPosition, CustomerId, OrderId, PartialReturn, MarketId, SkipReceiptValidation, Weight, TemperatureTypeId, PalletTemperatureValue, PalletIndicatorId, PalletTreatmentId, HarvestEventId, StorageTypeId, PickTypeId, DespatchDate, SourcePalletId, AlternatePalletNumber, DebitNoteId, LocationRoomAreaId, LocationColumnId, LocationHeightId, ProductIssueId, ExternalPalletNumber FROM [dbo].[TransPallet]"
		SortOrder = String.Empty
		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, SortOrder)
			datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		For Each myDataRow As DataRow In datTable.Rows
			obj = New TransPallet(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(myDataRow)
			lst.Add(obj)
		Next

		Return lst

	End Function

	''' <summary>
	''' The base FetchListWithProperties result is cast to DataTable, and CType throws
	''' InvalidCastException if it is anything else. Each row is hydrated through
	''' OpenRecordByDataRow, so the row has to supply what that method reads.
	''' </summary>
	Public Function ListAsTransPalletsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of TransPallet)

		Dim lst As New List(Of TransPallet)
		Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
		Dim obj As TransPallet

		For Each myDataRow As DataRow In datTable.Rows
			obj = New TransPallet(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(myDataRow)
			lst.Add(obj)
		Next

		Return lst

	End Function

	''' <summary>
	''' Each foreign key below has four helpers: IQueryable objects, a DataTable, a List of objects,
	''' and a combo list. For example, TransPalletsByTransHeaderId(42) sets TransHeaderId("=") to 42
	''' and returns only pallets whose TransHeaderID equals 42.
	''' </summary>
	Public Function TransPalletsByTransHeaderId(ByVal value As Integer) As IQueryable(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.TransHeaderId("=") = value
		Return TransPallets(filterArgs)
	End Function

	''' <summary>
	''' Goes through ListAsDataTable with a filter, so the caller gets data rows rather than
	''' TransPallet objects.
	''' </summary>
	Public Function ListAsDataTableByTransHeaderId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.TransHeaderId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsTransPalletsByTransHeaderId(ByVal value As Integer) As List(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.TransHeaderId("=") = value
		Return ListAsTransPallets(filterArgs)
	End Function

	''' <summary>
	''' Reaches the combo query with an empty option string, so it returns the ID and Trans Header
	''' columns for that header only.
	''' </summary>
	Public Function FetchListForComboControlByTransHeaderId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.TransHeaderId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Same four-helper pattern, keyed on PalletId; one pallet can have several TransPallet rows,
	''' so any of these can return more than one result.
	''' </summary>
	Public Function TransPalletsByPalletId(ByVal value As Integer) As IQueryable(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.PalletId("=") = value
		Return TransPallets(filterArgs)
	End Function

	Public Function ListAsDataTableByPalletId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.PalletId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsTransPalletsByPalletId(ByVal value As Integer) As List(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.PalletId("=") = value
		Return ListAsTransPallets(filterArgs)
	End Function

	Public Function FetchListForComboControlByPalletId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.PalletId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Filters on PalletStatusId with equality, so each call covers exactly one status value.
	''' </summary>
	Public Function TransPalletsByPalletStatusId(ByVal value As Integer) As IQueryable(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.PalletStatusId("=") = value
		Return TransPallets(filterArgs)
	End Function

	Public Function ListAsDataTableByPalletStatusId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.PalletStatusId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsTransPalletsByPalletStatusId(ByVal value As Integer) As List(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.PalletStatusId("=") = value
		Return ListAsTransPallets(filterArgs)
	End Function

	Public Function FetchListForComboControlByPalletStatusId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.PalletStatusId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Keyed on PalletTypeId; the equality condition is set through the indexed "=" property of
	''' FilterArguments in the same way as the other keys.
	''' </summary>
	Public Function TransPalletsByPalletTypeId(ByVal value As Integer) As IQueryable(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.PalletTypeId("=") = value
		Return TransPallets(filterArgs)
	End Function

	Public Function ListAsDataTableByPalletTypeId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.PalletTypeId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsTransPalletsByPalletTypeId(ByVal value As Integer) As List(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.PalletTypeId("=") = value
		Return ListAsTransPallets(filterArgs)
	End Function

	Public Function FetchListForComboControlByPalletTypeId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.PalletTypeId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Keyed on DespatchId. The object and list helpers read the raw table, so the Despatch join
	''' from FetchList is not involved here.
	''' </summary>
	Public Function TransPalletsByDespatchId(ByVal value As Integer) As IQueryable(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.DespatchId("=") = value
		Return TransPallets(filterArgs)
	End Function

	Public Function ListAsDataTableByDespatchId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DespatchId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsTransPalletsByDespatchId(ByVal value As Integer) As List(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.DespatchId("=") = value
		Return ListAsTransPallets(filterArgs)
	End Function

	Public Function FetchListForComboControlByDespatchId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DespatchId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Keyed on InwardsReceiptId, following the same pattern as the helpers above.
	''' </summary>
	Public Function TransPalletsByInwardsReceiptId(ByVal value As Integer) As IQueryable(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.InwardsReceiptId("=") = value
		Return TransPallets(filterArgs)
	End Function

	Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.InwardsReceiptId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsTransPalletsByInwardsReceiptId(ByVal value As Integer) As List(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.InwardsReceiptId("=") = value
		Return ListAsTransPallets(filterArgs)
	End Function

	Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.InwardsReceiptId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Keyed on FacilityId. Each helper builds a fresh FilterArguments, so a condition set in one
	''' call never carries over to the next.
	''' </summary>
	Public Function TransPalletsByFacilityId(ByVal value As Integer) As IQueryable(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.FacilityId("=") = value
		Return TransPallets(filterArgs)
	End Function

	Public Function ListAsDataTableByFacilityId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.FacilityId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsTransPalletsByFacilityId(ByVal value As Integer) As List(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.FacilityId("=") = value
		Return ListAsTransPallets(filterArgs)
	End Function

	Public Function FetchListForComboControlByFacilityId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.FacilityId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Keyed on LocationRoomId. Only the room is filtered, while the row, column, height and area
	''' location keys are left unconstrained.
	''' </summary>
	Public Function TransPalletsByLocationRoomId(ByVal value As Integer) As IQueryable(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.LocationRoomId("=") = value
		Return TransPallets(filterArgs)
	End Function

	Public Function ListAsDataTableByLocationRoomId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.LocationRoomId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsTransPalletsByLocationRoomId(ByVal value As Integer) As List(Of TransPallet)
		Dim filterArgs As New FilterArguments
		filterArgs.LocationRoomId("=") = value
		Return ListAsTransPallets(filterArgs)
	End Function

	Public Function FetchListForComboControlByLocationRoomId(ByVal value As Integer) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.LocationRoomId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

End Class
