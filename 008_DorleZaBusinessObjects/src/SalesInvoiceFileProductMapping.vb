' Holds one row of the SalesInvoiceFileProductMapping table, which ties a product id to a trimmed
' mapping code and an integer import format, and keeps it in the single DataRow mDataRow whose
' columns and defaults come from mDataTableInit. Reads, counts and deletes describe their
' conditions through the nested FilterArguments, which the base-class command helpers turn into a
' WHERE clause. A save runs ValidateRecord, then ValidateRecordUsingDatabase, then an INSERT or
' UPDATE whose ConcurTimeStamp round-trip detects concurrent edits. For the two web client types,
' saving, deleting, listing and generic operations are handed to mSysArgs.DalvaVanProvider instead
' of local SQL. Property getters read mDataRow directly, so AddNew, OpenRecord or RecordData must
' supply a row first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Every data property is a thin wrapper over a column of mDataRow, so the row is the single source
''' of state; OldId and mbIsNew decide whether the next save updates the row it was opened as or
''' inserts a new one.
''' </summary>
<DataContract()> Public Class SalesInvoiceFileProductMapping
  Inherits BaseBusinessClass

#Region "Constants"
  ''' <summary>
  ''' Serves both as a property name and as a column name: GetPropertysFieldName matches it against
  ''' member names, FieldNames.MappingCode reuses it as the column, and FindMember and DisplayMember
  ''' return it.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "MappingCode"
  Public Const ClassNameToText As String = "Sales Invoice File Product Mapping"
  Public Const TABLE_NAME As String = "[dbo].[SalesInvoiceFileProductMapping]"
  ''' <summary>
  ''' Added as a validation error by ValidateRecordUsingDatabase when IsTimeStampCurrent finds that
  ''' the stored ConcurTimeStamp no longer matches the one this object holds.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' Has no WHERE clause; ListAsDataTable passes it to CreateCommand together with the filter's
  ''' WHERE text and LIST_SQL_ORDER_BY, and the [Mapping Code] alias is the column name that callers
  ''' of the resulting DataTable see.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT SalesInvoiceFileProductMappingId, MappingCode As [Mapping Code] FROM [dbo].[SalesInvoiceFileProductMapping]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MappingCode"
#End Region

#Region "Variables/Objects"
  ''' <summary>
  ''' Cache behind the Product property; it is created on first access and reopened whenever its ID
  ''' stops matching ProductId.
  ''' </summary>
  Private mProduct As Product
  ''' <summary>
  ''' When True, a new record skips the duplicate-count query in ValidateRecordUsingDatabase;
  ''' existing records are still checked, and the timestamp check runs either way.
  ''' </summary>
  Public SkipDbUniquesness As Boolean
#End Region

#Region "Constructors"
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs after the base setup and records the readable class name used in delete messages, and
  ''' flags the class as using a DeletedDate column.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

#End Region

#Region "Functions/Subs"

#Region "Methods"

#Region "Filtering"
  ''' <summary>
  ''' Returns the nested FilterArguments, so callers get the constructor's default deleted-date
  ''' parameter instead of a bare filter.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

  ''' <summary>
  ''' Translates a property name from a filter expression into its column, e.g. "ID" gives
  ''' "SalesInvoiceFileProductMappingId" and "MappingCode" gives "MappingCode"; the match is on
  ''' m.Name only, so the member's declaring type is never checked.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return FieldNames.Id
      Case "ProductId"
        Return FieldNames.ProductId
      Case DISPLAY_FIELDNAME
        Return FieldNames.MappingCode
      Case "DeletedDate"
        Return FieldNames.DeletedDate
      Case "CreatedDateTime"
        Return FieldNames.CreatedDateTime
      Case "ConcurTimeStamp"
        Return FieldNames.ConcurTimeStamp
      Case "ImportFormat"
        Return FieldNames.ImportFormat
      ' Any other name, for example "Product" or "RecordData", cannot be filtered on and raises
      ' NotSupportedException with that name in the message.
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Each property setter adds one condition on a column of TABLE_NAME through SetFilter, and each
  ''' getter reads that condition's value back, passing the fallback given as the third argument for
  ''' when none was set.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Every new instance starts with the default DeletedDate parameter; only callers that call
    ''' ClearFilterParameters afterwards drop it.
    ''' </summary>
    Public Sub New()
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

    ''' <summary>
    ''' Write-only: the whole list is handed to SetFilter on the MappingCode column with the "="
    ''' operator, and nothing is stored that could be read back.
    ''' </summary>
    Public WriteOnly Property MappingCodes As List(Of String)
      Set(value As List(Of String))
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' The optional argument chooses the comparison, so Id("&lt;&gt;") = 12 adds a not-equal
    ''' condition, as ValidateRecordUsingDatabase does to leave the record itself out of its count.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
      End Set
    End Property


    Public Property ProductId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property MappingCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MappingCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.MappingCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Adds a from/to condition on DeletedDate through SetDateRange, so no operator argument is
    ''' taken.
    ''' </summary>
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Compared as a binary value; IsTimeStampCurrent sets this together with Id to find out
    ''' whether the stored row still carries the same timestamp.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' Holds the integer code stored in ImportFormat; the values 1 and 2 are the ones listed in
    ''' SalesInvoiceImportFormat and in the CASE of FetchList.
    ''' </summary>
    Public Property ImportFormat(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ImportFormat, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ImportFormat, DbType.Int32, value, arithOperator)
      End Set
    End Property

  End Class
