' Turns one table's columns into all of a business record's SQL: open, exists, list, insert,
' update and delete statements are built from TableName, PrimaryKeyFieldName, DisplayMember and
' the columns of mDataTable. The current record lives in mDataRow. mbIsNew chooses insert or
' update, and OldId keeps the stored key that updates and the time stamp check target. A save
' validates, runs one command that writes the row and reads back its key and new ConcurTimeStamp,
' then audits, accepts the changes and may broadcast. Deletes call the overridable DeleteRecordOK
' and DeleteChildren hooks before running their own SQL, and every command runs on mDbTransaction.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' A BaseBusinessClass whose record is one row of the table named by TableName: the derived class
''' gives the table, key and display column and builds the record columns in mDataTableInit; reading,
''' saving (with the ConcurTimeStamp check) and deleting (stamping DeletedDate unless EnforceDelete) are
''' done here from those columns.
''' </summary>
Public MustInherit Class BaseTableBusinessClass
    Inherits BaseBusinessClass

    ''' <summary>
    ''' When a table has this column, saves use optimistic concurrency, and the value is read back
    ''' after each save.
    ''' </summary>
    Private Const TIMESTAMP_FIELDNAME As String = "ConcurTimeStamp"

#Region "Names"
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return PrimaryKeyFieldName
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return String.Empty
        End Get
    End Property
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Return Data.Nz(mDataRow(DisplayMember), String.Empty)
        End Get
    End Property
    ''' <summary>
    ''' OpenRecord appends its own WHERE clause, so an override must return a statement that a WHERE
    ''' can follow.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT * FROM " & TableName
    End Function
    Public Overrides Function GetFieldNames() As String()
        ' The order of these names follows mDataTable's columns and feeds InitDataRow and
        ' FetchListTestUnique.
        Return mDataTable.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray
    End Function
#End Region

#Region "Record"
    ''' <summary>
    ''' ID is the key in the current row, while OldId holds the key that is stored. Updates are
    ''' matched on OldId.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            Return mDataRow(PrimaryKeyFieldName)
        End Get
        Set(value As Object)
            mDataRow(PrimaryKeyFieldName) = value
        End Set
    End Property
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            Data.RecordDataToDataRow(value, mDataRow)
        End Set
    End Property
    ''' <summary>
    ''' With OldId set to 0 and mbIsNew set, the next save inserts.
    ''' </summary>
    Public Overrides Sub AddNew()
        CreateDataRow()
        ' As the other Core records do; edit screens load their lists by this date.
        If mDataTable.Columns.Contains("CreatedDateTime") Then mDataRow("CreatedDateTime") = Now
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
    End Sub
    ''' <summary>
    ''' The column values stay, but the key and flags are reset, so the next save inserts a copy.
    ''' IsTimeStampCurrent treats it as new.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ID = 0
    End Sub
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        InitDataRow(dataRow, mDataRow, GetFieldNames())
    End Sub
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Return OpenRecordByCommand(KeyCommand(GetOpenRecordSelect() & $" WHERE [{PrimaryKeyFieldName}] = @Id", value))
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        Using cmd As DbCommand = KeyCommand($"SELECT COUNT(*) FROM {TableName} WHERE [{PrimaryKeyFieldName}] = @Id", value)
            ' COUNT(*) is read with a default of 0, so any failed or empty result counts as
            ' absent.
            Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0) > 0
        End Using
    End Function
    ''' <summary>
    ''' A new record, or one without a ConcurTimeStamp column, is current; otherwise the stored row must
    ''' still carry the time stamp it was read with.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' New records have no stored row to compare against, and tables without the column have no
        ' stamp.
        If mbIsNew OrElse Not mDataTable.Columns.Contains(TIMESTAMP_FIELDNAME) Then Return True
        ' The check matches OldId against the stamp held in mDataRow. If two sessions read stamp X
        ' and one saves, the stored stamp changes to Y, so the other's count is 0 and its save is
        ' blocked.
        Using cmd As DbCommand = KeyCommand($"SELECT COUNT(*) FROM {TableName} WHERE [{PrimaryKeyFieldName}] = @Id AND [{TIMESTAMP_FIELDNAME}] = @TimeStamp", OldId)
            mSysArgs.Db.AddInParameter(cmd, "@TimeStamp", DbType.Binary, mDataRow(TIMESTAMP_FIELDNAME))
            Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0) > 0
        End Using
    End Function
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' A stale stamp stops the save before any SQL write.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(TIMESTAMP_FIELDNAME, ConcurrencyErrorMessage))
        Return errors
    End Function
#End Region

#Region "Lists"
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
        Return FetchList(filterArgs, "SELECT * FROM " & TableName, Data.CreateWhereFromArrayList(filterArgs), orderBySQL, String.Empty)
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(Nothing)
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' DisplayMember is placed into ORDER BY without brackets.
        Return CType(FetchList(filterArgs, $" ORDER BY {DisplayMember}"), DataTable)
    End Function
    ''' <summary>
    ''' Key as [ID] and display column as [Name], ordered by name.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(Nothing)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' The columns are named ID and Name whatever the table's own names are.
        Return FetchListForComboControl(filterArgs, $"SELECT {PrimaryKeyFieldName} AS [ID], {DisplayMember} AS [Name] FROM {TableName}", Data.CreateWhereFromArrayList(filterArgs), $" ORDER BY {DisplayMember}", String.Empty)
    End Function
    ''' <summary>
    ''' Records not deleted before the date, for a combo (see FetchListForComboControl).
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        ' The ">=" filter keeps records whose DeletedDate is on or after the given date.
        filterArgs.SetFilter(TableName, DeletedDateFieldName, DbType.DateTime, value, ">=")
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' True when no other row of the grid's table holds the same values in every record column the grid shows
    ''' (the key, time stamp and creation time aside); a class with a natural key narrows this to that key.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The key, time stamp and creation time are left out because they differ on every row and
        ' would make any row unique.
        Dim fields As String() = GetMappedFieldNames(GetFieldNames().Where(Function(f) f <> PrimaryKeyFieldName AndAlso f <> TIMESTAMP_FIELDNAME AndAlso f <> "CreatedDateTime").ToArray)
        ' Only names the grid table actually contains are compared, so record columns the grid
        ' does not show are ignored.
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields.Where(Function(f) datTable.Columns.Contains(f)).ToArray)
    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' The DataSet is named after fetchName and holds one unordered table from FetchList.
        Dim ds As New DataSet(fetchName)
        ds.Tables.Add(CType(FetchList(filterArgs), DataTable))
        Return ds
    End Function
    ''' <summary>
    ''' Records whose column equals the value; a date excludes those deleted before it.
    ''' </summary>
    Protected Function ListAsDataTableByField(ByVal fieldName As String, ByVal value As Object, Optional ByVal deletedAfter As Date = Nothing) As DataTable
        ' The field name is placed into the SQL as a bracketed identifier, and the value goes in
        ' as a parameter.
        Dim sql As String = $"SELECT * FROM {TableName} WHERE [{fieldName}] = @Value"
        ' The default Nothing is Date.MinValue, so passing MinValue means no deleted-date
        ' condition.
        If deletedAfter <> Nothing Then sql &= $" AND [{DeletedDateFieldName}] >= @DeletedAfter"
        Using cmd As DbCommand = mSysArgs.Db.GetSqlStringCommand(sql)
            mSysArgs.Db.AddInParameter(cmd, "@Value", DbType.Object, value)
            If deletedAfter <> Nothing Then mSysArgs.Db.AddInParameter(cmd, "@DeletedAfter", DbType.DateTime, deletedAfter)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function
    ''' <summary>
    ''' The records of ListAsDataTableByField as objects of the derived type.
    ''' </summary>
    Protected Function ListByField(Of T As BaseTableBusinessClass)(ByVal fieldName As String, ByVal value As Object, Optional ByVal deletedAfter As Date = Nothing) As List(Of T)
        Dim list As New List(Of T)
        For Each row As DataRow In ListAsDataTableByField(fieldName, value, deletedAfter).Rows
            ' T must have a constructor taking (ISystemArguments, DbTransaction), and each item
            ' shares this transaction.
            Dim item As T = CType(Activator.CreateInstance(GetType(T), mSysArgs, mDbTransaction), T)
            ' Each item is filled from the row already read, so no extra query runs per item.
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function
    Protected Function RecordCountByField(ByVal fieldName As String, ByVal value As Object, Optional ByVal deletedAfter As Date = Nothing) As Integer
        ' The count comes from loading every matching row.
        Return ListAsDataTableByField(fieldName, value, deletedAfter).Rows.Count
    End Function
