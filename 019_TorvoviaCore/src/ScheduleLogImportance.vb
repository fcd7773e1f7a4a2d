' Keeps one row of the [Core].[ScheduleLogImportance] table in a single DataRow that every
' property reads and writes: a code, a description, a deleted date, a creation time and a
' concurrency timestamp. The properties work on whatever row AddNew, an open call or the
' RecordData setter last put in place. The nested FilterArguments class builds the filters that
' opening, counting, listing and deleting pass to the shared data helpers. For the two Rad client
' types, saving, deleting and several list calls are handed to DalvaVanProvider; for every other
' client type the SQL is built and run here inside the object's transaction. Saving validates the
' fields, checks that the code is unique and the timestamp current, then inserts or updates and
' reads the new Id and timestamp back. Deleting is refused while schedule logs are still assigned
' to the record.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports ResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

<DataContract()>
Public Partial Class ScheduleLogImportance
  Inherits BaseBusinessClass
#Region "Class Constants"
  ''' <summary>
  ''' NewCommon copies this into ClassNameAsWords, so it is the text that appears in the refusal
  ''' messages DeleteRecordOK builds.
  ''' </summary>
  Public Const ClassNameToText As String = "Schedule Log Importance"
  ''' <summary>
  ''' Every FilterArguments setter stores its filter under this key, so the table name used in
  ''' filters must match the one in the SQL here.
  ''' </summary>
  Public Const TABLE_NAME As String = "[Core].[ScheduleLogImportance]"
  Public Const DISPLAY_FIELDNAME As String = "ScheduleLogImportanceDescription"
  ''' <summary>
  ''' Aliases the code and description to display captions for ListAsDataTable; the Id column keeps
  ''' its own name so callers can still read the key by field name.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT ScheduleLogImportanceId, ScheduleLogImportanceCode AS [Schedule Log Importance Code], ScheduleLogImportanceDescription AS [Schedule Log Importance Description] FROM [Core].[ScheduleLogImportance]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ScheduleLogImportanceDescription"
#End Region

  ''' <summary>
  ''' Returns this type's nested FilterArguments, whose constructor has already added the default
  ''' deleted-date parameter, so generic callers start from the same filter as the methods below.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New ScheduleLogImportance.FilterArguments()
  End Function

  ''' <summary>
  ''' Maps a property name to its column for filter expressions; the description is matched through
  ''' DISPLAY_FIELDNAME, which equals the property name. Any other member, such as ScheduleLogs,
  ''' throws NotSupportedException instead of producing SQL for a column that does not exist.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case NameOf(ID)
        Return "ScheduleLogImportanceId"
      Case NameOf(ScheduleLogImportanceCode)
        Return NameOf(ScheduleLogImportanceCode)
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case NameOf(DeletedDate)
        Return NameOf(DeletedDate)
      Case NameOf(CreatedDateTime)
        Return NameOf(CreatedDateTime)
      Case NameOf(ConcurTimeStamp)
        Return NameOf(ConcurTimeStamp)
      Case Else
        Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
    End Select
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