#End Region

#Region "New"

  ''' <summary>
  ''' Starts an unsaved record: OldId 0 and mbIsNew True make the next SaveRecord build an INSERT,
  ''' and CreateDataRow supplies the column defaults, such as ProductId -1 and ImportFormat 0, which
  ''' ValidateRecord rejects until they are set.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    ' CreatedDateTime is not in the column list of CreateInsertDbCommand, so this local time stays
    ' in memory only and the insert does not write it.
    mDataRow(FieldNames.CreatedDateTime) = Date.Now
    mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
  End Sub

#End Region

#Region "Clone"
  ''' <summary>
  ''' Keeps every other column value but zeroes Id and marks the object new, so the next save
  ''' inserts a copy; the old ConcurTimeStamp is not sent, because an insert uses an output-only
  ''' timestamp parameter.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow(FieldNames.Id) = 0
  End Sub
#End Region

#Region "Record Exists/Open"
  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' A DBNull value gives False without a query; any other value goes through CInt, so a value that
  ''' cannot be converted raises an exception, and the filter is cleared before Id is set so only
  ''' the id condition applies.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) = True Then
      RecordExists = False
    Else
      Dim filterArgs As New FilterArguments()
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      RecordExists = Me.RecordExists(filterArgs)
    End If
  End Function

#Region "InitDataRow"
  ''' <summary>
  ''' A throwaway instance is built only to get a fresh row carrying the defaults from
  ''' mDataTableInit, which the base InitDataRow overload uses together with the full field list to
  ''' fill the caller's row.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim dRow As DataRow = New SalesInvoiceFileProductMapping(mSysArgs, mDbTransaction).mDataTable.NewRow()
    InitDataRow(dataRow, dRow, FieldNames.ToArray())
  End Sub
#End Region

  ''' <summary>
  ''' Looks up the id by code through the base generic helper, fixing the id type to Integer.
  ''' </summary>
  Public Overloads Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' CInt of Nothing is 0 in Visual Basic, so both Nothing and 0 are turned away with an
  ''' UnexpectedError result before any query is run.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      OpenRecord = New MethodResult(IMethodResult.MethodResultStatus.UnexpectedError, "Unable to open record where Id has not been specified.")
      Exit Function
    End If
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id = CInt(value)
    End With
    OpenRecord = Me.OpenRecordByFilterArguments(filterArgs)
  End Function


  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Opens the record matching both ProductId and MappingCode; the cleared filter means the default
  ''' deleted-date condition does not apply.
  ''' </summary>
  Public Function OpenRecordByProductIdMappingCode(productId As Integer, mappingCode As String) As IMethodResult
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ProductId() = productId
      .MappingCode() = mappingCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Checks the ProductId and MappingCode pair, the same pair FetchListTestUnique treats as unique,
  ''' whereas the duplicate check made on save counts ProductId and ImportFormat.
  ''' </summary>
  Public Function RecordExistsForProductIdMappingCode(productId As Integer, mappingCode As String) As Boolean
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ProductId() = productId
      .MappingCode() = mappingCode
    End With
    Return RecordExists(filterArgs)
  End Function

#End Region

