' Drives a single-table record from the column list that a subclass builds in mDataTableInit. The
' current record lives in mDataRow, while mbIsNew and OldId decide whether SaveRecord inserts or
' updates and which key the update and timestamp check aim at. SaveRecord validates, checks the
' timestamp and builds its command through SaveRecordDbCommandCreate and the parameter method. It
' then runs the command, copies the new key and timestamp back from output parameters, audits and
' accepts changes. The list, combo and delete methods turn filter arguments into commands, and
' ListAs wraps each row in a new instance that shares this object's transaction.
Imports System.Data.Common
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object over one table whose columns are those of mDataTableInit: the first column is the
''' identity key, and ConcurTimeStamp and CreatedDateTime are read back but never written. The
''' insert, update, open and list statements are built from the column list, with every value
''' passed as a parameter.
''' </summary>
Public MustInherit Class TableBusinessClass
    Inherits BaseBusinessClass

    ''' <summary>
    ''' SaveRecord files this message under the ConcurTimeStamp field when IsTimeStampCurrent
    ''' returns False, so a stale record fails as a validation error before any SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region " Class Contructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' This is computed once per object; when it is False, ParentFilterArguments ignores its
        ' deletedDate argument.
        UsesDeletedDate = mDataTable.Columns.Contains("DeletedDate")
    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            ' The first column declared in mDataTableInit is the key, for example
            ' SupplierSpecificBrandId.
            Return mDataTable.Columns(0).ColumnName
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return PrimaryKeyFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DisplayMember
        End Get
    End Property

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The display column is converted to text; a BrandId of 12 gives "12".
            Return Convert.ToString(mDataRow(DisplayMember))
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides Property ID As Object
        Get
            ' A null key reads as 0, and OpenRecord, DeleteRecord and the RecordData setter all
            ' treat 0 as "no record".
            If IsDBNull(mDataRow(PrimaryKeyFieldName)) Then Return 0
            Return mDataRow(PrimaryKeyFieldName)
        End Get
        Set(ByVal value As Object)
            mDataRow(PrimaryKeyFieldName) = If(value Is Nothing, DBNull.Value, value)
        End Set
    End Property

    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' This returns Nothing rather than casting when the table has no timestamp column or
            ' the stored value is null.
            If Not mDataTable.Columns.Contains("ConcurTimeStamp") OrElse IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created when none exists, so a dictionary can be loaded into a fresh
            ' object.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId records the loaded key, which the update's WHERE clause and IsTimeStampCurrent
            ' use later.
            OldId = ID
            ' A key of 0, including a null key read through ID, makes the next save an insert.
            mbIsNew = (CInt(ID) = 0)
        End Set
    End Property

    ''' <summary>
    ''' The columns written by insert and update: all but the key, ConcurTimeStamp and CreatedDateTime.
    ''' </summary>
    Private ReadOnly Property WrittenColumns As IEnumerable(Of DataColumn)
        Get
            ' Skip(1) drops the key column; for SupplierSpecificBrand this leaves SupplierId,
            ' BrandId and DeletedDate.
            Return mDataTable.Columns.Cast(Of DataColumn).Skip(1).Where(Function(c) c.ColumnName <> "ConcurTimeStamp" AndAlso c.ColumnName <> "CreatedDateTime")
        End Get
    End Property

#End Region