#Region " Basic Info "

  ''' <summary>
  ''' ToString, and any list display that relies on it, shows the code through UniqueDescription.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  ''' <summary>
  ''' Builds the description from the code alone, so a record with code "HIGH" describes itself as
  ''' "HIGH".
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim s As New StringBuilder
      If s.Length > 0 Then s.Append(", ")
      s.Append(ScheduleLogImportanceCode)
      Return s.ToString
    End Get
  End Property

  ''' <summary>
  ''' Names the code as the member used to find a record, the same column whose uniqueness
  ''' ValidateRecordUsingDatabase enforces.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return NameOf(ScheduleLogImportanceCode)
    End Get
  End Property

  ''' <summary>
  ''' PrimaryKeyFieldName and ValueMember both name the identity column, so bound controls hold the
  ''' integer Id while DisplayMember shows the description.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "ScheduleLogImportanceId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return "ScheduleLogImportanceId"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember As String
    Get
      Return Me.DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property TableName As String
    Get
      Return Me.TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Reads straight from the current row; a DBNull Id comes back as 0, the value this class uses
  ''' for "not yet saved". Setting Nothing or DBNull stores DBNull, which the getter then reports as
  ''' 0.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("ScheduleLogImportanceId")) Then Return 0
      Return mDataRow("ScheduleLogImportanceId")
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("ScheduleLogImportanceId") = DBNull.Value
      Else
        mDataRow("ScheduleLogImportanceId") = Value
      End If
    End Set
  End Property

#Region " Properties "

  ''' <summary>
  ''' The setter trims before storing, so "  HIGH " is saved as "HIGH"; the Visual Basic Trim
  ''' function returns an empty string for Nothing, which ValidateRecord then reports as missing.
  ''' The length limit is declared only by the attribute, because ValidateRecord checks emptiness
  ''' alone.
  ''' </summary>
  <DisplayName("Code"), StringLength(10), Required(ErrorMessage:="Code is required")>
  Public Property ScheduleLogImportanceCode() As String
    Get
      Return mDataRow(NameOf(ScheduleLogImportanceCode))
    End Get
    Set(ByVal Value As String)
      mDataRow(NameOf(ScheduleLogImportanceCode)) = Trim(Value)
    End Set
  End Property

  ''' <summary>
  ''' Stored under DISPLAY_FIELDNAME, the column DisplayMember binds to; it is trimmed and checked
  ''' for emptiness in the same way as the code.
  ''' </summary>
  <DisplayName("Description"), StringLength(50), Required(ErrorMessage:="Description is required")>
  Public Property ScheduleLogImportanceDescription() As String
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As String)
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

  ''' <summary>
  ''' Setting this also sets RecordIsDeleted. Date.MinValue is first replaced by EmptyDateValue, so
  ''' assigning either of them marks the record active, while any other date marks it deleted.
  ''' DeleteRecord later compares this date with the server date to decide whether the record is
  ''' already deleted.
  ''' </summary>
  <DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As DateTime
    Get
      Return mDataRow(NameOf(DeletedDate))
    End Get
    Set(ByVal Value As DateTime)
      If Value = Date.MinValue Then Value = Interfaces.Constants.EmptyDateValue
      Me.RecordIsDeleted = Value <> Interfaces.Constants.EmptyDateValue
      mDataRow(NameOf(DeletedDate)) = Value
    End Set
  End Property

  ''' <summary>
  ''' Read-only here: AddNew sets the value or it comes from the loaded row, and the insert
  ''' statement does not write it. A row that has been neither loaded nor created by AddNew holds
  ''' DBNull, which is reported as DateTime.MinValue.
  ''' </summary>
  <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As DateTime
    Get
      If IsDBNull(mDataRow(NameOf(CreatedDateTime))) Then Return DateTime.MinValue
      Return mDataRow(NameOf(CreatedDateTime))
    End Get
  End Property

  ''' <summary>
  ''' Holds the row-version bytes for optimistic concurrency. The update statement matches only
  ''' while this value equals the stored one, and SaveRecord replaces it with the value read back
  ''' after each save. DBNull is reported as Nothing.
  ''' </summary>
  <DisplayName("Concur Time Stamp"), UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow(NameOf(ConcurTimeStamp))) Then Return Nothing
      Return CType(mDataRow(NameOf(ConcurTimeStamp)), Byte())
    End Get
    Set(Value As Byte())
      mDataRow(NameOf(ConcurTimeStamp)) = Value
    End Set
  End Property

  ''' <summary>
  ''' Each read runs a new query through a ScheduleLog instance that shares this object's system
  ''' arguments and transaction, passing this record's Id and creation time. Nothing is cached, so
  ''' repeated reads query the database again.
  ''' </summary>
  Public ReadOnly Property ScheduleLogs As List(Of ScheduleLog)
    Get
      Dim o As New ScheduleLog(mSysArgs, mDbTransaction)
      Return o.ListAsScheduleLogsByScheduleLogImportanceId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " Create, Clone, Exists & Init "

  ''' <summary>
  ''' Starts a new unsaved record. mbIsNew makes the next SaveRecord insert, OldId 0 and
  ''' RecordIsDeleted False clear state left by an earlier record, and the fresh row gets the local
  ''' clock time as its creation time and the empty date as its deleted date.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    Me.OldId = 0
    Me.RecordIsDeleted = False
    mDataRow = Me.CreateDataRow()
    mDataRow(NameOf(CreatedDateTime)) = DateTime.Now
    mDataRow(NameOf(DeletedDate)) = Interfaces.Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every field of the current row but zeroes the Id and OldId and marks the object new, so
  ''' the next SaveRecord inserts a copy instead of updating the original.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    Me.OldId = 0
    mDataRow("ScheduleLogImportanceId") = 0
  End Sub

  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' A DBNull value returns False without a query; any other value is turned into an equality
  ''' filter on the Id and checked through the filter overload.
  ''' </summary>
  Public Overrides Function RecordExists(Value As Object) As Boolean
    If IsDBNull(Value) Then Return False
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .ClearFilterParameters()
      .Id("=") = Value
    End With
    Return RecordExists(FilterArgs)
  End Function

  ''' <summary>
  ''' A throwaway instance supplies a blank row carrying this type's columns and defaults from
  ''' mDataTableInit; the base method receives that row together with the column list from
  ''' FieldNames.ToArray.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim d As New ScheduleLogImportance(mSysArgs, mDbTransaction)
    Dim newRow As DataRow = d.mDataTable.NewRow()
    MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
  End Sub

  ''' <summary>
  ''' Delegates to the base lookup typed as Integer, matching the integer identity column.
  ''' </summary>
  Public Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  ''' <summary>
  ''' Returns the same six names, in the same order, as the columns built by mDataTableInit and
  ''' selected by GetOpenRecordSelect.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

#End Region

#Region " Open & Exists Records "

  ''' <param name="value">The ID of the record to be opened</param>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' An Id of 0 is refused with RequiredDataIsMissing before any query; this includes Nothing,
    ' which CInt turns into 0. A value that CInt cannot convert throws instead of returning a
    ' result. Any other Id is opened through an equality filter.
    If CInt(value) = 0 Then Return New MethodResult(ResultStatus.RequiredDataIsMissing, "Unable to open record where Id has not been specified.")
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .ClearFilterParameters()
      .Id("=") = value
    End With
    Return OpenRecordByFilterArguments(FilterArgs)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Opens by code instead of Id, using the same filter that
  ''' RecordExistsForScheduleLogImportanceCode builds below. ValidateRecordUsingDatabase keeps codes
  ''' unique on save, so one row is expected to match.
  ''' </summary>
  Public Function OpenRecordByScheduleLogImportanceCode(scheduleLogImportanceCode As String) As IMethodResult
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .ClearFilterParameters()
      .ScheduleLogImportanceCode("=") = scheduleLogImportanceCode
    End With
    Return OpenRecordByFilterArguments(FilterArgs)
  End Function

  Public Function RecordExistsForScheduleLogImportanceCode(scheduleLogImportanceCode As String) As Boolean
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .ClearFilterParameters()
      .ScheduleLogImportanceCode("=") = scheduleLogImportanceCode
    End With
    Return RecordExists(FilterArgs)
  End Function

#End Region

#Region " Save "

  ''' <summary>Create a new record or save changes, based on the "IsNew" property.</summary>
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The event action is chosen before the branch, ObjectCreated for a new object and ObjectUpdated
  ''' otherwise, so both client paths broadcast the same value.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim mr As IMethodResult = New MethodResult,
        a As IObjectEvents.zalbeRexAction
    If mbIsNew Then a = IObjectEvents.zalbeRexAction.ObjectCreated Else a = IObjectEvents.zalbeRexAction.ObjectUpdated

    Select Case mSysArgs.ClientType
      ' Remote clients hand the whole save to DalvaVanProvider; the local validation and
      ' timestamp checks below are not run on this path.
      Case ISystemArguments.ClientTypeIndex.RadRestClient, ISystemArguments.ClientTypeIndex.RadSystemsClient ' Web Service Method
        Dim radClientResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, radClientResult.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(a, ID)
          radClientResult.Result = ResultStatus.Successful
        Else
          radClientResult.Result = ResultStatus.Failed
        End If
        Return radClientResult
      Case Else
        ' The order matters on the local path. Validation errors return before anything is
        ' written, an unchanged object returns Successful without touching the database, and only
        ' after that is the insert or update built and run inside the caller's transaction.
        ReOpenRequired = False
        Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
        ' The database check appends to the same list, so field errors and duplicate-code or
        ' stale-timestamp errors come back together in one result.
        ValidateRecordUsingDatabase(validationErrors)
        If validationErrors.Count > 0 Then Return New MethodResult(validationErrors)
        If Not HasChanges Then Return New MethodResult(ResultStatus.Successful)
        Try
          Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' Zero affected rows means the update's WHERE clause found no row with this OldId and
          ' timestamp, either because another save changed the row or because it no longer exists.
          ' ReOpenRequired tells the caller to reload before trying again.
          If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
            ReOpenRequired = True
            Return New MethodResult(ResultStatus.NoRecordsAffected)
          Else
            ' New Record, Get the ID
            If mbIsNew Then mDataRow("ScheduleLogImportanceId") = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
            ' The timestamp from the output parameter is copied in so that the next update's WHERE
            ' clause matches the row as it now stands. Without it, a second save from the same
            ' object would affect no rows.
            If "ConcurTimeStamp".Length > 0 Then mDataRow(NameOf(ConcurTimeStamp)) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            ' The audit runs before AcceptChanges. AcceptChanges then commits the row's pending
            ' values, so the row no longer reports these edits as changes.
            SaveRecordAudit(a)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Me.Broadcast(a, ID)
            ' OldId becomes the saved Id so the next update command targets this row through
            ' @WhereId, and clearing mbIsNew turns later saves into updates.
            Me.OldId = ID
            mbIsNew = False
            mr.Result = ResultStatus.Successful
          End If
        Catch ex As Exception
          ' Any failure in the Try, including one raised while building the command, becomes a
          ' failed result that carries the exception instead of propagating.
          mr = New MethodResult("Error Saving Schedule Log Importance", ex)
        End Try
        Return mr
    End Select
  End Function

  ''' <summary>
  ''' Not supported for this type; every call throws.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object,
                                                checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    Throw New SystemException($"SaveCheckedListData not supported for {GetTypeName()}")
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

  ''' <summary>
  ''' The insert-or-update choice follows mbIsNew, while the parameter directions follow bIsInsert.
  ''' SaveRecord passes mbIsNew for both, which keeps the SQL and the timestamp parameter in
  ''' agreement.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim sSQL As StringBuilder,
        MyDbCommand As DbCommand = Nothing
    sSQL = New StringBuilder
    If mbIsNew Then
      MyDbCommand = CreateInsertDbCommand(MyDb)
    Else
      MyDbCommand = CreateUpdateDbCommand(MyDb)
    End If
    SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
    Return MyDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
    Dim sSQL = New StringBuilder
    sSQL.Append("INSERT INTO [Core].[ScheduleLogImportance](") : sSQL.Append(NameOf(ScheduleLogImportanceCode))
    sSQL.Append(", ScheduleLogImportanceDescription") : sSQL.Append(", DeletedDate")
    sSQL.Append(") VALUES(")
    sSQL.Append(" @" & NameOf(ScheduleLogImportanceCode))
    sSQL.Append(", @ScheduleLogImportanceDescription") : sSQL.Append(", @" & NameOf(DeletedDate))
    sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleLogImportance] WHERE ScheduleLogImportanceId= SCOPE_IDENTITY()")
    Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
    sSQL = Nothing
    Return MyDbCommand
  End Function

  ''' <summary>
  ''' The WHERE clause uses OldId, not ID, and requires the stored timestamp to equal the one this
  ''' object loaded. A row changed elsewhere since loading is therefore left untouched, and
  ''' SaveRecord sees no rows affected. The trailing SELECT returns the Id and the new timestamp.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand
    Dim sSQL = New StringBuilder
    sSQL.Append("UPDATE [Core].[ScheduleLogImportance] SET ")
    sSQL.Append(SaveRecordUpdateSQLGet)
    sSQL.Append(" WHERE ScheduleLogImportanceId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleLogImportance] WHERE ScheduleLogImportanceId=@WhereId")
    Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
    MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)
    sSQL = Nothing
    Return MyDbCommand
  End Function

  ''' <summary>
  ''' Adds the three value parameters that both statements share. The cast to SqlCommand requires
  ''' the SQL Server provider; any other command type raises InvalidCastException, which SaveRecord
  ''' reports as a failed save.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    MyDb.AddInParameter(MyDbCommand, NameOf(ScheduleLogImportanceCode), DbType.String, ScheduleLogImportanceCode)
    MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, ScheduleLogImportanceDescription)
    MyDb.AddInParameter(MyDbCommand, NameOf(DeletedDate), DbType.DateTime, DeletedDate)

    Dim ConcurTimeStamp = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' On insert the timestamp is only an output. On update it is sent in for the WHERE comparison,
    ' and the fresh value comes back through the same parameter.
    If bIsInsert Then
      ConcurTimeStamp.Direction = ParameterDirection.Output
    Else
      ConcurTimeStamp.Direction = ParameterDirection.InputOutput
      ConcurTimeStamp.Value = Me.ConcurTimeStamp
    End If
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4) ' if an update, value will be overwritten by WhereId
  End Sub

  ''' <summary>
  ''' Checks only that the code and description are not empty, keying each failure by its field name
  ''' so a caller can attach the message to that field; an empty list means the record passed.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim results As New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(ScheduleLogImportanceCode) Then results.Add(New ValidateRecordResult(NameOf(ScheduleLogImportanceCode), $"Code must be specified."))
    If String.IsNullOrEmpty(ScheduleLogImportanceDescription) Then results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, $"Description must be specified."))
    Return results
  End Function

  ''' <summary>
  ''' Counts other rows with the same code, leaving this record out by Id; a new record has Id 0, so
  ''' any existing row with that code counts. For example, saving code "LOW" while row 4 already has
  ''' "LOW" gives a count of 1 and a duplicate-code error. The timestamp check then adds a
  ''' concurrency error if the stored row has moved on.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .ClearFilterParameters()
      .ScheduleLogImportanceCode("=") = Me.ScheduleLogImportanceCode
      .Id("<>") = Me.ID
    End With
    If RecordCount(FilterArgs) > 0 Then errors.Add(New ValidateRecordResult(NameOf(ScheduleLogImportanceCode), $"A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    If Not Me.IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(NameOf(ConcurTimeStamp), ConcurrencyErrorMessage))
  End Sub

#End Region

#Region " Time Stamp "

  ''' <summary>
  ''' Compares the timestamp this object holds with the stored one for OldId, the same Id the update
  ''' statement targets, through the base filter overload.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True ' No concurrency field
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .ClearFilterParameters()
      .Id("=") = Me.OldId
      .ConcurTimeStamp("=") = Me.ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(FilterArgs)
  End Function