#Region "Save"
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Returns Failed or a validation result without writing when checks fail, Successful without a
  ''' query when nothing changed, RecordChanged when the update matched no row, and an error result
  ''' when any exception is thrown.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    ' The insert or update action is chosen before saving because mbIsNew is cleared after a
    ' successful save, and the audit and broadcast must still report an insert.
    Dim myRtn As IMethodResult = New MethodResult
    Dim eventAction As IObjectEvents.zalbeRexAction
    If mbIsNew = True Then
      eventAction = IObjectEvents.zalbeRexAction.InsertRecord
    Else
      eventAction = IObjectEvents.zalbeRexAction.UpdateRecord
    End If
    Select Case mSysArgs.ClientType
      ' Web clients bypass local validation and SQL. DalvaVanProvider saves the record, and events
      ' are broadcast only after it reports success.
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebClientOnline
        Dim clientMethodResult = New MethodResult
        If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, clientMethodResult.ErrorMessage) Then
          clientMethodResult.Result = IMethodResult.MethodResultStatus.Failed
          Return clientMethodResult
        End If
        If broadCastEvents Then
          Broadcast(eventAction, ID)
        End If
        clientMethodResult.Result = IMethodResult.MethodResultStatus.Successful
        Return clientMethodResult
    End Select
    ' Reset on every local save; it is set again only when the write touches no rows, telling the
    ' caller to reload before retrying.
    ReOpenRequired = False
    ' ValidateRecord runs first without the database, then ValidateRecordUsingDatabase adds its
    ' findings to the same list, so every error from both passes is returned together.
    Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
    ValidateRecordUsingDatabase(errors)
    If errors.Count > 0 Then
      Return New MethodResult(errors)
    End If
    ' Runs after validation, so an unchanged record that is invalid, or whose timestamp is out of
    ' date, still returns errors instead of success.
    If HasChanges = False Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If
    Try
      Dim dbCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
      ' The UPDATE matches on both Id and ConcurTimeStamp, so zero affected rows means another
      ' save changed the row after it was read.
      If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.RecordChanged)
      End If
      If mbIsNew = True Then
        ' On insert the ReturnId output holds the new SCOPE_IDENTITY value; an update sets it to
        ' WhereId, so only inserts copy it back into the row.
        mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
      End If
      ' The constant is never empty, so the new timestamp from the command's output is always
      ' stored, making the next save's WHERE clause match the row as just written.
      If FieldNames.ConcurTimeStamp.Length > 0 Then
        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)
      End If
      ' The audit is called before AcceptChanges, which is the DataRow method that marks every
      ' column as unchanged.
      SaveRecordAudit(eventAction)
      mDataRow.AcceptChanges()
      If broadCastEvents Then
        Broadcast(eventAction, ID)
      End If
      ' OldId now matches the saved id, so a following save updates this row through WhereId.
      OldId = ID
      mbIsNew = False
      myRtn.Result = IMethodResult.MethodResultStatus.Successful
    Catch exp As Exception
      myRtn = New MethodResult("Error Saving Sales Invoice File Product Mapping", exp)
    End Try
    Return myRtn
  End Function

  ''' <summary>
  ''' This class takes no checked-list data; every call throws SystemException naming the type.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName())
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The statement is chosen by mbIsNew while parameter directions follow bIsInsert; SaveRecord
  ''' passes mbIsNew for both, so they agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myRtn As System.Data.Common.DbCommand
    If mbIsNew = True Then
      myRtn = CreateInsertDbCommand(myDb)
    Else
      myRtn = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myRtn, bIsInsert)
    Return myRtn
  End Function

  ''' <summary>
  ''' The id and CreatedDateTime are not supplied, so the table produces the id and the insert
  ''' writes only ProductId, MappingCode, DeletedDate and ImportFormat.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(myDb As Database) As Common.DbCommand
    Dim mySql As New StringBuilder("INSERT INTO [dbo].[SalesInvoiceFileProductMapping](")
    mySql.Append(FieldNames.ProductId)
    mySql.Append(", " & FieldNames.MappingCode)
    mySql.Append(", " & FieldNames.DeletedDate)
    mySql.Append(", " & FieldNames.ImportFormat)
    mySql.Append(") VALUES(")
    mySql.Append(" @" & FieldNames.ProductId)
    mySql.Append(", @" & FieldNames.MappingCode)
    mySql.Append(", @" & FieldNames.DeletedDate)
    mySql.Append(", @" & FieldNames.ImportFormat)
    ' SCOPE_IDENTITY gives the identity made by this INSERT, and the same value locates the new
    ' row so its ConcurTimeStamp can be read into the output parameter in the same batch.
    mySql.Append("); SELECT @" & "ReturnId" & " = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp ")
    mySql.Append("FROM [dbo].[SalesInvoiceFileProductMapping] WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(mySql.ToString)
  End Function

  ''' <summary>
  ''' The SET list comes from the base SaveRecordUpdateSQLGet; the trailing SELECT sends back
  ''' WhereId as ReturnId and the row's new timestamp.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As Common.DbCommand
    Dim mySql As New StringBuilder("UPDATE [dbo].[SalesInvoiceFileProductMapping] SET ")
    mySql.Append(SaveRecordUpdateSQLGet())
    mySql.Append(" WHERE " & FieldNames.Id & " = @" & "WhereId")
    ' Adding the timestamp to the WHERE clause is what turns a concurrent change into zero
    ' affected rows, which SaveRecord reports as RecordChanged.
    mySql.Append(" AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
    mySql.Append("; SELECT @ReturnId=@" & "WhereId" & ", @ConcurTimeStamp = ConcurTimeStamp ")
    mySql.Append("FROM [dbo].[SalesInvoiceFileProductMapping] WHERE " & FieldNames.Id & "=@" & "WhereId")
    Dim result As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(mySql.ToString())
    ' WhereId is OldId rather than ID, so the update targets the row as it was opened even if the
    ' ID column was changed in memory.
    myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId)
    Return result
  End Function

  ''' <summary>
  ''' Adds the four data parameters named after their columns, then the ConcurTimeStamp and ReturnId
  ''' parameters that both statements read back.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
    myDb.AddInParameter(myDbCommand, FieldNames.MappingCode, DbType.String, MappingCode)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, FieldNames.ImportFormat, DbType.Int32, ImportFormat)
    ' The command is cast to SqlCommand to add a binary parameter of fixed size, so this code
    ' works only with a SQL Server provider; any other command type makes the cast throw.
    Dim concurParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
    ' An insert only reads the new timestamp back; an update sends the current one for the WHERE
    ' match and gets the new value in the same parameter.
    If bIsInsert = True Then
      concurParam.Direction = ParameterDirection.Output
    Else
      concurParam.Direction = ParameterDirection.InputOutput
      concurParam.Value = ConcurTimeStamp
    End If
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub
#End Region