#Region " Methods "

    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Each optional column is set only if the table declares it, so tables without these
        ' columns still work.
        If mDataTable.Columns.Contains("CreatedDateTime") Then mDataRow("CreatedDateTime") = DateTime.Now
        If mDataTable.Columns.Contains("DeletedDate") Then mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' The other values are kept and only the key is cleared, so the next SaveRecord inserts a
        ' copy as a new record.
        mDataRow(PrimaryKeyFieldName) = 0
    End Sub

    Public Overrides Function GetFieldNames() As String()
        Return mDataTable.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' The base overload receives a fresh row from CreateDataRow and the full column list.
        InitDataRow(dataRow, CreateDataRow(), GetFieldNames())
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' This selects every column in declared order, for example "SELECT
        ' SupplierSpecificBrandId, SupplierId, BrandId, DeletedDate, CreatedDateTime,
        ' ConcurTimeStamp FROM [dbo].[SupplierSpecificBrand]".
        Return "SELECT " & String.Join(", ", GetFieldNames()) & " FROM " & TableName
    End Function

    ''' <summary>
    ''' Filter arguments on the key alone.
    ''' </summary>
    Protected Function KeyFilterArguments(ByVal value As Object) As IFilterArguments
        Dim filterArgs As IFilterArguments = CreateInstanceOfFilterArguments()
        filterArgs.ClearFilterParameters()
        ' The value must convert to Integer, because the key filter is typed Int32.
        filterArgs.FilterParameters.Add(New FilterParameter(TableName, PrimaryKeyFieldName, DbType.Int32, CInt(value)))
        Return filterArgs
    End Function

    ''' <summary>
    ''' Filter arguments for the records whose fieldName holds value, and when the table keeps
    ''' deleted records, whose DeletedDate is on or after deletedDate.
    ''' </summary>
    Protected Function ParentFilterArguments(ByVal fieldName As String, ByVal value As Integer, Optional ByVal deletedDate As DateTime? = Nothing) As IFilterArguments
        Dim filterArgs As IFilterArguments = CreateInstanceOfFilterArguments()
        filterArgs.ClearFilterParameters()
        filterArgs.FilterParameters.Add(New FilterParameter(TableName, fieldName, DbType.Int32, value))
        ' Both conditions are needed: a date must be supplied and the table must have a
        ' DeletedDate column.
        If deletedDate.HasValue AndAlso UsesDeletedDate Then
            filterArgs.FilterParameters.Add(New FilterParameter(TableName, "DeletedDate", DbType.DateTime, deletedDate.Value, ">="))
        End If
        Return filterArgs
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Zero is rejected here rather than queried, because it marks an unsaved record.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        Return OpenRecordByFilterArguments(KeyFilterArguments(value))
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull is rejected before KeyFilterArguments tries CInt on it.
        If IsDBNull(value) Then Return False
        Return RecordExists(KeyFilterArguments(value))
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is captured now because mbIsNew is set to False after a successful save, and
        ' the audit and broadcast need the original kind.
        Dim action As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.raNew, IObjectEvents.zalbeRexAction.raEdit)
        ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        If errors.Count > 0 Then Return New MethodResult(errors)
        ' When nothing has changed, Success is returned without touching the database, and the
        ' audit and broadcast are skipped.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Try
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows affected means the WHERE clause matched nothing, because the key or the
            ' timestamp changed underneath. The caller is then told to reopen the record.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseConcurrency)
            End If
            ' Only an insert needs ReturnId, because an update's ReturnId is just @WhereId, which
            ' is already in the row.
            If mbIsNew Then mDataRow(PrimaryKeyFieldName) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            ' The timestamp read back here is the one the next update's WHERE clause must match.
            If mDataTable.Columns.Contains("ConcurTimeStamp") Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(action, ID)
            ' OldId moves to the saved key so a later update targets this record.
            OldId = ID
            mbIsNew = False
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' Any exception during the write comes back as a failed result naming the class, not
            ' as a thrown error.
            Return New MethodResult("Error Saving " & ClassNameAsWords, ex)
        End Try
    End Function

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' SaveRecord passes mbIsNew as bIsInsert, so the command text and the parameter directions
        ' agree.
        Dim myDbCommand As DbCommand = If(mbIsNew, CreateInsertDbCommand(myDb), CreateUpdateDbCommand(myDb))
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        For Each column As DataColumn In WrittenColumns
            ' Each parameter name equals its column name, which matches the @name placeholders
            ' that the insert and update builders write.
            myDb.AddInParameter(myDbCommand, column.ColumnName, ColumnDbType(column), mDataRow(column))
        Next
        If mDataTable.Columns.Contains("ConcurTimeStamp") Then
            ' The parameter is added through SqlCommand so it can take a SQL binary type and size;
            ' this cast requires the command to come from the SqlClient provider.
            Dim sqlParameter As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' On insert the stamp is output only. On update the same parameter carries the old
            ' stamp into the WHERE clause and receives the new one.
            sqlParameter.Direction = If(bIsInsert, ParameterDirection.Output, ParameterDirection.InputOutput)
            If Not bIsInsert Then sqlParameter.Value = ConcurTimeStamp
        End If
        ' Both the insert and the update text assign @ReturnId, so this output parameter is always
        ' added.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Private Shared Function ColumnDbType(ByVal column As DataColumn) As DbType
        ' Types not listed fall to Binary; for example, a DateTime column maps to DbType.DateTime
        ' and a Byte() column maps to Binary.
        Select Case Type.GetTypeCode(column.DataType)
            Case TypeCode.Int32 : Return DbType.Int32
            Case TypeCode.Int16 : Return DbType.Int16
            Case TypeCode.Int64 : Return DbType.Int64
            Case TypeCode.Decimal : Return DbType.Decimal
            Case TypeCode.Double : Return DbType.Double
            Case TypeCode.Boolean : Return DbType.Boolean
            Case TypeCode.DateTime : Return DbType.DateTime
            Case TypeCode.String : Return DbType.String
            Case Else : Return DbType.Binary
        End Select
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim names As String() = WrittenColumns.Select(Function(c) c.ColumnName).ToArray
        Dim sCommand As New StringBuilder()
        ' For SupplierSpecificBrand this builds "INSERT INTO
        ' [dbo].[SupplierSpecificBrand](SupplierId, BrandId, DeletedDate) VALUES(@SupplierId,
        ' @BrandId, @DeletedDate)".
        sCommand.Append("INSERT INTO " & TableName & "(" & String.Join(", ", names) & ") VALUES(@" & String.Join(", @", names) & ")")
        sCommand.Append("; SELECT @ReturnId = SCOPE_IDENTITY()")
        ' SCOPE_IDENTITY gives the key just inserted in this batch, so the new row's stamp is read
        ' from that row.
        If mDataTable.Columns.Contains("ConcurTimeStamp") Then sCommand.Append(", @ConcurTimeStamp = ConcurTimeStamp FROM " & TableName & " WHERE " & PrimaryKeyFieldName & " = SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sCommand.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sCommand As New StringBuilder()
        ' For SupplierSpecificBrand the SET list is "SupplierId = @SupplierId, BrandId = @BrandId,
        ' DeletedDate = @DeletedDate".
        sCommand.Append("UPDATE " & TableName & " SET " & String.Join(", ", WrittenColumns.Select(Function(c) c.ColumnName & " = @" & c.ColumnName)))
        sCommand.Append(" WHERE " & PrimaryKeyFieldName & " = @WhereId")
        If mDataTable.Columns.Contains("ConcurTimeStamp") Then
            ' Matching on the stamp makes a concurrent edit update zero rows, which SaveRecord
            ' reports as DatabaseConcurrency.
            sCommand.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
            sCommand.Append("; SELECT @ReturnId = @WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TableName & " WHERE " & PrimaryKeyFieldName & " = @WhereId")
        Else
            sCommand.Append("; SELECT @ReturnId = @WhereId")
        End If
        Dim command As DbCommand = myDb.GetSqlStringCommand(sCommand.ToString)
        ' WhereId comes from OldId rather than ID, so the update targets the key the record was
        ' loaded with.
        myDb.AddInParameter(command, "WhereId", DbType.Int32, OldId)
        Return command
    End Function

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Tables without a timestamp column always pass this check.
        If Not mDataTable.Columns.Contains("ConcurTimeStamp") Then Return True
        Dim filterArgs As IFilterArguments = KeyFilterArguments(OldId)
        ' The check pairs OldId with the stamp currently held in the row.
        filterArgs.FilterParameters.Add(New FilterParameter(TableName, "ConcurTimeStamp", DbType.Binary, ConcurTimeStamp))
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' This level has no rules, and SaveRecord treats an empty list as passing.
        Return New List(Of IValidateRecordResult)
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ClassNameAsWords & " has no checked list data.")
    End Function

#End Region

#Region " Delete Methods "

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No pre-delete checks are made at this level.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero; a Long 0, for example, does not match.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " record where " & PrimaryKeyFieldName & " has not been specified.")
        End If
        ' A single id is wrapped in an array, and this object's EnforceDelete setting is passed
        ' through.
        Return DeleteRecordsByIds({value}, broadCastEvents, ignoreWarnings, EnforceDelete)
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(Me, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter arguments are used as created, with no key or parent filter added.
        Return DeleteRecordsByFilterArguments(CreateInstanceOfFilterArguments(), True, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region

#Region " Get Multiple Record(s) "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(CreateInstanceOfFilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Using disposes the command once the table has been filled.
        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, GetOpenRecordSelect(), "")
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
    End Function

    ''' <summary>
    ''' One object per record that filterArgs selects.
    ''' </summary>
    Protected Function ListAs(Of T As {TableBusinessClass})(ByVal filterArgs As IFilterArguments) As List(Of T)
        Dim list As New List(Of T)
        For Each row As DataRow In ListAsDataTable(filterArgs).Rows
            ' T must have a (ISystemArguments, DbTransaction) constructor, or Activator throws;
            ' each item shares this object's arguments and transaction.
            Dim item As T = CType(Activator.CreateInstance(GetType(T), mSysArgs, mDbTransaction), T)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(CreateInstanceOfFilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' For SupplierSpecificBrand this gives "SELECT SupplierSpecificBrandId AS [ID], BrandId AS
        ' [Description] FROM [dbo].[SupplierSpecificBrand]", ordered by BrandId.
        Dim sqlSelect As String = "SELECT " & PrimaryKeyFieldName & " AS [ID], " & DisplayMember & " AS [Description] FROM " & TableName
        Return FetchListForComboControl(filterArgs, sqlSelect, Data.CreateWhereFromArrayList(filterArgs), " ORDER BY " & DisplayMember, String.Empty)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing argument becomes empty filter arguments, so the call lists without a filter.
        If filterArgs Is Nothing Then filterArgs = CreateInstanceOfFilterArguments()
        Return FetchList(filterArgs, GetOpenRecordSelect(), Data.CreateWhereFromArrayList(filterArgs), orderBySql, String.Empty)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' No named data sets exist at this level, so every fetch name throws.
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Generic operations are not supported; the method returns False with a message naming the
        ' method and the type.
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

#End Region

End Class