#End Region

#Region " Delete Record(s) "

  ''' <summary>
  ''' The local path opens the record first, so this object's fields are replaced by those of the
  ''' record being deleted.
  ''' </summary>
  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Dim mr As IMethodResult,
        a As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.ObjectDeleted
    Dim radClientResult As IMethodResult

    If value.Equals(0) Then Return New MethodResult(ResultStatus.RequiredDataIsMissing, "Unable to delete " & ClassNameAsWords & " & record where ScheduleLogImportanceId has not been specified.")
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestClient, ISystemArguments.ClientTypeIndex.RadSystemsClient ' Web Service Method
        radClientResult = New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, radClientResult.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(a, value)
          radClientResult.Result = ResultStatus.Successful
        Else
          radClientResult.Result = ResultStatus.Failed
        End If
        Return radClientResult
      Case Else

        Try
          mr = Me.OpenRecord(value)
          ' A record whose DeletedDate is before the server date is treated as already deleted.
          ' Success is returned with no further work unless EnforceDelete is set, and this check
          ' runs only after the open succeeded.
          If mr.Result = ResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(ResultStatus.Successful)
          If mr.Result <> ResultStatus.Successful Then Return mr
          ' Passing True ignores warnings, so only errors from DeleteRecordOK, such as schedule
          ' logs still being assigned, stop the delete here.
          mr = DeleteRecordOK(value, True)
          If mr.Result <> ResultStatus.Successful Then Return mr
          ' Children are handled before the parent row's delete command runs; DeleteChildren in
          ' this class returns Successful without doing any work.
          mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If mr.Result <> ResultStatus.Successful Then Return mr
          Dim filterArgs As New ScheduleLogImportance.FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
          End With
          ' Runs inside the caller's transaction. Afterwards the object is flagged as deleted, the
          ' delete is audited and, if requested, broadcast with the deleted Id.
          Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
          End Using
          Me.RecordIsDeleted = True
          Me.DeleteRecordAudit()
          If broadCastEvents Then Me.Broadcast(a, value)
          Return New MethodResult(ResultStatus.Successful)
        Catch ex As Exception
          ' Only a SqlException with this Number gets the foreign-key message; every other
          ' failure gets the generic message.
          If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult($"Error Deleting 'Schedule Log Importance' Record: {ex.Message}", ex)
          End If
        End Try
    End Select
  End Function

  ''' <summary>
  ''' The result starts as RequiredDataIsMissing, which is what a caller sees when errors are found;
  ''' only the clean paths set Successful.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim mr As New MethodResult(ResultStatus.RequiredDataIsMissing)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestClient, ISystemArguments.ClientTypeIndex.RadSystemsClient ' Web Service Method
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
          mr.Result = ResultStatus.Successful
        Else
          mr.Result = ResultStatus.RequiredDataIsMissing
        End If
        Return mr
      Case Else
        Dim count As Integer = 0,
            childDescription As String = ClassNameAsWords
        ' Child Records, ScheduleLog
        Dim ScheduleLog As New ScheduleLog(mSysArgs, mDbTransaction)
        ' Any assigned schedule logs add an error line. For example, 3 logs give "Schedule Log
        ' Importance is currently assigned to 3 ... record(s), cannot delete", and the method
        ' returns that message with RequiredDataIsMissing.
        count = ScheduleLog.RecordCountByScheduleLogImportanceId(value, Date.Now)
        If count > 0 Then
          With mr
            .ErrorMessage &= childDescription & " is currently assigned to " & count & " " & ScheduleLog.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
          End With
        End If

        ' Errors always win over ignoreWarnings, and warnings stop the caller only when
        ' ignoreWarnings is False. The local path adds no warnings itself, so there the outcome
        ' depends only on the child count.
        If Len(mr.ErrorMessage) > 0 Then ' Errors: Return them
          Return mr
        ElseIf ignoreWarnings Then ' No Errors or Warnings as ignoreWarnings = True, so return result = OKToDelete
          Return New MethodResult(ResultStatus.Successful)
        ElseIf Len(mr.WarningMessage) > 0 Then ' Warnings
          Return mr
        Else
          mr.Result = ResultStatus.Successful ' No Errors or warnings, return result = OKToDelete
          Return mr
        End If
    End Select
  End Function

  ''' <summary>
  ''' Hands the base batch delete a fresh instance built with this object's system arguments but no
  ''' transaction.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean,
                                               allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New ScheduleLogImportance(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' The unrestricted FilterArguments still carries the constructor's default deleted-date
  ''' parameter; broadcasting and ignoring warnings are both turned off.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' Deletes all the child records for the record with the id specified in <paramref name="value"/>
  ''' </summary>
  ''' <param name="value">Id of the parent record</param>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    ' This type has no child rows to remove here, so it always reports success; the check for
    ' assigned schedule logs happens in DeleteRecordOK instead.
    Try
      Return New MethodResult(ResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Schedule Log Importance", ex)
    End Try
  End Function

  ''' <summary>
  ''' Works on a separate instance so this object's own row is left alone; clearing DeletedDate
  ''' marks that instance active, and SaveRecord writes it back. A failure to open or save throws
  ''' ApplicationException with the result's message, and child records are reactivated only after
  ''' the parent save succeeds.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)
    If NameOf(DeletedDate).Length = 0 Then Exit Sub ' This table does not have a "deleted" flag.
    Dim ScheduleLogImportance As New ScheduleLogImportance(mSysArgs, mDbTransaction),
        mr As IMethodResult = ScheduleLogImportance.OpenRecord(value)
    If mr.Result <> ResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)
    ScheduleLogImportance.DeletedDate = Interfaces.Constants.EmptyDateValue
    mr = ScheduleLogImportance.SaveRecord()
    If mr.Result <> ResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)

    ReActivateChildRecords(value)
  End Sub