#End Region

#Region "Save"
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is taken before saving, because mbIsNew is cleared afterwards.
        Dim action As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.Added, IObjectEvents.zalbeRexAction.Modified)
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        If errors.Count > 0 Then Return New MethodResult(errors)
        ' With no changes there is no database write, no audit and no broadcast.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Try
            Using cmd As DbCommand = SaveRecordDbCommandCreate(mSysArgs.Db, mbIsNew)
                Using dr As DbDataReader = Data.ExecuteReader(mSysArgs, mDbTransaction, cmd)
                    ' No result row means the UPDATE matched nothing, either because the stamp
                    ' changed or the row is gone. The caller must reopen the record.
                    If Not dr.Read() Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired, ConcurrencyErrorMessage)
                    End If
                    ' Column 0 is the stored key (a new identity value, the Guid or the WhereId),
                    ' and column 1 is the new stamp or NULL.
                    ID = dr(0)
                    If mDataTable.Columns.Contains(TIMESTAMP_FIELDNAME) Then mDataRow(TIMESTAMP_FIELDNAME) = dr(1)
                End Using
            End Using
            ' The audit runs before AcceptChanges, while the row still holds its changes.
            ' Afterwards HasChanges is false, and OldId points later updates at the stored key.
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            OldId = ID
            mbIsNew = False
            If broadCastEvents Then Broadcast(action, ID)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' If an exception occurs, mbIsNew and OldId stay as they were, so a retry repeats the
            ' same insert or update.
            Return New MethodResult("Error Saving " & ClassNameAsWords, ex)
        End Try
    End Function
    ''' <summary>
    ''' Every column but the key and the time stamp, as [Column] = @Column parameters.
    ''' </summary>
    Private Function WritableColumns() As List(Of DataColumn)
        ' The key is written only when it is a Guid, since other keys are generated by the
        ' database. For AppUserConnection, every column is written except AppUserConnectionId and
        ' ConcurTimeStamp.
        Return mDataTable.Columns.Cast(Of DataColumn).Where(Function(c) (c.ColumnName <> PrimaryKeyFieldName OrElse KeyIsGuid) AndAlso c.ColumnName <> TIMESTAMP_FIELDNAME).ToList
    End Function
    ''' <summary>
    ''' A Guid key is made here and inserted with the record; other keys are identity columns.
    ''' </summary>
    Private ReadOnly Property KeyIsGuid As Boolean
        Get
            Return mDataTable.Columns(PrimaryKeyFieldName).DataType Is GetType(Guid)
        End Get
    End Property
    Private Function TimeStampSelect(ByVal keyExpression As String) As String
        Dim stamp As String = If(mDataTable.Columns.Contains(TIMESTAMP_FIELDNAME), TIMESTAMP_FIELDNAME, "NULL")
        ' The command starts with "; " so it can follow the write. For an identity key it reads
        ' "SELECT CAST(SCOPE_IDENTITY() AS INT), ConcurTimeStamp FROM ... WHERE [key] =
        ' CAST(SCOPE_IDENTITY() AS INT)", and the second column is NULL when the table has no
        ' stamp.
        Return $"; SELECT {keyExpression}, {stamp} FROM {TableName} WHERE [{PrimaryKeyFieldName}] = {keyExpression}"
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim cols As List(Of DataColumn) = WritableColumns()
        ' This must happen before the parameters are added, because the @key parameter reads its
        ' value from mDataRow.
        If KeyIsGuid AndAlso Guid.Empty.Equals(Data.Nz(ID, Guid.Empty)) Then ID = Guid.NewGuid
        Return MyDb.GetSqlStringCommand($"INSERT INTO {TableName} ({String.Join(", ", cols.Select(Function(c) $"[{c.ColumnName}]"))}) VALUES ({String.Join(", ", cols.Select(Function(c) "@" & c.ColumnName))})" &
                                        TimeStampSelect(If(KeyIsGuid, "@" & PrimaryKeyFieldName, "CAST(SCOPE_IDENTITY() AS INT)")))
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        ' With the stamp condition, a stale record updates zero rows.
        Dim sql As String = $"UPDATE {TableName} SET {String.Join(", ", WritableColumns.Select(Function(c) $"[{c.ColumnName}] = @{c.ColumnName}"))} WHERE [{PrimaryKeyFieldName}] = @WhereId"
        If mDataTable.Columns.Contains(TIMESTAMP_FIELDNAME) Then sql &= $" AND [{TIMESTAMP_FIELDNAME}] = @OldTimeStamp"
        ' Substring(1) drops the leading ";", which gives "IF @@ROWCOUNT > 0 SELECT ...". The key
        ' and stamp come back only when a row was updated.
        Dim cmd As DbCommand = MyDb.GetSqlStringCommand(sql & "; IF @@ROWCOUNT > 0" & TimeStampSelect("@WhereId").Substring(1))
        ' OldId is used so that a changed Guid key still finds the stored row.
        MyDb.AddInParameter(cmd, "@WhereId", DbType.Object, OldId)
        If mDataTable.Columns.Contains(TIMESTAMP_FIELDNAME) Then MyDb.AddInParameter(cmd, "@OldTimeStamp", DbType.Binary, mDataRow(TIMESTAMP_FIELDNAME))
        Return cmd
    End Function
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand = If(bIsInsert, CreateInsertDbCommand(MyDb), CreateUpdateDbCommand(MyDb))
        ' Parameters are added after the command is built, so they pick up a Guid assigned in
        ' CreateInsertDbCommand.
        SaveRecordDbCommandCreateAddParameters(MyDb, cmd, bIsInsert)
        Return cmd
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        For Each col As DataColumn In WritableColumns()
            Dim value As Object = mDataRow(col)
            ' A creation time that was never set is filled in at insert.
            If col.ColumnName = "CreatedDateTime" AndAlso bIsInsert AndAlso IsDBNull(value) Then value = Now
            ' Byte arrays such as the stamp are bound as binary, and all other values as
            ' DbType.Object.
            MyDb.AddInParameter(MyDbCommand, "@" & col.ColumnName, If(col.DataType Is GetType(Byte()), DbType.Binary, DbType.Object), value)
        Next
    End Sub
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' Unlike PerformGenericOperation, this throws instead of returning a failure.
        Throw New NotSupportedException("SaveCheckedListData not supported for " & GetTypeName())
    End Function
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        errmsg = $"{methodName} is not supported by {GetTypeName()}."
        Return False
    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
        errmsg = $"{fetchName} is not supported by {GetTypeName()}."
        Return False
    End Function