#Region "Validate"

  ''' <summary>
  ''' Checks only in-memory values, e.g. a fresh AddNew row has ProductId -1, MappingCode "" and
  ''' ImportFormat 0 and so yields three errors; a ProductId of 0 is rejected the same way.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim myRtn As New List(Of IValidateRecordResult)
    If ProductId = 0 OrElse ProductId = -1 Then
      myRtn.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
    End If
    If String.IsNullOrEmpty(MappingCode) Then
      myRtn.Add(New ValidateRecordResult(FieldNames.MappingCode, "Mapping Code must be specified."))
    End If
    If ImportFormat = 0 Then
      myRtn.Add(New ValidateRecordResult(FieldNames.ImportFormat, "Import Format must be specified."))
    End If
    Return myRtn
  End Function

  ''' <summary>
  ''' Adds up to two errors: one when another row already has this ProductId and ImportFormat, and
  ''' one when the stored timestamp no longer matches.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' The duplicate query is skipped only when the record is new and SkipDbUniquesness is True;
    ' existing records are always checked.
    If Not (SkipDbUniquesness And IsNew) Then
      ' ClearFilterParameters is not called, so the constructor's default deleted-date parameter
      ' stays with the conditions set below.
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ProductId() = ProductId
        .ImportFormat() = ImportFormat
        ' Leaves the record itself out of the count; for a new record ID is 0, so every row with
        ' the same ProductId and ImportFormat counts, e.g. ProductId 5, ImportFormat 1 and one
        ' such stored row give tally 1 and the error.
        .Id("<>") = CInt(ID)
      End With
      ' The SELECT ends with a space because CreateCommand appends the WHERE built from filterArgs
      ' to it.
      Dim sql As String = "SELECT COUNT(" & FieldNames.Id & ") AS Tally FROM " & TABLE_NAME & " "
      Dim tally As Integer
      Using dbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql)
        tally = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
      End Using
      If tally > 0 Then
        errors.Add(New ValidateRecordResult(FieldNames.Id, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End If
    ' Runs for new and existing records and whatever SkipDbUniquesness says.
    If IsTimeStampCurrent() = False Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

#End Region

#Region "Delete"

  ''' <summary>
  ''' The early True return happens only for an empty column name; the constant here is set, so the
  ''' stored timestamp is always compared.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then
      Return True
    End If
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      ' Uses OldId, the id the record was opened with, matching the WhereId of the later UPDATE.
      .Id = CInt(OldId)
      .ConcurTimeStamp = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
  End Function

#Region "Delete - Parent"
  ''' <summary>
  ''' Runs the steps in order: open the record, skip if already deleted, ask DeleteRecordOK, delete
  ''' children, run the delete command, then audit and broadcast; the first failing step's result is
  ''' returned.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Dim myRtn As IMethodResult
    ' Equals on a boxed value also compares type, so only an Integer 0 is stopped here; for
    ' example a Long 0 goes on to OpenRecord, which rejects it through CInt.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.UnexpectedError, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.Id & " has not been specified.")
    End If
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebClientOnline
        myRtn = New MethodResult
        If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myRtn.ErrorMessage) Then
          myRtn.Result = IMethodResult.MethodResultStatus.Failed
          Return myRtn
        End If
        If broadCastEvents Then
          Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
        End If
        myRtn.Result = IMethodResult.MethodResultStatus.Successful
        Return myRtn
    End Select
    Try
      myRtn = OpenRecord(value)
      ' A record that opened and whose DeletedDate is already earlier than the server's date
      ' returns success without running a delete command, unless EnforceDelete is True.
      If myRtn.Result = IMethodResult.MethodResultStatus.Successful AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And EnforceDelete = False Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
      End If
      If myRtn.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return myRtn
      End If
      ' DeleteRecordOK is called with ignoreWarnings True, so warnings never stop a local delete;
      ' only an error message does.
      myRtn = DeleteRecordOK(value, True)
      If myRtn.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return myRtn
      End If
      ' Runs before the delete command, so a failure here leaves this record in place.
      myRtn = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
      If myRtn.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return myRtn
      End If
      Dim filterArgs As New FilterArguments()
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      ' CreateDeleteDbCommand builds the statement from a filter holding just this id.
      Using dbCommand As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
      End Using
      RecordIsDeleted = True
      DeleteRecordAudit()
      If broadCastEvents Then
        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
      End If
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch exp As Exception
      ' SQL Server error number 547 is a constraint conflict, such as a referencing row in another
      ' table; it gets a foreign-key message from CoreApplication, and any other exception gets a
      ' general message.
      If TypeOf (exp) Is SqlClient.SqlException Then
        If CType(exp, SqlClient.SqlException).Number = 547 Then
          Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(exp.Message), exp)
        End If
      End If
      Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Web clients get the provider's answer, with UnexpectedError on refusal; locally the checks go
  ''' error first, then ignoreWarnings, then warning, and success only when no message is present.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim myRtn As New MethodResult(IMethodResult.MethodResultStatus.UnexpectedError)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebClientOnline
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myRtn.ErrorMessage, myRtn.WarningMessage, ignoreWarnings) Then
          myRtn.Result = IMethodResult.MethodResultStatus.Successful
          Return myRtn
        End If
        myRtn.Result = IMethodResult.MethodResultStatus.UnexpectedError
        Return myRtn
    End Select
    Dim wkClassNameToText As String = Me.ClassNameAsWords
    If Len(myRtn.ErrorMessage) > 0 Then
      Return myRtn
    End If
    If ignoreWarnings = True Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If
    If Len(myRtn.WarningMessage) > 0 Then
      Return myRtn
    End If
    myRtn.Result = IMethodResult.MethodResultStatus.Successful
    Return myRtn
  End Function

  ''' <summary>
  ''' The work is handed to the base overload with a new instance built from mSysArgs only, without
  ''' mDbTransaction.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New SalesInvoiceFileProductMapping(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Uses a fresh filter holding only the constructor's default deleted-date parameter, with
  ''' broadcasting off and warnings not ignored.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

#End Region

#Region "Delete - Child"
  ''' <summary>
  ''' Deletes nothing and always returns success, so DeleteRecord always goes on to the delete
  ''' command.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim myRtn As IMethodResult
    Try
      myRtn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch exp As Exception
      myRtn = New MethodResult("Error deleting child records for " & ClassNameToText, exp)
    End Try
    Return myRtn
  End Function
#End Region

#Region "Delete - By"
  ''' <summary>
  ''' With EnforceDelete True the default deleted-date parameter is cleared so the filter is
  ''' unrestricted; otherwise the default stays.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If EnforceDelete = True Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

  ''' <summary>
  ''' Keeps the default deleted-date parameter and adds ProductId, then hands over to the base
  ''' DeleteRecordsByFilterArguments; DeleteRecordsByImportFormat does the same with ImportFormat.
  ''' </summary>
  Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As New FilterArguments()
    filterArgs.ProductId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByImportFormat(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As New FilterArguments()
    filterArgs.ImportFormat() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

#End Region

#Region "Delete - ReActivate"
  ''' <summary>
  ''' Clears the deleted date on a separately opened copy and saves it, so this object's own row is
  ''' left as it was; any failure to open or save throws ApplicationException with the result's
  ''' message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)
    If FieldNames.DeletedDate.Length = 0 Then
      Exit Sub
    End If
    Dim myObj As New SalesInvoiceFileProductMapping(mSysArgs, mDbTransaction)
    Dim myRtn As IMethodResult = myObj.OpenRecord(value)
    If myRtn.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New ApplicationException(myRtn.ErrorMessage)
    End If
    ' Taken before the date is cleared and moved one minute earlier, e.g. a deleted time of 10:30
    ' gives 10:29, and passed to ReActivateChildRecords.
    Dim originalDeletedDate As Date = myObj.DeletedDate.AddMinutes(-1)
    myObj.DeletedDate = Constants.EmptyDateValue
    myRtn = myObj.SaveRecord()
    If myRtn.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New ApplicationException(myRtn.ErrorMessage)
    End If
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  ''' <summary>
  ''' Does nothing here; ReActivateRecord still calls it with the earlier date.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
  End Sub
#End Region

#End Region

#Region "List/Fetch"

  ''' <summary>
  ''' Starts from a filter with only the default deleted-date parameter.
  ''' </summary>
  Public Function SalesInvoiceFileProductMappings() As IQueryable(Of SalesInvoiceFileProductMapping)
    Return SalesInvoiceFileProductMappings(New FilterArguments())
  End Function


#Region "As IQueryable"
  ''' <summary>
  ''' Runs the query at once, fills one object per row through OpenRecordByDataRow, each sharing
  ''' this object's mSysArgs and transaction, and wraps the array with AsQueryable, so later LINQ
  ''' runs in memory and not as SQL.
  ''' </summary>
  Private Function SalesInvoiceFileProductMappings(filterArgs As IFilterArguments) As IQueryable(Of SalesInvoiceFileProductMapping)
    Dim rtnList As New List(Of SalesInvoiceFileProductMapping)
    Dim sql As String = "SELECT  SalesInvoiceFileProductMappingId, ProductId, MappingCode, DeletedDate, CreatedDateTime, ConcurTimeStamp, ImportFormat FROM [dbo].[SalesInvoiceFileProductMapping]"
    Dim mySearchSql As String = ""
    Dim datTable As DataTable
    Using dbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, mySearchSql)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    For Each datRow As DataRow In datTable.Rows
      Dim obj As New SalesInvoiceFileProductMapping(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(datRow)
      rtnList.Add(obj)
    Next
    Return rtnList.ToArray.AsQueryable
  End Function
#End Region
#End Region

#Region "As DataTable"

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Web clients get the provider's table; locally only an empty OptionalStringArgument is accepted
  ''' and any other value throws SystemException.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebClientOnline
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select
    Dim selectSql As String
    Dim orderSql As String
    Dim keyFields As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        selectSql = LIST_SQL
        orderSql = LIST_SQL_ORDER_BY
        keyFields = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim mySearchSql As String = CreateWhereFromArrayList(filterArgs)
    Using dbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, mySearchSql, orderSql, keyFields)
      Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
  End Function

#Region "FetchList - For ComboBox"
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' The OptionalStringArgument is checked the same way; the fetchOrderSql first set to "" is
  ''' replaced in the only supported case by ordering on product description.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim fetchSelect As String
    Dim fetchOrderSql As String
    Dim fetchSpecialWhereSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        fetchSpecialWhereSql = ""
        fetchOrderSql = ""
        ' LEFT OUTER JOIN keeps a mapping whose product row is missing, showing NULL in [Product];
        ' the displayed text is the product only, without the mapping code.
        fetchSelect = "SELECT  [dbo].[SalesInvoiceFileProductMapping].SalesInvoiceFileProductMappingId As [ID], Product.ProductDescription AS [Product]" &
                      " FROM [dbo].[SalesInvoiceFileProductMapping]  LEFT OUTER JOIN Product ON [dbo].[SalesInvoiceFileProductMapping].ProductId = Product.ProductId"
        fetchOrderSql = " ORDER BY dbo.Product.ProductDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim fetchWhereSql As String = CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, fetchSelect, fetchWhereSql, fetchOrderSql, fetchSpecialWhereSql)
  End Function

  ''' <summary>
  ''' Treats the ProductId and MappingCode pair as the unique key, after GetMappedFieldNames turns
  ''' the column names into the names used in the DataTable.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim uniqueFields() As String = {FieldNames.ProductId, FieldNames.MappingCode}
    uniqueFields = GetMappedFieldNames(uniqueFields)
    Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
  End Function

#End Region

#Region "FetchList - To Web Client"
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' A Nothing filter is replaced by a new FilterArguments with the default deleted-date parameter;
  ''' orderBySql is passed through unchanged, and the one-argument overload passes an empty string.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If
    Dim fetchSelect As String
    Dim fetchSpecialWhereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        fetchSpecialWhereSql = ""
        ' INNER JOIN leaves out mappings whose product row is missing; the CASE shows 1 as 'TG'
        ' and 2 as 'MG', and any other ImportFormat value gives NULL because the CASE has no ELSE.
        fetchSelect = "SELECT " &
"[dbo].[SalesInvoiceFileProductMapping].SalesInvoiceFileProductMappingId AS [ID], " &
"[dbo].[Product].ProductId, " &
"[dbo].[Product].ProductDescription AS [Product], " &
"[dbo].[SalesInvoiceFileProductMapping].MappingCode AS [Mapping Code], " &
"[dbo].[SalesInvoiceFileProductMapping].DeletedDate AS [Deleted Date], " &
"[dbo].[SalesInvoiceFileProductMapping].ConcurTimeStamp AS [Concur Time Stamp], " &
"CASE [dbo].[SalesInvoiceFileProductMapping].ImportFormat " &
"WHEN 1 THEN 'TG' " &
"WHEN 2 THEN 'MG' " &
"END AS [Import Format] " &
"FROM [dbo].[SalesInvoiceFileProductMapping] " &
" INNER JOIN dbo.[Product] ON [dbo].[SalesInvoiceFileProductMapping].[ProductId] = dbo.[Product].[ProductId]"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim fetchWhereSql As String = CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, fetchSelect, fetchWhereSql, orderBySql, fetchSpecialWhereSql)
  End Function