#End Region

#Region " List Records "

#Region "     Linq "

  ''' <summary>
  ''' Loads every row into objects before returning, so LINQ operators the caller applies run in
  ''' memory over that array, not as SQL.
  ''' </summary>
  Public Function ScheduleLogImportances() As IQueryable(Of ScheduleLogImportance)
    Return Me.ScheduleLogImportances(New ScheduleLogImportance.FilterArguments())
  End Function

  ''' <summary>
  ''' Selects every column so that OpenRecordByDataRow can fill a complete object for each row; each
  ''' object shares this one's system arguments and transaction. No rows give an empty queryable.
  ''' </summary>
  Private Function ScheduleLogImportances(filterArgs As Interfaces.IFilterArguments) As IQueryable(Of ScheduleLogImportance)
    Dim TList As New List(Of ScheduleLogImportance)
    Dim dt As DataTable,
        b As ScheduleLogImportance,
        SqlStatement As String = "SELECT  ScheduleLogImportanceId, ScheduleLogImportanceCode, ScheduleLogImportanceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleLogImportance]",
        OrderByField As String = ""

    Try
      Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlStatement, OrderByField)
        dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
      End Using
      For Each dr As DataRow In dt.Rows
        b = New ScheduleLogImportance(mSysArgs, mDbTransaction)
        b.OpenRecordByDataRow(dr)
        TList.Add(b)
      Next
      Return Linq.Queryable.AsQueryable(TList.ToArray)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