#End Region

#Region "Delete"
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' These hooks allow every delete and remove no children, unless a derived class overrides
        ' them.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
    ''' <summary>
    ''' Checks DeleteRecordOK and removes the children, then stamps the deleted date (or removes the
    ''' row when the table has none or EnforceDelete is set).
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult = DeleteRecordOK(value, ignoreWarnings)
        If Not result.IsSuccessful Then Return result
        result = DeleteChildren(value, broadCastEvents, ignoreWarnings)
        If Not result.IsSuccessful Then Return result
        Try
            Dim sql As String = $"DELETE FROM {TableName} WHERE [{PrimaryKeyFieldName}] = @Id"
            ' The record is stamped with the database server's GETDATE() instead of being removed,
            ' unless the table lacks DeletedDate or EnforceDelete is set.
            If mDataTable.Columns.Contains("DeletedDate") AndAlso Not EnforceDelete Then sql = $"UPDATE {TableName} SET [DeletedDate] = GETDATE() WHERE [{PrimaryKeyFieldName}] = @Id"
            Using cmd As DbCommand = KeyCommand(sql, value)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error Deleting " & ClassNameAsWords, ex)
        End Try
    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(Me, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' An empty filter selects every record, with events broadcast and warnings ignored.
        Return DeleteRecordsByFilterArguments(New FilterArguments, True, True)
    End Function
    ''' <summary>
    ''' Deletes each record whose column equals the value.
    ''' </summary>
    Protected Function DeleteRecordsByField(ByVal fieldName As String, ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' All matching rows, including already-deleted ones, are loaded first. Each one goes
        ' through DeleteRecord so its hooks run, and the loop stops at the first failure.
        For Each row As DataRow In ListAsDataTableByField(fieldName, value).Rows
            Dim result As IMethodResult = DeleteRecord(row(PrimaryKeyFieldName), broadCastEvents, ignoreWarnings)
            If Not result.IsSuccessful Then Return result
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
#End Region

    ''' <summary>
    ''' A text command with the key value as parameter @Id.
    ''' </summary>
    Private Function KeyCommand(ByVal sql As String, ByVal keyValue As Object) As DbCommand
        Dim cmd As DbCommand = mSysArgs.Db.GetSqlStringCommand(sql)
        ' DbType.Object lets the same command take integer or Guid keys.
        mSysArgs.Db.AddInParameter(cmd, "@Id", DbType.Object, keyValue)
        Return cmd
    End Function

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
End Class