#End Region

  ''' <summary>
  ''' No named data sets are defined locally; outside the web client types every fetchName throws
  ''' SystemException.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebClientOnline
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select
    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select
  End Function

  ''' <summary>
  ''' Only web clients can succeed, by delegating; locally every methodName sets errmsg and returns
  ''' False. The DataSet overload below follows the same rule.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebClientOnline
        PerformGenericOperation = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        Exit Function
    End Select
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        PerformGenericOperation = False
        Return False
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebClientOnline
        PerformGenericOperation = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        Exit Function
    End Select
    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        PerformGenericOperation = False
        Return False
    End Select
  End Function
#End Region

#Region "As CollectionList"
  ''' <summary>
  ''' Passes Nothing as the filter to the private overload, which forwards it to CreateCommand as it
  ''' is.
  ''' </summary>
  Public Function ListAsSalesInvoiceFileProductMappings() As List(Of SalesInvoiceFileProductMapping)
    Return ListAsSalesInvoiceFileProductMappings(Nothing)
  End Function

#Region "By ????"
  ''' <summary>
  ''' Same eager load as SalesInvoiceFileProductMappings, returning the List itself instead of a
  ''' queryable.
  ''' </summary>
  Private Function ListAsSalesInvoiceFileProductMappings(filterArgs As IFilterArguments) As List(Of SalesInvoiceFileProductMapping)
    Dim rtnList As New List(Of SalesInvoiceFileProductMapping)
    Dim sql As String = "SELECT  SalesInvoiceFileProductMappingId, ProductId, MappingCode, DeletedDate, CreatedDateTime, ConcurTimeStamp, ImportFormat FROM [dbo].[SalesInvoiceFileProductMapping]"
    Dim mySearchSql As String = ""
    Dim datTable As DataTable
    Using dbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, mySearchSql)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    For Each datRow As DataRow In datTable.Rows
      Dim obj As New SalesInvoiceFileProductMapping(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(datRow)
      rtnList.Add(obj)
    Next
    Return rtnList
  End Function
#End Region
#End Region

#Region "As Queryable"
#Region "By ProductId"
  ''' <summary>
  ''' Combines DeletedDate on or after the given date with ProductId equality; the DataTable, list,
  ''' combo and count variants below build the same filter for ProductId, or ImportFormat where
  ''' named.
  ''' </summary>
  Public Function SalesInvoiceFileProductMappingsByProductId(Value As Integer, deletedDate As Date) As IQueryable(Of SalesInvoiceFileProductMapping)
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId() = Value
    Return SalesInvoiceFileProductMappings(filterArgs)
  End Function
#End Region

#Region "By DeletedDate"
  Public Function SalesInvoiceFileProductMappingsByDeletedDate(Value As Date) As IQueryable(Of SalesInvoiceFileProductMapping)
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = Value
    Return SalesInvoiceFileProductMappings(filterArgs)
  End Function
#End Region
#End Region

#Region "Data Table"

#Region "By ProductId"
  Public Function ListAsDataTableByProductId(ByVal value As Integer, DeletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ProductId() = value
    Return ListAsDataTable(filterArgs)
  End Function
#End Region

#Region "By DeletedDate"
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function
#End Region

#Region "By ImportFormat"
  Public Function ListAsDataTableByImportFormat(ByVal value As Integer, DeletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ImportFormat() = value
    Return ListAsDataTable(filterArgs)
  End Function
#End Region

#End Region

#Region "list - Collectionlist"
#Region "By ProductId"
  Public Function ListAsSalesInvoiceFileProductMappingsByProductId(value As Integer, deletedDate As Date) As List(Of SalesInvoiceFileProductMapping)
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId() = value
    Return ListAsSalesInvoiceFileProductMappings(filterArgs)
  End Function
#End Region

#Region "By DeletedDate"
  Public Function ListAsSalesInvoiceFileProductMappingsByDeletedDate(value As Date) As List(Of SalesInvoiceFileProductMapping)
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return ListAsSalesInvoiceFileProductMappings(filterArgs)
  End Function
#End Region

#Region "By ImportFormat"
  Public Function ListAsSalesInvoiceFileProductMappingsByImportFormat(value As Integer, deletedDate As Date) As List(Of SalesInvoiceFileProductMapping)
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ImportFormat() = value
    Return ListAsSalesInvoiceFileProductMappings(filterArgs)
  End Function
#End Region

#End Region

#Region "As List Fetch"
#Region "By ProductId"
  Public Function FetchListForComboControlByProductId(value As Integer, DeletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ProductId() = value
    Return FetchListForComboControl(filterArgs)
  End Function

#End Region

#Region "By DeletedDate"
  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region
#End Region

#Region "Record Count"
#Region "By ProductId"
  ''' <summary>
  ''' RecordCount runs on the combined filter, e.g. ProductId 5 counts only rows for product 5 whose
  ''' DeletedDate is on or after deletedDate.
  ''' </summary>
  Public Function RecordCountByProductId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId() = value
    Return RecordCount(filterArgs)
  End Function

#End Region

#Region "By DeletedDate"
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function
#End Region

#Region "By ImportFormat"
  Public Function RecordCountByImportFormat(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ImportFormat() = value
    Return RecordCount(filterArgs)
  End Function
#End Region
#End Region

#End Region

#Region "Properties"

#Region "Product"
  ''' <summary>
  ''' The getter converts the stored cell straight to Integer; the row default is -1, and Product
  ''' and ValidateRecord both read -1 as no product.
  ''' </summary>
  <DisplayName("Product")>
  <UIHint("DDLProducts")>
  <Required(ErrorMessage:="Product is required")>
  <RadListFilter(True, 0)>
  Public Property ProductId As Integer
    Get
      Return mDataRow(FieldNames.ProductId)
    End Get
    Set(ByVal value As Integer)
      mDataRow(FieldNames.ProductId) = value
    End Set
  End Property

  ''' <summary>
  ''' Reads from the cache while its ID equals ProductId, so repeated reads run no query; changing
  ''' ProductId makes the next read reopen the product.
  ''' </summary>
  Public ReadOnly Property Product As Product
    Get
      If mProduct Is Nothing Then
        mProduct = New Product(mSysArgs, Me.mDbTransaction)
        mProduct.AddNew()
      End If
      With mProduct
        If CInt(.ID) <> Me.ProductId Then
          ' ProductId -1 resets the cached product to a blank new record instead of trying to open
          ' id -1.
          If Me.ProductId = -1 Then
            .AddNew()
          Else
            Dim myRtn As IMethodResult = .OpenRecord(Me.ProductId)
            If myRtn.Result <> IMethodResult.MethodResultStatus.Successful Then
              ' The cache is dropped before throwing, so the next read retries the open instead of
              ' returning a half-loaded product.
              mProduct = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myRtn.ErrorMessage)
            End If
          End If
        End If
      End With
      Return mProduct
    End Get
  End Property
#End Region

  ''' <summary>
  ''' A 50-character StringLength is declared for UI validation; ValidateRecord checks only for an
  ''' empty value, not length.
  ''' </summary>
  <DisplayName("Mapping Code")>
  <StringLength(50)>
  <Required(ErrorMessage:="Mapping Code is required")>
  Public Property MappingCode As String
    Get
      Return mDataRow(FieldNames.MappingCode)
    End Get
    Set(ByVal value As String)
      ' Visual Basic Trim returns an empty string for Nothing, so Nothing is stored as "" and
      ' ValidateRecord reports it as missing.
      mDataRow(FieldNames.MappingCode) = Trim(value)
    End Set
  End Property

  <DisplayName("Deleted Date")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      Return mDataRow(FieldNames.DeletedDate)
    End Get
    Set(ByVal value As Date)
      ' A Date of Nothing is Date.MinValue, which is stored as EmptyDateValue so not-deleted has a
      ' single stored value.
      If value = Nothing Then
        value = Constants.EmptyDateValue
      End If
      ' Any date other than EmptyDateValue marks the record deleted, keeping RecordIsDeleted in
      ' step with the column.
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property

  ''' <summary>
  ''' The column has no default, so a row not from AddNew can hold DBNull, returned here as Nothing,
  ''' which is Date.MinValue for a Date.
  ''' </summary>
  <DisplayName("Created Date Time")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return mDataRow(FieldNames.CreatedDateTime)
      End If
    End Get
  End Property

  ''' <summary>
  ''' DBNull comes back as Nothing, which SaveRecordDbCommandCreateAddParameters sends as the
  ''' timestamp value for an update.
  ''' </summary>
  <DisplayName("Concur Time Stamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return mDataRow(FieldNames.ConcurTimeStamp)
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

  ''' <summary>
  ''' Values are the SalesInvoiceImportFormat codes; 0, the column default, is what ValidateRecord
  ''' reports as missing.
  ''' </summary>
  <DisplayName("Import Format")>
  <Required(ErrorMessage:="Import Format is required")>
  <RadListFilter(True, 0)>
  Public Property ImportFormat As Integer
    Get
      Return mDataRow(FieldNames.ImportFormat)
    End Get
    Set(ByVal value As Integer)
      mDataRow(FieldNames.ImportFormat) = value
    End Set
  End Property

#End Region

#End Region

#Region "DataTable"
  ''' <summary>
  ''' Defines the columns and defaults every new row starts with; AddNew and InitDataRow both rely
  ''' on these defaults.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim column As DataColumn

      ' Id defaults to 0, which RecordData reads as a new record and Clone writes back to force an
      ' insert.
      column = New DataColumn(FieldNames.Id, GetType(System.Int32))
      column.DefaultValue = 0
      .Columns.Add(column)

      column = New DataColumn(FieldNames.ProductId, GetType(System.Int32))
      ' ProductId defaults to -1, which the Product property treats as no product chosen.
      ' ValidateRecord rejects both 0 and -1.
      column.DefaultValue = -1
      .Columns.Add(column)

      column = New DataColumn(FieldNames.MappingCode, GetType(System.String))
      column.DefaultValue = ""
      .Columns.Add(column)

      column = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
      column.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(column)

      ' No default is set, so rows not made by AddNew keep DBNull until a value is loaded.
      column = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
      .Columns.Add(column)

      column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
      column.DefaultValue = Nothing
      .Columns.Add(column)

      column = New DataColumn(FieldNames.ImportFormat, GetType(System.Int32))
      column.DefaultValue = 0
      .Columns.Add(column)

    End With
  End Sub
#End Region

#Region "FieldNames"
  ''' <summary>
  ''' Column names used across the SQL, the DataRow and the filters; Id and
  ''' SalesInvoiceFileProductMappingId hold the same text.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "SalesInvoiceFileProductMappingId"
    Public Const SalesInvoiceFileProductMappingId As String = "SalesInvoiceFileProductMappingId"
    Public Const ProductId As String = "ProductId"
    Public Const MappingCode As String = DISPLAY_FIELDNAME
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const ImportFormat As String = "ImportFormat"

    ''' <summary>
    ''' Lists the columns in the same order as ToArray, so both describe the same row layout.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  SalesInvoiceFileProductMappingId, ProductId, MappingCode, DeletedDate, CreatedDateTime, ConcurTimeStamp, ImportFormat FROM [dbo].[SalesInvoiceFileProductMapping]"

    Public Shared Function ToArray() As String()
      Return New String() {FieldNames.Id, FieldNames.ProductId, FieldNames.MappingCode, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.ImportFormat}
    End Function
  End Class
#End Region

  ''' <summary>
  ''' Codes stored in ImportFormat; FetchList's CASE turns them into the same names.
  ''' </summary>
  Public Enum SalesInvoiceImportFormat
    TG = 1
    MG = 2
  End Enum

#Region "Overrides"

  ''' <summary>
  ''' Delegates to UniqueDescription, so it reads Product and can query the database or throw when
  ''' the product cannot be opened.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Produces the product's own description, a comma, then the mapping code, e.g. "Widget" and "A1"
  ''' give "Widget, A1"; the comma is added only when the product description is not empty.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim builder As New StringBuilder
      If builder.Length > 0 Then
        builder.Append(", ")
      End If
      builder.Append(Me.Product.UniqueDescription)
      If builder.Length > 0 Then
        builder.Append(", ")
      End If
      builder.Append(MappingCode)
      Return builder.ToString
    End Get
  End Property

  ''' <summary>
  ''' Both find and display use the mapping code column, while ValueMember and PrimaryKeyFieldName
  ''' use the id.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return FieldNames.MappingCode
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return FieldNames.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return FieldNames.Id
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember As String
    Get
      Return FieldNames.MappingCode
    End Get
  End Property

  Public Overrides ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ''' <summary>
  ''' A DBNull id is read as a boxed Integer 0, so callers always get a number.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow(FieldNames.Id)) = True Then
        Return CType(0, Object)
      Else
        Return mDataRow(FieldNames.Id)
      End If
    End Get
    Set(ByVal value As Object)
      ' Both Nothing and DBNull are stored as DBNull, which the getter then turns back into 0.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow(FieldNames.Id) = DBNull.Value
      Else
        mDataRow(FieldNames.Id) = value
      End If
    End Set
  End Property

#End Region

#Region "Properties"

#Region "Generic UI"
  ''' <summary>
  ''' Always False for this class.
  ''' </summary>
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property
#End Region

#Region "Record Data"
  ''' <summary>
  ''' Reading converts the whole row into a dictionary; writing fills the row from one and rebuilds
  ''' the status flags from it.
  ''' </summary>
  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' A row is created first when none exists, so a dictionary can be applied to a fresh object.
      If mDataRow Is Nothing Then
        NewData()
      End If
      RecordDataToDataRow(value, mDataRow)
      ' Set after the copy, so OldId, mbIsNew and RecordIsDeleted reflect the incoming id and
      ' deleted date, e.g. Id 0 marks the record new.
      OldId = ID
      mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)
      RecordIsDeleted = (Constants.EmptyDateValue <> DeletedDate)
    End Set
  End Property
#End Region

#End Region

End Class
