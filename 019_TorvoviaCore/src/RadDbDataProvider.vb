' Runs SQL for data objects against one Enterprise Library Database taken from the system
' arguments at construction, and joins any transaction a caller has registered. Each public
' Execute overload forwards to a private overload keyed by a type name. That overload resolves a
' database key, the Database and the current transaction, builds a DbCommand through the Data
' helpers, and disposes the command after it runs. Transactions live in a dictionary keyed by
' database key. SetDbTransaction must be called before the statements that should join a
' transaction, and ClearDbTransaction after it is committed or rolled back. Logon, logoff,
' fetching, saving and deleting are not supported here and throw SystemException.
Imports System.Data
Imports System.Data.Common

Public Class RadDbDataProvider
	Implements Torvovia.Interfaces.IDalvaVanProvider

	Private mSysArgs As Torvovia.Interfaces.ISystemArguments
	Private _Db As Microsoft.Practices.EnterpriseLibrary.Data.Database
	''' <summary>
	''' Maps a database key to the transaction that commands for that key must join. GetDbKey
	''' returns "Default" for every input, so at most one entry exists. A transaction registered
	''' through any data object is therefore shared by all calls, including the overloads that take
	''' no data object. An entry may hold Nothing after ClearDbTransaction, and GetDbTransaction
	''' prunes it.
	''' </summary>
	Private _dbTransactions As New Dictionary(Of String, DbTransaction)
	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
		Me.mSysArgs = sysArgs
		' The system arguments must also implement IDalvaVanbase, or DirectCast throws
		' InvalidCastException and the provider cannot be built. The Database is captured once
		' here, and GetDb reuses it for every key.
		Me._Db = DirectCast(Me.mSysArgs, Interfaces.IDalvaVanbase).Db
	End Sub

	Public Function Logon(ByVal loginName As String, ByVal password As String) As Torvovia.Interfaces.ISeltaRenAppSettings Implements Torvovia.Interfaces.IDalvaVanProvider.Logon
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Sub LogOff() Implements Torvovia.Interfaces.IDalvaVanProvider.LogOff
		Throw New SystemException("Data Provider Method Not implemented")
	End Sub



#Region "Private Methods"

	''' <summary>
	''' All private Execute helpers share this shape: key from the type name, then the Database,
	''' then the live transaction for that key. Here the filter arguments become a WHERE fragment
	''' first, and the command is built from text, filters, WHERE and order with an empty group-by.
	''' Using disposes the command even when execution throws.
	''' </summary>
	Private Function ExecuteDataSet(ByVal dataObjectTypeName As String, commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, orderBy As String) As DataSet
		Dim databaseKey As String = Me.GetDbKey(dataObjectTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)

		Dim szWhere As String = Data.CreateWhereFromArrayList(filterArgs)
		Using dbCmd As DbCommand = Data.CreateCommand(db, dbTrans, filterArgs, commandText, szWhere, orderBy, "")
			Return Data.ExecuteDataSet(db, dbTrans, dbCmd)
		End Using

	End Function

	''' <summary>
	''' Unfiltered variant: the command is created from the text alone and still carries the current
	''' transaction, which is Nothing when none is registered.
	''' </summary>
	Private Function ExecuteDataSet(ByVal dataObjectTypeName As String, ByVal commandText As String) As DataSet
		Dim databaseKey As String = Me.GetDbKey(dataObjectTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)

		Using dbCmd As DbCommand = Data.CreateCommand(db, dbTrans, commandText)
			Return Data.ExecuteDataSet(db, dbTrans, dbCmd)
		End Using
	End Function

	''' <summary>
	''' Behaves as the five-argument overload with an empty group-by string.
	''' </summary>
	Private Function ExecuteDataTable(ByVal dataObjectTypeName As String, commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, orderBy As String) As DataTable
		Return ExecuteDataTable(dataObjectTypeName, commandText, filterArgs, orderBy, "")
	End Function
	''' <summary>
	''' The only DataTable path that accepts a group-by. The WHERE fragment is computed before the
	''' command, so both the fragment and the raw filter arguments reach CreateCommand.
	''' </summary>
	Private Function ExecuteDataTable(ByVal dataObjectTypeName As String, commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, orderBy As String, groupBy As String) As DataTable
		Dim databaseKey As String = Me.GetDbKey(dataObjectTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)

		Dim szWhere As String = Data.CreateWhereFromArrayList(filterArgs)
		Using dbCmd As DbCommand = Data.CreateCommand(db, dbTrans, filterArgs, commandText, szWhere, orderBy, groupBy)
			Return Data.ExecuteDataTable(db, dbTrans, dbCmd)
		End Using
	End Function

	''' <summary>
	''' No DbCommand is built here: the raw text and transaction go straight to
	''' Data.ExecuteDataTable, so this method has nothing to dispose.
	''' </summary>
	Private Function ExecuteDataTable(ByVal dataObjectTypeName As String, ByVal commandText As String) As DataTable
		Dim databaseKey As String = Me.GetDbKey(dataObjectTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)

		Return Data.ExecuteDataTable(db, dbTrans, commandText)

	End Function

	''' <summary>
	''' Unlike the query paths, no WHERE fragment is computed here. The filter arguments and text go
	''' to the five-argument CreateCommand with an empty final string, and the method returns the
	''' affected-row count from Data.ExecuteNonQuery.
	''' </summary>
	Private Function ExecuteNonQuery(ByVal dataObjectTypeName As String, ByVal commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As Integer
		Dim databaseKey As String = Me.GetDbKey(dataObjectTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)

		Using dbCmd As DbCommand = Data.CreateCommand(db, dbTrans, filterArgs, commandText, "")
			Return Data.ExecuteNonQuery(db, dbTrans, dbCmd)
		End Using
	End Function

	''' <summary>
	''' Text-only form: as in the text-only DataTable path, no command object is created here.
	''' </summary>
	Private Function ExecuteNonQuery(ByVal dataObjectTypeName As String, ByVal commandText As String) As Integer
		Dim databaseKey As String = Me.GetDbKey(dataObjectTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)

		Return Data.ExecuteNonQuery(db, dbTrans, commandText)
	End Function

	''' <summary>
	''' Generic scalar path: ifNull goes to Data.ExecuteScalar together with T. The command is built
	''' as in ExecuteNonQuery, with no separately computed WHERE fragment. RecordCount, RecordExists
	''' and the public ExecuteScalar overloads all end here.
	''' </summary>
	Private Function ExecuteScalar(Of T)(ByVal dataObjectTypeName As String, ByVal commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, ifNull As T) As T
		Dim databaseKey As String = Me.GetDbKey(dataObjectTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)

		Using dbCmd As DbCommand = Data.CreateCommand(db, dbTrans, filterArgs, commandText, "")
			Return Data.ExecuteScalar(Of T)(db, dbTrans, dbCmd, ifNull)
		End Using
	End Function

	Private Function ExecuteScalar(Of T)(ByVal dataObjectTypeName As String, ByVal commandText As String, ifNull As T) As T
		Dim databaseKey As String = Me.GetDbKey(dataObjectTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)

		Return Data.ExecuteScalar(Of T)(db, dbTrans, commandText, ifNull)
	End Function
#End Region

#Region "IDalvaVanProvider"
#Region "Database Functions"

		''' <summary>
		''' Returns the active transaction for the IDataObject, if any.
		''' </summary>
	  ''' <returns>The open DbTransaction or Nothing</returns>
		''' <remarks></remarks>
		Private Function GetDbTransaction(dataObject As Interfaces.IDataObject) As DbTransaction
			Return Me.GetDbTransaction(dataObject.GetTypeName)
		End Function
	''' <summary>
	''' Returns the registered transaction only while it is usable. An entry that is Nothing (left
	''' by ClearDbTransaction) is removed and Nothing is returned. So is an entry whose Connection
	''' is Nothing, as an ADO.NET transaction reports after commit or rollback. Later commands then
	''' run without a transaction instead of against a finished one. A missing key also yields
	''' Nothing.
	''' </summary>
	Private Function GetDbTransaction(ByVal databaseKey As String) As DbTransaction
		If _dbTransactions.ContainsKey(databaseKey) Then
			If _dbTransactions.Item(databaseKey) Is Nothing Then
				_dbTransactions.Remove(databaseKey)
			ElseIf _dbTransactions.Item(databaseKey).Connection Is Nothing Then
				_dbTransactions.Remove(databaseKey)
			Else
				Return _dbTransactions.Item(databaseKey)
			End If
		End If
		Return Nothing
	End Function
	''' <summary>
	''' Returns the Database Dictionary Key for the IDataObject.
	''' </summary>
	''' <param name="dataObject">The IDataObject that needs the DataBase</param>
	''' <returns>Dictionary Key </returns>
	''' <remarks></remarks>
	Function GetDbKey(dataObject As Interfaces.IDataObject) As String Implements Interfaces.IDalvaVanProvider.GetDbKey
			Return Me.GetDbKey(dataObject.GetTypeName)
		End Function
	''' <summary>
	''' Every type name maps to the single key "Default", including the empty string passed by the
	''' overloads without a data object. GetDb likewise ignores the key, so the key matters only for
	''' the transaction dictionary.
	''' </summary>
	Function GetDbKey(dataObjectTypeName As String) As String Implements Interfaces.IDalvaVanProvider.GetDbKey
		Return "Default"
	End Function
	''' <summary>
	''' Returns the Database for the Database Dictionary Key.
	''' </summary>
	''' <param name="databaseKey">The Database DictionaryKey used to set the correct connection</param>
	''' <returns>Enterprise Library Database Connection</returns>
	''' <remarks></remarks>
	Function GetDb(ByVal databaseKey As String) As Microsoft.Practices.EnterpriseLibrary.Data.Database Implements Interfaces.IDalvaVanProvider.GetDb
		' Returns the Database captured in the constructor, whatever key is passed.
		Return Me._Db
	End Function

	''' <summary>
	''' Adds or replaces the transaction for the data object's key. A second call overwrites the
	''' first without touching the earlier transaction, which the caller must still finish. Example:
	''' SetDbTransaction(customer, tx) followed by ExecuteNonQuery(order, ...) runs inside tx,
	''' because both objects map to "Default".
	''' </summary>
	Public Sub SetDbTransaction(dataObject As Torvovia.Interfaces.IDataObject, dbTrans As System.Data.Common.DbTransaction) Implements Interfaces.IDalvaVanProvider.SetDbTransaction
		Dim databaseKey As String = Me.GetDbKey(dataObject)
		If _dbTransactions.ContainsKey(databaseKey) Then
			_dbTransactions.Item(databaseKey) = dbTrans
		Else
			_dbTransactions.Add(databaseKey, dbTrans)
		End If
	End Sub

	''' <summary>
	''' Leaves the key in the dictionary with a Nothing value instead of removing it; the next
	''' GetDbTransaction removes it. The dbTrans argument is not compared, so whatever transaction
	''' is registered for the key is dropped. Does nothing when no entry exists.
	''' </summary>
	Public Sub ClearDbTransaction(dataObject As Torvovia.Interfaces.IDataObject, dbTrans As System.Data.Common.DbTransaction) Implements Interfaces.IDalvaVanProvider.ClearDbTransaction
		Dim databaseKey As String = Me.GetDbKey(dataObject)
		If _dbTransactions.ContainsKey(databaseKey) Then
			_dbTransactions.Item(databaseKey) = Nothing
		End If
	End Sub

#End Region

#Region "IDataObject Specific Database Methods"
#Region "ExecuteDataSet"
	''' <summary>
	''' Overloads without a data object pass an empty type name. GetDbKey ignores the name, so these
	''' calls join the same transaction as the data-object calls.
	''' </summary>
	Public Function ExecuteDataSet(commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, orderBy As String) As DataSet Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteDataSet
		Return ExecuteDataSet("", commandText, filterArgs, orderBy)
	End Function
	Public Function ExecuteDataSet(commandText As String) As DataSet Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteDataSet
		Return ExecuteDataSet("", commandText)
	End Function
	''' <summary>
	''' The data object's type name is used only to pick the key; the SQL comes entirely from
	''' commandText.
	''' </summary>
	Public Function ExecuteDataSet(dataObject As Torvovia.Interfaces.IDataObject, commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, orderBy As String) As DataSet Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteDataSet
		Return ExecuteDataSet(dataObject.GetTypeName, commandText, filterArgs, orderBy)
	End Function

#End Region

#Region "ExecuteDataTable"
	Public Function ExecuteDataTable(commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, orderBy As String) As DataTable Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteDataTable
		Return ExecuteDataTable("", commandText, filterArgs, orderBy)
	End Function

	Public Function ExecuteDataTable(commandText As String) As DataTable Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteDataTable
		Return ExecuteDataTable("", commandText)
	End Function

	Public Function ExecuteDataTable(dataObject As Torvovia.Interfaces.IDataObject, commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, orderBy As String) As DataTable Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteDataTable
		Return ExecuteDataTable(dataObject.GetTypeName, commandText, filterArgs, orderBy)
	End Function
	''' <summary>
	''' The only public overload that carries a group-by; the other filtered DataTable overloads
	''' forward an empty one.
	''' </summary>
	Public Function ExecuteDataTable(commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, orderBy As String, groupBy As String) As DataTable Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteDataTable
		Return ExecuteDataTable("", commandText, filterArgs, orderBy, groupBy)
	End Function

#End Region

#Region "ExecuteNonQuery"

	Public Function ExecuteNonQuery(commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As Integer Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteNonQuery
		Return ExecuteNonQuery("", commandText, filterArgs)
	End Function
	Public Function ExecuteNonQuery(commandText As String) As Integer Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteNonQuery
		Return ExecuteNonQuery("", commandText)
	End Function
	Public Function ExecuteNonQuery(dataObject As Torvovia.Interfaces.IDataObject, commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As Integer Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteNonQuery
		Return ExecuteNonQuery(dataObject.GetTypeName, commandText, filterArgs)
	End Function

#End Region

#Region "ExecuteScalar"

	Public Function ExecuteScalar(Of T)(commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, ifNull As T) As T Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteScalar
		Return Me.ExecuteScalar(Of T)("", commandText, filterArgs, ifNull)
	End Function

	Public Function ExecuteScalar(Of T)(commandText As String, ifNull As T) As T Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteScalar
		Return Me.ExecuteScalar(Of T)("", commandText, ifNull)
	End Function

	Public Function ExecuteScalar(Of T)(dataObject As Torvovia.Interfaces.IDataObject, commandText As String, filterArgs As Torvovia.Interfaces.IFilterArguments, ifNull As T) As T Implements Torvovia.Interfaces.IDalvaVanProvider.ExecuteScalar
		Return Me.ExecuteScalar(Of T)(dataObject.GetTypeName, commandText, filterArgs, ifNull)
	End Function

#End Region

#Region "General Methods"

	Public Function RecordCount(dataObject As Torvovia.Interfaces.IDataObject, filterArgs As Torvovia.Interfaces.IFilterArguments) As Integer Implements Torvovia.Interfaces.IDalvaVanProvider.RecordCount
		' Example: for a TableName of Invoice the text is "SELECT COUNT(*) AS Tally FROM Invoice".
		' The filters go to the command builder, and 0 is passed as the ifNull fallback with T as
		' Integer.
		Dim sqlText As String = "SELECT COUNT(*) AS Tally FROM " & dataObject.TableName
		Return Me.ExecuteScalar(Of Integer)(dataObject, sqlText, filterArgs, 0)
	End Function

	Public Function RecordExists(dataObject As Torvovia.Interfaces.IDataObject, filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean Implements Torvovia.Interfaces.IDalvaVanProvider.RecordExists
		Dim sqlText As String = "SELECT COUNT(*) As Tally FROM " & dataObject.TableName
		' True only when the returned count is greater than zero.
		Return Me.ExecuteScalar(Of Integer)(dataObject, sqlText, filterArgs, 0) > 0
	End Function

	Public Function IDsLoad(dataObject As Torvovia.Interfaces.IDataObject, filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of Object) Implements Torvovia.Interfaces.IDalvaVanProvider.IDsLoad
		Dim identities As New List(Of Object)
		Dim id As Object
		Dim databaseKey As String = Me.GetDbKey(dataObject.GetTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)
		' Selects only the ValueMember column, e.g. "SELECT Id FROM Invoice". The filter-built
		' WHERE fragment is added through CreateCommand with no order or group-by, so identities
		' come back in whatever order the database returns.
		Dim szSql As String = "SELECT " & dataObject.ValueMember & " FROM " & dataObject.TableName
		Dim szWhere As String = Data.CreateWhereFromArrayList(filterArgs)
		' Created outside a Using block, so the Finally below disposes it on success and on
		' failure alike.
		Dim dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(db, dbTrans, filterArgs, szSql, szWhere, "", "")
		Try
			Dim dt As DataTable = Data.ExecuteDataTable(db, dbTrans, dbCmd)
			' Reads column 0 of each row, which is the ValueMember column. An empty result gives
			' an empty list, never Nothing.
			For Each row As DataRow In dt.Rows
				id = row.Item(0)
				identities.Add(id)
			Next
			Return identities
		Catch ex As Exception
			Throw ex
		Finally
			If dbCmd IsNot Nothing Then
				dbCmd.Dispose()
			End If
		End Try
	End Function

	Public Function GetIdByCode(dataObject As Torvovia.Interfaces.IDataObject, value As String) As Object Implements Torvovia.Interfaces.IDalvaVanProvider.GetIdByCode
		Dim szSql As String = "SELECT " & dataObject.ValueMember & " FROM " & dataObject.TableName
		Dim databaseKey As String = Me.GetDbKey(dataObject.GetTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)
		Dim arl As New List(Of Torvovia.Interfaces.IFilterParameter)
		' Looks up by FindMember when it is non-empty, else by DisplayMember, in both cases as a
		' single String filter on the given value.
		If dataObject.FindMember.Length > 0 Then
			arl.Add(New Torvovia.Core.FilterParameter(dataObject.FindMember, DbType.String, value))
		Else
			arl.Add(New Torvovia.Core.FilterParameter(dataObject.DisplayMember, DbType.String, value))
		End If
		Dim szWhere As String = Data.CreateWhereFromArrayList(arl)
		' The one-parameter list is wrapped in FilterArguments for the command and is also used
		' for the WHERE fragment. The result is read as Integer with 0 as ifNull and returned
		' boxed as Object.
		Using dbCmd As DbCommand = Data.CreateCommand(db, dbTrans, New Torvovia.Core.FilterArguments(arl), szSql, szWhere, "", "")
			Return Data.ExecuteScalar(Of Integer)(db, dbTrans, dbCmd, 0)
		End Using
	End Function

	Public Function DeleteRecordOK(dataObject As Interfaces.IDataObject,
																value As Object,
																ByRef errMsg As String,
																ByRef warnMsg As String,
																ignoreWarnings As Boolean) As Boolean Implements Interfaces.IDalvaVanProvider.DeleteRecordOK
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function DeleteRecordsByFilters(dataObject As Interfaces.IDataObject,
																					ignoreWarnings As Boolean,
																					filterArgs As Interfaces.IFilterArguments,
																					enforceDelete As Boolean,
																					ByRef errMsg As String) As Boolean Implements Interfaces.IDalvaVanProvider.DeleteRecordsByFilters
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function DeleteRecordsByIds(dataObject As Interfaces.IDataObject,
			ignoreWarnings As Boolean,
			ids() As Object,
			enforceDelete As Boolean,
			ByRef errMsg As String) As Boolean Implements Interfaces.IDalvaVanProvider.DeleteRecordsByIDs
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function FetchDataSet(dataObject As Interfaces.IDataObject, fetchName As String, filterArgs As Interfaces.IFilterArguments) As DataSet Implements Interfaces.IDalvaVanProvider.FetchDataSet
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function FetchList(dataObject As Interfaces.IDataObject, filterArgs As Interfaces.IFilterArguments) As DataTable Implements Interfaces.IDalvaVanProvider.FetchList
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function FetchListForComboControl(dataObject As Interfaces.IDataObject, filterArgs As Interfaces.IFilterArguments) As DataTable Implements Interfaces.IDalvaVanProvider.FetchListForComboControl
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function GetRecordData(dataObject As Interfaces.IDataObject, filterArgs As Interfaces.IFilterArguments) As Dictionary(Of Object, Object) Implements Interfaces.IDalvaVanProvider.GetRecordData
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function ListAsDataTable(dataObject As Interfaces.IDataObject, filterArgs As Interfaces.IFilterArguments) As DataTable Implements Interfaces.IDalvaVanProvider.ListAsDataTable
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function SaveRecordData(ByRef dataObject As Interfaces.IDataObject, ByRef errMsg As String) As Boolean Implements Interfaces.IDalvaVanProvider.SaveRecordData
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function DeleteRecord(dataObject As Interfaces.IDataObject,
			value As Object,
			ignoreWarnings As Boolean,
			enforceDelete As Boolean,
			ByRef errMsg As String) As Boolean Implements Interfaces.IDalvaVanProvider.DeleteRecord
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

#End Region

#End Region
#End Region

#Region "RAD ONLY Methods are Just used for Logging and Debugging"
	''' <summary>
	''' For the RadDbDataProvider this just reactivates the record.
	''' </summary>
	''' <param name="dataObject"></param>
	''' <param name="id"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function ReActivateRecord(dataObject As Interfaces.IDataObject, id As Object) As Boolean Implements Interfaces.IDalvaVanProvider.ReActivateRecord

		Dim databaseKey As String = Me.GetDbKey(dataObject.GetTypeName)
		Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = Me.GetDb(databaseKey)
		Dim dbTrans As DbTransaction = Me.GetDbTransaction(databaseKey)
		' Example: for TableName Invoice this gives "UPDATE Invoice SET DeletedDate =
		' @DeletedDate". The row is picked by a ValueMember filter whose id is typed Int32.
		Dim sBuffer As String = "UPDATE " & dataObject.TableName & " SET DeletedDate = @DeletedDate"
		Dim filters As New List(Of Interfaces.IFilterParameter)
		filters.Add(New FilterParameter(dataObject.ValueMember, DbType.Int32, id))
		Using dbCmd As DbCommand = Data.CreateCommand(db, dbTrans, New Torvovia.Core.FilterArguments(filters), sBuffer, "")
			' Writes Constants.EmptyDateValue into DeletedDate. The parameter is added after
			' CreateCommand, so it sits alongside the filter parameters on the same command.
			db.AddInParameter(dbCmd, "DeletedDate", DbType.Date, Interfaces.Constants.EmptyDateValue)
			' Returns True when at least one row was updated, so an id matching no row gives
			' False.
			Return Data.ExecuteNonQuery(db, dbTrans, dbCmd) > 0
		End Using

	End Function

	Public Sub SetLogger(logger As Interfaces.IRadLogger) Implements Interfaces.IDalvaVanProvider.SetLogger
	End Sub
	Public Function PerformGenericOperation(dataObject As Torvovia.Interfaces.IDataObject,
																				fetchName As String,
																				dsData As DataSet, ByRef errmsg As String) As Boolean Implements Torvovia.Interfaces.IDalvaVanProvider.PerformGenericOperation
		' The message is built by reflection, e.g. "RadDbDataProvider does not support this
		' method: PerformGenericOperation.". A derived class would report its own name instead of
		' RadDbDataProvider.
		Throw New SystemException(Me.GetType.Name & " does not support this method: " & System.Reflection.MethodBase.GetCurrentMethod.Name & ".")
	End Function
	''' <summary>
	''' Private, yet it still satisfies the interface member through Implements, so callers reach it
	''' only through IDalvaVanProvider. It throws the same reflection-built message.
	''' </summary>
	Private Function PerformGenericOperation(dataObject As Torvovia.Interfaces.IDataObject, methodName As String, szData As String, ByRef errmsg As String) As Boolean Implements Interfaces.IDalvaVanProvider.PerformGenericOperation
		Throw New SystemException(Me.GetType.Name & " does not support this method: " & System.Reflection.MethodBase.GetCurrentMethod.Name & ".")
	End Function

	Public Function SaveCheckedListData(dataObject As Interfaces.IDataObject,
			parentObjectTypeName As String,
			parentId As Object,
			checkedValues() As Object,
			uncheckedValues() As Object,
			ByRef errMsg As String) As Boolean Implements Interfaces.IDalvaVanProvider.SaveCheckedListData
		Throw New SystemException("Data Provider Method Not implemented")
	End Function

	Public Function SaveCheckedListData(dataObject As Interfaces.IDataObject,
			parentObjectTypeName As String,
			parentId As Object,
			checkedValues() As Object,
			uncheckedValues() As Object,
			OptionalArgument As Object,
			ByRef errMsg As String) As Boolean Implements Interfaces.IDalvaVanProvider.SaveCheckedListData
		Throw New SystemException("Data Provider Method Not implemented")
	End Function
#End Region

End Class
