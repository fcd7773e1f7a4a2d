' Builds a pallet-and-pack master/detail view for one order, and stages rows for SQL Server bulk
' copy. The pallet provider reads the order's pallet details as one flat table. It groups those
' rows by Pallet into a master table that carries per-pallet quantity and weight text, copies the
' flat rows as the detail table with a per-row quantity string, and links the two on Pallet.
' BulkInsertHelper keeps one staging DataTable per distinct business object table name. Callers
' Add an object, fill rows with InitNewRow and AddRow, then call PerformBulkInsert, which writes
' each table with SqlBulkCopy and clears it.
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports System.Windows.Forms

Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces

Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports rBaseBusinessClass = Torvovia.Core.BaseBusinessClass

Imports System.Drawing

Partial Public Class MasterDetailOrderedPalletDataProvider
	Inherits MasterDetailBaseDataProvider
	Implements DorleZa.Interfaces.IMasterDetailDataProvider

	''' <summary>
	''' Passed on to vw_OrderedPalletDetails when the order's rows are listed.
	''' </summary>
	Private _sysArgs As ISystemArguments

	Public Sub New(ByVal sysArgs As ISystemArguments)
		Me._sysArgs = sysArgs
	End Sub

	Public ReadOnly Property SysArgs() As ISystemArguments
		Get
			Return _sysArgs
		End Get
	End Property

	''' <summary>
	''' These key names are reported through the interface, but the DataRelation built below joins
	''' on the Pallet column instead.
	''' </summary>
	Private ReadOnly Property DetailKeyFieldName() As String Implements Interfaces.IMasterDetailDataProvider.DetailKeyFieldName
		Get
			Return "PackID"
		End Get
	End Property

	Private ReadOnly Property MasterKeyFieldName() As String Implements Interfaces.IMasterDetailDataProvider.MasterKeyFieldName
		Get
			Return "PalletId"
		End Get
	End Property

	Public Overrides ReadOnly Property CheckBoxDetailFieldName() As String
		Get
			Return MyBase.CheckBoxDetailFieldName
		End Get
	End Property

	Public Overrides ReadOnly Property CheckBoxMasterFieldName() As String
		Get
			Return MyBase.CheckBoxMasterFieldName
		End Get
	End Property

	''' <summary>
	''' With detail, master and quantity selection all off, the GetVisible methods never add
	''' checkbox or selected-quantity columns.
	''' </summary>
	Public Overrides ReadOnly Property DetailSelectEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property MasterSelectEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property QuantitySelectEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property SelectedQuantityFieldName() As String
		Get
			Return MyBase.SelectedQuantityFieldName
		End Get
	End Property

	Public Overrides ReadOnly Property TotalQuantityFieldName() As String
		Get
			Return MyBase.TotalQuantityFieldName
		End Get
	End Property

	Public Overrides ReadOnly Property PackSelectedQuantityFieldName() As String
		Get
			Return MyBase.PackSelectedQuantityFieldName
		End Get
	End Property

	''' <summary>
	''' Names an existing view column whose type is changed to String in the master table, so it can
	''' hold text such as "12.5kg".
	''' </summary>
	Public ReadOnly Property TotalWeightFieldName() As String
		Get
			Return "Weight"
		End Get
	End Property

	''' <summary>
	''' Added to the detail table as a text column holding each row's quantity.
	''' </summary>
	Public ReadOnly Property PackQuantityFieldName() As String
		Get
			Return "Quantity"
		End Get
	End Property

	Public Function GetMasterDetailData(ByVal args As IFilterArguments) As DataSet Implements IMasterDetailDataProvider.GetMasterDetailData

		' An OrderID filter parameter is required and every other parameter is ignored. If several
		' OrderID parameters are given, the first one's value is used, and CInt throws when that
		' value is not numeric.
		If args.FilterParameters.Any(Function(fp) fp.FieldName = "OrderID") = False Then
			Throw New ApplicationException("Master Detail Despatch Data Provider: Order must be provided")
		End If
		Dim orderID = args.FilterParameters.Where(Function(fp) fp.FieldName = "OrderID").Select(Function(fp) CInt(fp.FieldValue)).FirstOrDefault
		Dim filter = New vw_OrderedPalletDetails.FilterArguments
		filter.OrderId("=") = orderID
		Dim dt As DataTable = New vw_OrderedPalletDetails(_sysArgs, Nothing).ListAsDataTable(filter)

		Return GetDataSetFromDataTable(dt, {"Pallet"}, "Pallet", "Pallet")
	End Function

	Public Overrides Function GetDataSetFromDataTable(ByVal dt As System.Data.DataTable, ByVal groupFields() As String, masterRelationField As String, detailRelationField As String) As System.Data.DataSet
		' Clone copies only the schema, and a column's DataType can only be changed while the
		' table holds no rows.
		Dim masterTable As DataTable = dt.Clone
		masterTable.Columns(TotalWeightFieldName).DataType = GetType(String)
		Dim col As DataColumn = New DataColumn(TotalQuantityFieldName, GetType(String))
		col.DefaultValue = 0
		masterTable.Columns.Add(col)

		Dim rowGroups = dt.AsEnumerable().GroupBy(Function(dr) GroupData(dr, groupFields))
		For Each group In rowGroups
			' Each group's first row supplies all the master row's values. The ItemArray is one
			' value short of the master schema, so the added total column starts at its default.
			Dim newMasterRow = masterTable.LoadDataRow(group.First.ItemArray, True)
			' Total is the number of Pack rows plus the sum of FruitPerPack over Count rows; Kg
			' rows add nothing. For example, 3 Pack rows plus Count rows with 24 and 30 fruit
			' gives 57.
			newMasterRow(TotalQuantityFieldName) = group.Where(Function(dr) dr("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Pack).Count() + group.Where(Function(dr) dr("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Count).Select(Function(dr) CInt(dr("FruitPerPack"))).Sum.ToString
			' Weight sums only Kg rows, so rows of 10.5 and 2 give "12.5kg", and a pallet with no
			' Kg rows shows "0kg".
			newMasterRow(TotalWeightFieldName) = group.Where(Function(dr) dr("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg).Select(Function(dr) CDec(dr("Weight"))).Sum.ToString & "kg"
		Next
		masterTable.TableName = "Master"

		' Copy keeps schema and rows, so every flat row becomes one detail row, still carrying its
		' Pallet value.
		Dim detailTable = dt.Copy
		detailTable.TableName = "Detail"
		col = New DataColumn(PackQuantityFieldName, GetType(String))
		col.DefaultValue = 0
		detailTable.Columns.Add(col)

		For Each dr In detailTable.Rows
			' Pack rows show "1", Count rows their FruitPerPack, and Kg rows their weight with
			' "kg". Any other unit type keeps the column default.
			Select Case CInt(dr("OrderUnitTypeID"))
				Case OrderUnitType.OrderUnitTypeIndex.Pack
					dr(PackQuantityFieldName) = "1"
				Case OrderUnitType.OrderUnitTypeIndex.Count
					dr(PackQuantityFieldName) = dr("FruitPerPack").ToString
				Case OrderUnitType.OrderUnitTypeIndex.Kg
					dr(PackQuantityFieldName) = CDec(dr("Weight")).ToString & "kg"
			End Select
		Next

		' Called once both tables are fully built and before they join the DataSet.
		AddSelectionColumns(masterTable, detailTable)

		Dim ds = New System.Data.DataSet()
		ds.Tables.Add(masterTable)
		ds.Tables.Add(detailTable)
		' By default the relation puts a unique constraint on the master column, so it throws
		' unless each master row has a distinct Pallet value.
		ds.Relations.Add(New System.Data.DataRelation("Detail", masterTable.Columns(masterRelationField), detailTable.Columns(detailRelationField)))
		Return ds
	End Function

	Public Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
		Dim viewCols = vw_OrderedPalletDetails.GetPackVisibleColumns
		' Union drops duplicate names and keeps first-seen order.
		viewCols = viewCols.Union({PackQuantityFieldName})
		If DetailSelectEnabled Then
			viewCols = viewCols.Union({CheckBoxDetailFieldName})
		End If

		Return viewCols
	End Function

	Public Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns
		Dim viewCols = vw_OrderedPalletDetails.GetPalletVisibleColumns.Union({TotalQuantityFieldName})
		viewCols = viewCols.Union({TotalWeightFieldName})
		If MasterSelectEnabled Then
			viewCols = viewCols.Union({CheckBoxMasterFieldName})
		End If
		If QuantitySelectEnabled Then
			viewCols = viewCols.Union({SelectedQuantityFieldName})
		End If

		Return viewCols
	End Function

	Public Function GetSummaryFields() As IEnumerable(Of System.Tuple(Of String, Integer, String)) Implements IMasterDetailDataProvider.GetSummaryFields
		' No summary rows are shown for this view.
		Return New List(Of System.Tuple(Of String, Integer, String))
	End Function

	Public Function GetFixedWidthFields() As IEnumerable(Of System.Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
		Dim fixedWidthFields As New List(Of System.Tuple(Of String, Integer)) From {New Tuple(Of String, Integer)("Product", 550),
		New Tuple(Of String, Integer)(PackQuantityFieldName, 120)
		}

		Return fixedWidthFields
	End Function

End Class

''' <summary>
''' Used with value selector form to represent fruit types, varieties, pack size, packing types
''' </summary>
Public Class ProductInfo
	Public Product As Product
	Public Property OriginalQuantity As Integer
	Public Property NewQuantity As Integer
	Sub New(product As Product, originalQuantity As Integer, newQuantity As Integer)
		Me.Product = product
		Me.OriginalQuantity = originalQuantity
		Me.NewQuantity = newQuantity
	End Sub

End Class

Public Class BulkInsertHelper

	Public Class Options
		Public Property EnableObjectEvents As Boolean = False
	End Class

	''' <summary>
	''' Treats business objects as the same dictionary key whenever their TableName matches, so any
	''' two instances for one table share one staging table.
	''' </summary>
	Public Class BusinessObjectComparer
		Implements IEqualityComparer(Of rBaseBusinessClass)

		''' <summary>
		''' The hash depends only on TableName (31 plus its hash), which matches Equals.
		''' </summary>
		Public Function GetHashCode(obj As rBaseBusinessClass) As Integer Implements IEqualityComparer(Of rBaseBusinessClass).GetHashCode
			Dim prime As Integer = 31
			Dim result As Integer = 1
			result = (prime * result) + obj.TableName.GetHashCode

			Return result
		End Function

		Private Overloads Function Equals(x As rBaseBusinessClass, y As rBaseBusinessClass) As Boolean Implements IEqualityComparer(Of rBaseBusinessClass).Equals
			Return x.TableName = y.TableName
		End Function
	End Class

	Private Property _options As Options = New Options
	Private ReadOnly Property Db As Database
		Get
			' Needed only when no transaction was supplied. The cast throws if the system
			' arguments do not implement IDalvaVanbase.
			Return DirectCast(Me._sysArgs, IDalvaVanbase).Db
		End Get
	End Property
	Private Property _sysArgs As ISystemArguments
	Private Property _dbTrans As System.Data.Common.DbTransaction
	Private Property _bulkInsertTables As Dictionary(Of rBaseBusinessClass, DataTable)

	''' <summary>
	''' The getter returns Nothing for an object that was never added. The setter ignores such
	''' objects, so it can only replace tables created by Add.
	''' </summary>
	Default Public Property InsertTable(bo As rBaseBusinessClass) As DataTable
		Get
			If _bulkInsertTables.ContainsKey(bo) Then
				Return _bulkInsertTables(bo)
			End If
			Return Nothing
		End Get
		Set(value As DataTable)
			If _bulkInsertTables.ContainsKey(bo) Then
				_bulkInsertTables(bo) = value
			End If
		End Set
	End Property

	Public ReadOnly Property InsertTables() As List(Of DataTable)
		Get
			Return _bulkInsertTables.Values.ToList
		End Get
	End Property

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, Optional options As Options = Nothing)
		_sysArgs = sysArgs
		_dbTrans = dbTrans
		If options IsNot Nothing Then _options = options
		_bulkInsertTables = New Dictionary(Of rBaseBusinessClass, DataTable)(New BusinessObjectComparer)
	End Sub

	Public Sub Add(bo As rBaseBusinessClass)
		' Dictionary.Add throws when an object with the same TableName is already registered.
		_bulkInsertTables.Add(bo, GetDataTableForBulkInsert(bo))
	End Sub

	Public Sub Remove(bo As rBaseBusinessClass)
		If _bulkInsertTables.ContainsKey(bo) Then
			' The rows are cleared before the table is dropped from the dictionary.
			_bulkInsertTables(bo).Clear()
			_bulkInsertTables.Remove(bo)
		End If
	End Sub

	''' <summary>
	''' Create new row for given business object... 
	''' </summary>
	''' <remarks>Use AddRow when ready to insert </remarks>
	Public Function InitNewRow(bo As rBaseBusinessClass) As DataRow
		' NewRow gives a row with the staging schema that is not yet in the table; it is attached
		' only by AddRow.
		If _bulkInsertTables.ContainsKey(bo) Then
			Return _bulkInsertTables(bo).NewRow
		End If
		Return Nothing
	End Function

	Public Function AddRow(bo As rBaseBusinessClass, row As DataRow, Optional ByVal validateRow As Boolean = False) As IMethodResult
		' Rows for unregistered objects are not stored, and Success is still returned.
		If _bulkInsertTables.ContainsKey(bo) Then
			If validateRow = True Then
				' Validation first copies the row into the business object, overwriting its
				' properties. A row that fails validation is not added.
				bo.SetPropertiesFromDataRow(row)
				Dim validationErrors = bo.ValidateRecord
				If validationErrors.Count > 0 Then
					Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters, validationErrors)
				End If
			End If
			_bulkInsertTables(bo).Rows.Add(row)
		End If
		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	''' <summary>
	''' Creates new row , sets corresponding data fields by matching on column names and adds row to internal insert table for bulk insert
	''' </summary>
	''' <remarks>Values which have different types from column definitions may not be set correctly 
	''' This method is intended typically for use with business objects whose fields closely map to target database table fields</remarks>
	Public Function AddRow(ByVal bo As rBaseBusinessClass, Optional validateRow As Boolean = False) As IMethodResult
		' The object must have been added first; otherwise row is Nothing and row.Table throws.
		Dim row = InitNewRow(bo)
		' Only values whose column exists in the staging table are copied, so the key and
		' timestamp columns removed there are skipped.
		For Each data As Tuple(Of DataColumn, Object) In Util.ZipColumnsAndValues(bo.GetBaseDataRow)
			If row.Table.Columns.Contains(data.Item1.ColumnName) Then
				row(data.Item1.ColumnName) = data.Item2
			End If
		Next

		Return AddRow(bo, row, validateRow)
	End Function

	Private Function GetDataTableForBulkInsert(bo As rBaseBusinessClass) As DataTable
		'need to construct datatable to be used for bulkinsert
		Dim dt As DataTable = bo.CreateDataRow.Table.Clone
		dt.Columns.Remove(bo.PrimaryKeyFieldName)
		dt.Columns.Remove("ConcurTimeStamp")
		dt.Columns.Remove("CreatedDateTime")

		Return dt

	End Function

	Public Function PerformBulkInsert() As IMethodResult
		Try
			' Tables are written one after another. If one fails, the loop stops and an Exception
			' result carries the message, while earlier tables stay written and cleared.
			For Each key In _bulkInsertTables.Keys
				Dim dt = _bulkInsertTables(key)
				WriteBulkRecords(key, dt)
				dt.Clear()

				If _options.EnableObjectEvents Then
					' Sends one RefreshList notice per written table, named by the business
					' object's type.
					_sysArgs.ObjectEvents.ObjectChanged(key.GetType.Name, IObjectEvents.zalbeRexAction.RefreshList, Nothing)
				End If
			Next
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Error performing bulk insert of summary records: " & ex.Message)
		End Try
	End Function

	Private Sub WriteBulkRecords(ByVal bo As rBaseBusinessClass, ByVal bulkData As DataTable)
		Dim bulkCopy As SqlClient.SqlBulkCopy
		' With a transaction, the copy reuses that transaction's connection and runs inside it;
		' without one, it opens its own connection from the connection string.
		If (_dbTrans IsNot Nothing) Then
			Dim conn As SqlClient.SqlConnection = _dbTrans.Connection
			bulkCopy = New SqlClient.SqlBulkCopy(conn, SqlClient.SqlBulkCopyOptions.KeepIdentity, _dbTrans)
		Else
			bulkCopy = New SqlClient.SqlBulkCopy(Me.Db.ConnectionString)
		End If

		' Square brackets are stripped from the table name before it is used as the destination.
		bulkCopy.DestinationTableName = bo.TableName.Replace("[", "").Replace("]", "")

		For Each col As DataColumn In bulkData.Columns
			If col.ColumnName <> bo.PrimaryKeyFieldName Then
				bulkCopy.ColumnMappings.Add(col.ColumnName, col.ColumnName)
			End If
		Next
		' The timeout is in seconds, allowing ten minutes per write.
		bulkCopy.BulkCopyTimeout = 600
		Try
			bulkCopy.WriteToServer(bulkData)
		Finally
			' Closing in Finally releases the bulk copy even when the write throws.
			bulkCopy.Close()
		End Try
	End Sub

	''' <summary>
	''' Writes a caller-supplied table directly, bypassing the staging tables. Columns listed in
	''' columnsToIgnore are left unmapped, and Using disposes the copy.
	''' </summary>
	Public Sub WriteBulkRecordsToTempTable(ByVal tempTableName As String, ByVal tableToInsert As DataTable, ByVal columnsToIgnore As String())
		Using bulkCopy = InitSqlBulkCopy()
			bulkCopy.DestinationTableName = tempTableName

			For Each col As DataColumn In tableToInsert.Columns
				If Not columnsToIgnore.Contains(col.ColumnName) Then
					bulkCopy.ColumnMappings.Add(col.ColumnName, col.ColumnName)
				End If
			Next
			bulkCopy.BulkCopyTimeout = 600
			bulkCopy.WriteToServer(tableToInsert)
		End Using
	End Sub

	''' <summary>
	''' Makes the same choice between transaction connection and connection string as
	''' WriteBulkRecords.
	''' </summary>
	Private Function InitSqlBulkCopy() As SqlClient.SqlBulkCopy
		Dim bulkCopy As SqlClient.SqlBulkCopy
		If (_dbTrans IsNot Nothing) Then
			Dim conn As SqlClient.SqlConnection = _dbTrans.Connection
			bulkCopy = New SqlClient.SqlBulkCopy(conn, SqlClient.SqlBulkCopyOptions.KeepIdentity, _dbTrans)
		Else
			bulkCopy = New SqlClient.SqlBulkCopy(Me.Db.ConnectionString)
		End If
		Return bulkCopy
	End Function

End Class