#End Region

#Region "     List As DataTable "

  ''' <summary>List all records in a data-table.</summary>
  Public Overrides Function ListAsDataTable() As DataTable
    Return Me.ListAsDataTable(New ScheduleLogImportance.FilterArguments())
  End Function

  ''' <summary>
  ''' Remote clients get the list from the provider. Locally only an empty OptionalStringArgument is
  ''' accepted and any other value throws; the WHERE clause comes from the filter arguments, and
  ''' rows are ordered by description.
  ''' </summary>
  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestClient, ISystemArguments.ClientTypeIndex.RadSystemsClient ' use web service
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim sSQL As String,
            sOrderBy As String,
            sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sSQL = LIST_SQL
            sOrderBy = LIST_SQL_ORDER_BY
            sGroupBy = ""
          Case Else
            Throw New SystemException($"filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
          Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Select
  End Function

  ''' <summary>
  ''' Fetch a list of active in code\description format
  ''' </summary>
  Public Overrides Function FetchListForComboControl() As DataTable
    Return Me.FetchListForComboControl(New ScheduleLogImportance.FilterArguments())
  End Function

  ''' <summary>
  ''' Returns one ID and Code pair per row, ordered by code; as in the other list methods, only an
  ''' empty OptionalStringArgument is accepted.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim sSQLSelect As String = "",
        sSQLOrderBy As String,
        sGroupBy As String = ""
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sGroupBy = ""
        sSQLOrderBy = ""
        sSQLSelect = "SELECT  [Core].[ScheduleLogImportance].ScheduleLogImportanceId As [ID], [Core].[ScheduleLogImportance].ScheduleLogImportanceCode AS [Code] FROM [Core].[ScheduleLogImportance]"
        sSQLOrderBy = " ORDER BY .[Core].[ScheduleLogImportance].ScheduleLogImportanceCode ASC"
      Case Else
        Throw New SystemException($"filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sSQLSelect, sWhere, sSQLOrderBy, sGroupBy)
  End Function

  ''' <summary>
  ''' Two rows count as duplicates when their codes match; the field name goes through
  ''' GetMappedFieldNames before the comparison.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim sCompareField() As String = New String() {NameOf(ScheduleLogImportanceCode)}
    sCompareField = GetMappedFieldNames(sCompareField)
    Return Data.IsRecordUniqueInDataTable(datTable, row, sCompareField)
  End Function

#End Region

  ''' <summary>
  ''' List records in a grid control format
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim OrderBySql As String = ""
    Return Me.FetchList(filterArgs, OrderBySql)
  End Function

  ''' <summary>
  ''' A Nothing argument is replaced by a new FilterArguments, so an unfiltered call still gets the
  ''' default deleted-date parameter. The caller's ORDER BY text is passed through unchanged, and
  ''' the overload above sends an empty one.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim sSQLSelect As String = "",
        sSQLGroupBy As String,
        sWhere As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sSQLSelect = "SELECT [Core].[ScheduleLogImportance].ScheduleLogImportanceId AS [ID], [Core].[ScheduleLogImportance].ScheduleLogImportanceCode AS [Code], [Core].[ScheduleLogImportance].ScheduleLogImportanceDescription AS [Description], [Core].[ScheduleLogImportance].DeletedDate AS [Deleted Date], [Core].[ScheduleLogImportance].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[ScheduleLogImportance] "
        sSQLGroupBy = ""
      Case Else
        Throw New SystemException($"filterArgs.OptionalStringArgument not supported.")
    End Select
    sWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchList(filterArgs, sSQLSelect, sWhere, orderBySQL, sSQLGroupBy)
  End Function

  ''' <summary>
  ''' No fetch names are defined locally, so every name throws SystemException; only remote clients
  ''' can obtain a data set, through the provider.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestClient, ISystemArguments.ClientTypeIndex.RadSystemsClient ' Web Service Method
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException($"FetchName = {fetchName} is not supported for {Me.GetType.Name}")
        End Select
    End Select
  End Function

  ''' <summary>
  ''' No operation names are defined locally: errmsg is set and False is returned for any name.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestClient, ISystemArguments.ClientTypeIndex.RadSystemsClient ' Web Service Method
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            errmsg = $"MethodName = {methodName} is not supported for {Me.GetType.Name}"
        End Select
    End Select
    Return False
  End Function

  ''' <summary>
  ''' Behaves like the overload above, for operations that carry a data set instead of a string.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadRestClient, ISystemArguments.ClientTypeIndex.RadSystemsClient ' Web Service Method
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
      Case Else
        Select Case fetchName
          Case Else
            errmsg = $"FetchName = {fetchName} is not supported for {Me.GetType.Name}"
        End Select
    End Select
    Return False
  End Function

#Region "     List As List Of Business "

  ''' <summary>
  ''' Uses a filter set that holds only the default deleted-date parameter added by the
  ''' FilterArguments constructor.
  ''' </summary>
  Public Function ListAsScheduleLogImportances() As List(Of ScheduleLogImportance)
    Return ListAsScheduleLogImportances(New FilterArguments)
  End Function

  ''' <summary>
  ''' Performs the same load as ScheduleLogImportances but returns the objects as a plain list.
  ''' </summary>
  Private Function ListAsScheduleLogImportances(filterArgs As Interfaces.IFilterArguments) As List(Of ScheduleLogImportance)
    Dim TList As New List(Of ScheduleLogImportance)
    Dim dt As DataTable,
        b As ScheduleLogImportance,
        SqlStatement As String = "SELECT  ScheduleLogImportanceId, ScheduleLogImportanceCode, ScheduleLogImportanceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleLogImportance]",
        OrderByField As String = ""

    Try
      Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlStatement, OrderByField)
        dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
      End Using
      For Each dr As DataRow In dt.Rows
        b = New ScheduleLogImportance(mSysArgs, mDbTransaction)
        b.OpenRecordByDataRow(dr)
        TList.Add(b)
      Next
      Return TList
    Catch ex As Exception
      Throw ex
    End Try
  End Function

#End Region

#End Region

#Region " List Specific Records "

  ''' <summary>
  ''' Unlike the other filter builders here, the ByDeletedDate methods do not call
  ''' ClearFilterParameters, so the "&gt;=" filter on DeletedDate is added alongside whatever the
  ''' FilterArguments constructor set up.
  ''' </summary>
  Public Function ScheduleLogImportancesByDeletedDate(Value As Date) As IQueryable(Of ScheduleLogImportance)
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .DeletedDate(">=") = Value
    End With
    Return Me.ScheduleLogImportances(FilterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.ListAsDataTable(FilterArgs)
  End Function

  Public Function ListAsScheduleLogImportancesByDeletedDate(value As Date) As List(Of ScheduleLogImportance)
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.ListAsScheduleLogImportances(FilterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim FilterArgs As New FilterArguments
    With FilterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.FetchListForComboControl(FilterArgs)
  End Function

  ''' <summary>
  ''' Counts rows whose deleted date is on or after the given date, using the same filter as the
  ''' list methods above.
  ''' </summary>
  Public Function RecordCountByDeletedDate(value As Date) As Integer
    Dim filterArgs As New FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return RecordCount(filterArgs)
  End Function

#End Region

#Region " Business Properties and Methods "

  ''' <summary>
  ''' Skips NewCommon, so ClassNameAsWords and UsesDeletedDate are not set by this constructor.
  ''' </summary>
  Public Sub New()

  End Sub

  Public Sub New(sysArgs As ISystemArguments)
    Me.NewCommon(sysArgs, Nothing)
  End Sub

  ''' <summary>
  ''' Goes straight to the base constructor without calling this class's NewCommon.
  ''' </summary>
  Public Sub New(transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    Me.NewCommon(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs the base setup first, then sets the class name used in messages and turns on deleted-date
  ''' handling for this table.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = Me.ClassNameToText
    UsesDeletedDate = True
  End Sub

#End Region

#Region " Record Data "

  ''' <summary>
  ''' The column list and order match mDataTableInit and FieldNames.ToArray, so rows loaded with
  ''' this SELECT line up with this type's data table.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  ScheduleLogImportanceId, ScheduleLogImportanceCode, ScheduleLogImportanceDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleLogImportance]"
  End Function

  ''' <summary>
  ''' The getter converts the current row to a dictionary. The setter creates a row if none exists,
  ''' copies the dictionary in, and then derives state from it: OldId from the Id, new when the Id
  ''' is 0, and deleted when DeletedDate is not the empty date. For example, Id 7 with the empty
  ''' date gives OldId 7, an update on the next save, and an active record.
  ''' </summary>
  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow)
      Me.OldId = Me.ID
      mbIsNew = If(CInt(mDataRow("ScheduleLogImportanceId")) = 0, True, False)
      Me.RecordIsDeleted = Me.DeletedDate <> Interfaces.Constants.EmptyDateValue
    End Set
  End Property

  ''' <summary>
  ''' The defaults make a freshly created row readable: Id 0 for "unsaved", empty strings for the
  ''' code and description, and EmptyDateValue for an active record. CreatedDateTime has no default,
  ''' which is why its getter handles DBNull.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      .Columns.Add(New DataColumn("ScheduleLogImportanceId", GetType(Integer)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn(NameOf(ScheduleLogImportanceCode), GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn(NameOf(DeletedDate), GetType(DateTime)) With {.DefaultValue = Interfaces.Constants.EmptyDateValue})
      .Columns.Add(New DataColumn(NameOf(CreatedDateTime), GetType(DateTime)))
      .Columns.Add(New DataColumn(NameOf(ConcurTimeStamp), GetType(Byte())) With {.DefaultValue = Nothing})
    End With
  End Sub

#End Region

#Region " IFilterArguments "

  ''' <summary>
  ''' Shadows the base FilterArguments so the methods in this class build filters keyed to this
  ''' table; each instance starts with the default deleted-date parameter from its constructor.
  ''' </summary>
  Public Shadows Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
      AddDefaultDeletedDateParameter(TABLE_NAME, NameOf(DeletedDate))
    End Sub

    ''' <summary>
    ''' ScheduleLogImportanceId
    ''' </summary>
    Default Public Overloads Property Id(ByVal arithOperator As String) As Integer
      Get
        ' The getter returns the stored Id filter value, or 0 when none is set, whatever operator
        ' is passed; the setter records both the value and the operator.
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ScheduleLogImportanceId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "ScheduleLogImportanceId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Code
    ''' </summary>
    Public Property ScheduleLogImportanceCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Code filters use equality when no operator is given, and an unset filter reads back as
        ' an empty string.
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf(ScheduleLogImportanceCode), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf(ScheduleLogImportanceCode), DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Description
    ''' </summary>
    Public Property ScheduleLogImportanceDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Deleted Date
    ''' </summary>
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' An unset date filter reads back as Date.MinValue.
        Return GetFilterValue(Of Date)(TABLE_NAME, NameOf(DeletedDate), Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, NameOf(DeletedDate), DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <param name="fromDate">From where date range begins</param>
    ''' <param name="toDate">To where date range ends</param>
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      ' Sets both ends of a deleted-date range in one call through the base helper.
      SetDateRange(TABLE_NAME, NameOf(DeletedDate), fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Created Date Time
    ''' </summary>
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, NameOf(CreatedDateTime), Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, NameOf(CreatedDateTime), DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <param name="fromDate">From where date range begins</param>
    ''' <param name="toDate">To where date range ends</param>
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, NameOf(CreatedDateTime), fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Concur Time Stamp
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        ' IsTimeStampCurrent uses this filter to match the stored row version for OldId.
        Return GetFilterValue(Of Byte())(TABLE_NAME, NameOf(ConcurTimeStamp), Nothing)
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, NameOf(ConcurTimeStamp), DbType.Binary, value, arithOperator)
      End Set
    End Property

  End Class

#End Region

#Region " Field Names "

  Partial Public Class FieldNames
      ''' <summary>
      ''' These names match the data-table columns; ToArray adds the Id and description as literals
      ''' so that the full list follows the column order of mDataTableInit.
      ''' </summary>
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const ScheduleLogImportanceCode As String = "ScheduleLogImportanceCode"
    Public Shared Function ToArray() As String()
      Return {"ScheduleLogImportanceId", ScheduleLogImportanceCode, "ScheduleLogImportanceDescription",
              DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function
  End Class

#End Region

End Class
