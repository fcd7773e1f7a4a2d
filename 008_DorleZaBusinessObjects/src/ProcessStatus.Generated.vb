' Holds one row of the [dbo].[ProcessStatus] table in mDataRow and exposes its columns as typed
' properties; AddNew, OpenRecord or the RecordData setter must fill that row before any property
' is read. SaveRecord checks the fields and the database, then builds an INSERT or a
' timestamp-guarded UPDATE and writes the new id and timestamp back into the row. Delete, list and
' fetch methods build ProcessStatus.FilterArguments and pass them to Torvovia.Core.Data or the
' base class. Several methods hand the whole call to mSysArgs.DalvaVanProvider for web and WCF
' clients. The flags mbIsNew, OldId and RecordIsDeleted are shared by the save, delete and load
' paths and must stay in step with mDataRow.
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class ProcessStatus
  Inherits BaseBusinessClass

#Region "Public Overridable Methods"

#Region "Class values and properties"

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  ''' <summary>
  ''' The result is only ProcessStatusCode as text; for example, a code of "PEND" gives "PEND".
  ''' ToString returns the same value.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim strBuilder As New StringBuilder
      If strBuilder.Length > 0 Then strBuilder.Append(", ")
      strBuilder.Append(Me.ProcessStatusCode)
      Return strBuilder.ToString
    End Get
  End Property

  ''' <summary>
  ''' The code column is the member to search on. ValueMember and PrimaryKeyFieldName both name the
  ''' identity column, and DisplayMember names the description column through DISPLAY_FIELDNAME.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return "ProcessStatusCode"
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "ProcessStatusId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return "ProcessStatusId"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember As String
    Get
      Return DISPLAY_FIELDNAME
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
  ''' A DBNull id is read back as 0, so callers can test for zero rather than DBNull. Setting
  ''' Nothing or DBNull stores DBNull in the row.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow("ProcessStatusId")) Then
        Return 0
      Else
        Return mDataRow("ProcessStatusId")
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("ProcessStatusId") = DBNull.Value
      Else
        mDataRow("ProcessStatusId") = value
      End If
    End Set
  End Property

#End Region

#Region "Field properties"

  ''' <summary>
  ''' The setter trims input, so " AB " is stored as "AB". VB Trim turns Nothing into an empty
  ''' string, so this setter never writes DBNull. The getter expects a non-null column value; rows
  ''' built by mDataTableInit default to an empty string.
  ''' </summary>
  <RadPropertyKey(TABLE_NAME, "ProcessStatusCode"),
  StringLength(50),
  Required(ErrorMessage:="Code is required"),
  DisplayName("Code")>
  Public Property ProcessStatusCode As String
    Get
      Return CType(mDataRow("ProcessStatusCode"), String)
    End Get
    Set(ByVal Value As String)
      mDataRow("ProcessStatusCode") = Trim(Value)
    End Set
  End Property

  ''' <summary>
  ''' This is stored in the column named by DISPLAY_FIELDNAME, and its setter trims in the same way
  ''' as ProcessStatusCode.
  ''' </summary>
  <RadPropertyKey(TABLE_NAME, "ProcessStatusDescription"),
  StringLength(100),
  Required(ErrorMessage:="Description is required"),
  DisplayName("Description")>
  Public Property ProcessStatusDescription As String
    Get
      Return CType(mDataRow(DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal Value As String)
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

  ''' <summary>
  ''' DateTime.MinValue and Constants.EmptyDateValue both mean "not deleted": MinValue is converted
  ''' to the empty value before storing. RecordIsDeleted becomes True for any other date and False
  ''' for these two, so setting a real date marks the record deleted and setting MinValue clears the
  ''' mark.
  ''' </summary>
  <RadPropertyKey(TABLE_NAME, "DeletedDate"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
  DisplayName("Deleted Date")>
  Public Property DeletedDate As DateTime
    Get
      Return CType(mDataRow("DeletedDate"), DateTime)
    End Get
    Set(ByVal Value As DateTime)
      If Value = DateTime.MinValue Then Value = Constants.EmptyDateValue
      RecordIsDeleted = (Not Value = Constants.EmptyDateValue)
      mDataRow("DeletedDate") = Value
    End Set
  End Property

  ''' <summary>
  ''' A DBNull column returns Nothing, which for DateTime is DateTime.MinValue. AddNew fills this
  ''' column, but the insert statement does not list it.
  ''' </summary>
  <RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
  DisplayName("Created Date Time")>
  Public ReadOnly Property CreatedDateTime As DateTime
    Get
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return CType(mDataRow("CreatedDateTime"), DateTime)
      End If
    End Get
  End Property

  ''' <summary>
  ''' These are the row-version bytes used for optimistic concurrency. On insert they are filled
  ''' from an output parameter. On update they are sent in the WHERE clause and replaced with the
  ''' value the database returns.
  ''' </summary>
  <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
  DisplayName("Concur Time Stamp"),
  UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(mDataRow("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set(ByVal Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property

#End Region

#Region "Common Methods"

  ''' <summary>
  ''' The flags are reset before the row is replaced. DeletedDate is then written straight to the
  ''' column, bypassing the property setter, which is why RecordIsDeleted is cleared explicitly
  ''' here.
  ''' </summary>
  Public Overrides Sub AddNew()
    Me.mbIsNew = True
    Me.OldId = 0
    Me.RecordIsDeleted = False
    mDataRow = CreateDataRow()

    mDataRow("CreatedDateTime") = DateTime.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' The loaded field values are kept, but the id is zeroed and the object is marked new, so the
  ''' next save inserts a copy. The old ConcurTimeStamp stays in the row, but an insert uses an
  ''' output-only timestamp parameter, so it is not sent.
  ''' </summary>
  Public Overrides Sub Clone()
    Me.mbIsNew = True
    Me.OldId = 0
    mDataRow("ProcessStatusId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull gives False without a query. Any other value goes through CInt, so it must convert to
  ''' an integer, and it becomes a single ProcessStatusId = filter.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then Return False
    Dim filterArgs As New ProcessStatus.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return Me.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' The template row comes from a fresh ProcessStatus that shares this object's system arguments
  ''' and transaction, so it has the schema from mDataTableInit. It is passed to the base overload
  ''' together with the full field list.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    Dim newRow As DataRow
    newRow = New ProcessStatus(Me.mSysArgs, mDbTransaction).mDataTable.NewRow()
    InitDataRow(dataRow, newRow, FieldNames.ToArray())
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function


  Public Overrides Function GetFieldNames() As String()
    Return ProcessStatus.FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' An id that converts to 0 is refused before any query; CInt(Nothing) is also 0, so Nothing
  ''' fails the same way. For example, OpenRecord(5) opens through a ProcessStatusId = 5 filter.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    End If
    Dim filterArgs As New ProcessStatus.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    OpenRecord = Me.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' This and RecordExistsForProcessStatusCode both match the code by equality. FilterArguments
  ''' sends it as an AnsiString parameter.
  ''' </summary>
  Public Function OpenRecordByProcessStatusCode(ByVal processStatusCode As String) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As New ProcessStatus.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ProcessStatusCode("=") = processStatusCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Function RecordExistsForProcessStatusCode(ByVal processStatusCode As String) As Boolean
    Dim filterArgs As New ProcessStatus.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ProcessStatusCode("=") = processStatusCode
    End With
    Return Me.RecordExists(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' For web and WCF clients the whole save goes through DalvaVanProvider. Local validation, the
  ''' concurrency check and the audit are skipped, and the broadcast ID is whatever the instance
  ''' holds.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim saveResult As IMethodResult = New Torvovia.Core.MethodResult

    ' The event kind is chosen from mbIsNew before saving, because mbIsNew is cleared after a
    ' successful insert while the audit and broadcast still need to report a new record.
    Dim objEvent As IObjectEvents.zalbeRexAction
    If Me.mbIsNew Then
      objEvent = IObjectEvents.zalbeRexAction.rSaveNew
    Else
      objEvent = IObjectEvents.zalbeRexAction.rSaveChanges
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Dim mResult As New MethodResult
        Dim result2 As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, mResult.ErrorMessage)
        If result2 = True Then
          If broadCastEvents Then
            Broadcast(objEvent, Me.ID)
          End If
          mResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          mResult.Result = IMethodResult.MethodResultStatus.FailedDueToWebClientError
        End If
        Return mResult
    End Select

    ' The flag is reset first so that only a concurrency failure in this call leaves it True.
    Me.ReOpenRequired = False
    ' Field errors and database errors go into one list, so the caller sees every problem
    ' together. Any error returns before SQL is built.
    Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
    Me.ValidateRecordUsingDatabase(errors)
    If errors.Count > 0 Then
      Return New MethodResult(errors)
    End If
    ' If nothing has changed, the method reports success without running SQL, audit or broadcast.
    If Not Me.HasChanges Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

    Try
      ' mbIsNew is passed as bIsInsert, so the statement choice and the direction of the timestamp
      ' parameter agree.
      Dim Command As DbCommand = Me.SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
      If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, Command) = 0 Then
        'the where clause doesn't match.. this is indic the concur ts is wrong.
        Me.ReOpenRequired = True 'then refresh the record.
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedDueToConcurrency)
      End If
      ' For an insert, ReturnId is set by SCOPE_IDENTITY in the same batch. For example, an
      ' identity of 42 becomes this row's ProcessStatusId and then, below, OldId.
      If Me.mbIsNew Then
        mDataRow("ProcessStatusId") = CType(mDb.GetParameterValue(Command, "ReturnId"), Integer)
      End If
      If "ConcurTimeStamp".Length > 0 Then
        ' The stored timestamp is replaced with the one returned after the write, so the next
        ' update's WHERE clause matches the row as it now is in the table.
        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(Command, "ConcurTimeStamp")
      End If
      ' The audit runs before AcceptChanges. AcceptChanges then makes the current values,
      ' including the new id and timestamp written above, the row's originals.
      Me.SaveRecordAudit(objEvent)
      Me.mDataRow.AcceptChanges()
      If broadCastEvents Then
        Me.Broadcast(objEvent, Me.ID)
      End If
      ' The update command and IsTimeStampCurrent locate the row by OldId, so it has to match the
      ' saved id before the next save.
      Me.OldId = Me.ID
      Me.mbIsNew = False

      saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
    Catch ex As Exception
      ' Any exception becomes a failed result that carries the exception. mbIsNew and OldId keep
      ' their earlier values because the steps that update them were not reached.
      saveResult = New MethodResult("Error Saving Process Status", ex)
    End Try

    Return saveResult

  End Function

  'batch routine for all joins
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Dim mResult As New MethodResult
        Dim result2 As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mResult.ErrorMessage)
        If result2 = True Then
          mResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          mResult.Result = IMethodResult.MethodResultStatus.FailedDueToWebClientError
        End If
        Return mResult
    End Select

    Dim parentIdInt As Integer = CType(parentId, Integer)

    Dim filterArgs = New ProcessStatus.FilterArguments
    With filterArgs
      ' Each checked entry must convert to Integer. A save that does not succeed stops the loop
      ' and is returned, and earlier saves in the loop stay in place.
      For i As Integer = 0 To checkedValues.Length - 1
        Dim checkedId As Integer = CType(checkedValues(i), Integer)
        .ClearFilterParameters()

        If Not RecordExists(filterArgs) Then
          AddNew()

          'save the object (without transaction broadcasting or auditing)
          Dim result = SaveRecord(False)
          If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
        End If
      Next

      ' Each unchecked id that still exists is deleted with EnforceDelete set, no broadcast and
      ' warnings ignored. EnforceDelete is not reset afterwards, so it stays True on this
      ' instance.
      For i As Integer = 0 To unCheckedValues.Length - 1
        Dim unCheckedId As Integer = CType(unCheckedValues(i), Integer)
        .ClearFilterParameters()
        .Id("=") = unCheckedId

        If RecordExists(filterArgs) Then
          EnforceDelete = True
          Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
          If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
        End If
      Next

    End With

    ' Success is returned only after both loops finish. Empty arrays reach this line without any
    ' add, save or delete.
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The statement is chosen from mbIsNew, while the parameters follow bIsInsert; SaveRecord passes
  ''' mbIsNew for both, so they match.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myDbCommand As DbCommand
    If Me.mbIsNew Then
      myDbCommand = Me.CreateInsertDbCommand(myDb)
    Else
      myDbCommand = Me.CreateUpdateDbCommand(myDb)
    End If
    Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  ''' <summary>
  ''' The id, CreatedDateTime and ConcurTimeStamp are left to the database. The trailing SELECT in
  ''' the same batch reads the new identity and its timestamp into the output parameters that
  ''' SaveRecord copies back into the row.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
    Dim sqlInsert As New StringBuilder
    sqlInsert.Append("INSERT INTO " & "[dbo].[ProcessStatus]" & "(")

    sqlInsert.Append("ProcessStatusCode")
    sqlInsert.Append(", ProcessStatusDescription")
    sqlInsert.Append(", DeletedDate")

    sqlInsert.Append(") VALUES(")

    sqlInsert.Append(" @ProcessStatusCode")
    sqlInsert.Append(", @ProcessStatusDescription")
    sqlInsert.Append(", @DeletedDate")

    sqlInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & "[dbo].[ProcessStatus]" & " WHERE ProcessStatusId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sqlInsert.ToString)
  End Function

  ''' <summary>
  ''' The WHERE clause needs both the id held in OldId and the timestamp last read. If another user
  ''' has saved in between, no row matches, and SaveRecord reports a concurrency failure. The
  ''' trailing SELECT returns the row's new timestamp.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
    Dim sqlUpdate As New StringBuilder
    sqlUpdate.Append("UPDATE " & "[dbo].[ProcessStatus]" & " SET ")
    sqlUpdate.Append(SaveRecordUpdateSQLGet())
    sqlUpdate.Append(" WHERE " & "ProcessStatusId" & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

    sqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & "[dbo].[ProcessStatus]" & " WHERE ProcessStatusId=@WhereId")
    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlUpdate.ToString)
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
    Return myDbCommand
  End Function

  ''' <summary>
  ''' Parameter names match the @ placeholders in both statements; the description parameter's name
  ''' comes from DISPLAY_FIELDNAME. The cast to SqlCommand requires a SQL Server command. The
  ''' timestamp parameter is output-only on insert, and on update it carries the current bytes both
  ''' in and out.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, "ProcessStatusCode", DbType.String, Me.ProcessStatusCode)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ProcessStatusDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

    Dim myParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      myParameter.Direction = ParameterDirection.Output
    Else
      myParameter.Direction = ParameterDirection.InputOutput
      myParameter.Value = Me.ConcurTimeStamp
    End If

    ' This is output so that changes to identity are accessible post save
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


  End Sub

  ''' <summary>
  ''' Validates field properties.  Called prior to save
  ''' </summary>
  ''' <returns>Errors Found</returns>
  ''' <remarks>Base routine of this commonly modified by overriding.</remarks>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    ' The two checks are independent, so a row with an empty code and an empty description yields
    ' two entries. Because the setters trim, input made only of spaces is stored empty and fails
    ' here.
    ValidateRecord = New List(Of IValidateRecordResult)

    If String.IsNullOrEmpty(Me.ProcessStatusCode) Then
      ValidateRecord.Add(New Torvovia.Core.ValidateRecordResult("ProcessStatusCode", "Code must be specified."))
    End If

    If String.IsNullOrEmpty(Me.ProcessStatusDescription) Then
      ValidateRecord.Add(New Torvovia.Core.ValidateRecordResult("ProcessStatusDescription", "Description must be specified."))
    End If

  End Function

  ''' <summary>
  ''' Other rows with the same code are counted by excluding this record's own id, so editing a
  ''' record does not clash with itself. A new record has id 0, which excludes nothing, so every
  ''' matching row counts. The timestamp check runs even when the code check has already failed.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filterArgs = New ProcessStatus.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ProcessStatusCode("=") = Me.ProcessStatusCode
      .Id("<>") = CInt(Me.ID)
    End With
    If Me.RecordCount(filterArgs) > 0 Then
      errors.Add(New Torvovia.Core.ValidateRecordResult("ProcessStatusCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If
    If Not Me.IsTimeStampCurrent() Then
      errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' The stored row is looked up by OldId together with the timestamp held in memory; the base
  ''' overload decides from that filter whether the timestamp is still current.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim filterArgs As New ProcessStatus.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(Me.OldId)
      .ConcurTimeStamp("=") = Me.ConcurTimeStamp
    End With
    Return MyBase.IsTimeStampCurrent(filterArgs)
  End Function

  ''' <summary>
  ''' The zero check compares against an Integer 0, so only an Integer zero is refused here.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where ProcessStatusId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Dim mResult As IMethodResult = New MethodResult
        Dim result2 As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mResult.ErrorMessage)
        If result2 = True Then
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
          End If
          mResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          mResult.Result = IMethodResult.MethodResultStatus.FailedDueToWebClientError
        End If
        Return mResult
    End Select

    Dim result As IMethodResult

    Try

      ' The record is opened into this instance, so after a delete this object holds the deleted
      ' row's values.
      result = Me.OpenRecord(value)

      ' When DeletedDate is already earlier than the server date and EnforceDelete is off, the
      ' record counts as already deleted, and success is returned without running SQL.
      If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And (Not Me.EnforceDelete) Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
      End If

      If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

      ' DeleteRecordOK is always called with True here, whatever ignoreWarnings the caller passed.
      result = DeleteRecordOK(value, True)
      If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

      ' Children are handled before the row itself, so a child failure returns before the delete
      ' command runs.
      result = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
      If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

      Dim filterArgs = New ProcessStatus.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      ' The delete command is built by the base from an id-only filter. RecordIsDeleted, the audit
      ' and the broadcast follow only after it has executed without an exception.
      Using Prm As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, Prm)
      End Using
      Me.RecordIsDeleted = True
      Me.DeleteRecordAudit()
      If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)

      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception
      ' SQL Server raises error 547 when a statement conflicts with a constraint, such as a row
      ' that is still referenced by a foreign key. That case gets a dedicated message.
      If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
        Return New Torvovia.Core.MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
      Else
        Return New Torvovia.Core.MethodResult("Error Deleting 'Process Status' Record: " & ex.Message, ex)
      End If

    End Try

  End Function

  ''' <summary>
  ''' For local clients, the result is Successful unless the freshly built result already carries an
  ''' error message, or a warning message while ignoreWarnings is False.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim result As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Dim result2 As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)
        If result2 = True Then
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          result.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return result
    End Select

    Dim objName As String = Me.ClassNameAsWords

    If Len(result.ErrorMessage) > 0 Then Return result

    If ignoreWarnings Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
    If Len(result.WarningMessage) > 0 Then Return result
    result.Result = IMethodResult.MethodResultStatus.Successful
    Return result
  End Function

  ''' <summary>
  ''' A separate ProcessStatus built from mSysArgs alone is handed to the base, so the row loaded in
  ''' this instance is not reused.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New ProcessStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' The filter carries only what the FilterArguments constructor adds. Deletes run without
  ''' broadcast and without ignoring warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim ProcessStatusList As New FilterArguments
    Return DeleteRecordsByFilterArguments(ProcessStatusList, False, False)

  End Function

  ''' <summary>
  ''' No child tables are handled here, so the result is Successful.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try

      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception
      Return New Torvovia.Core.MethodResult("Error deleting child records for Process Status", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As ProcessStatus.FilterArguments
    GetDeleteFilterArguments = New ProcessStatus.FilterArguments
    If EnforceDelete Then GetDeleteFilterArguments.ClearFilterParameters()
  End Function

  ''' <summary>
  ''' A separate instance does the restore, so this object's row is left unchanged. Failures to open
  ''' or save are thrown as InvalidOperationException rather than returned.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub
    Dim toRestore As New ProcessStatus(Me.mSysArgs, mDbTransaction)
    Dim result As IMethodResult
    result = toRestore.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

    ' Child records get a cut-off one minute before the parent's deletion; for example, a parent
    ' deleted at 10:30 passes 10:29.
    Dim originalDeletedDate As DateTime = toRestore.DeletedDate.AddMinutes(-1)

    ' Setting the empty date through the property also clears RecordIsDeleted on the restore
    ' instance before SaveRecord writes it.
    toRestore.DeletedDate = Constants.EmptyDateValue

    result = toRestore.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

    ReActivateChildRecords(value, originalDeletedDate)

  End Sub

  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As System.DateTime)
  End Sub

  ''' <summary>
  ''' This overload passes a new FilterArguments, so the constructor's default deleted-date
  ''' parameter applies.
  ''' </summary>
  Public Function ProcessStatuss() As IQueryable(Of ProcessStatus)
    Dim fa As New FilterArguments
    Return ProcessStatuss(fa)
  End Function

  ''' <summary>
  ''' Each row is loaded into its own ProcessStatus that shares the system arguments and
  ''' transaction. The list is copied to an array before AsQueryable, so later LINQ operators run in
  ''' memory and do not query the database.
  ''' </summary>
  Private Function ProcessStatuss(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProcessStatus)

    Dim result As New List(Of ProcessStatus)

    Dim Table As DataTable
    Dim pst As ProcessStatus

    Dim sqlSelect As String = FieldNames.OpenRecordSelect
    Dim sql2 As String = String.Empty


    Using Prm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sql2)
      Table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, Prm)
    End Using

    For Each row As DataRow In Table.Rows
      pst = New ProcessStatus(mSysArgs, mDbTransaction)
      pst.OpenRecordByDataRow(row)
      result.Add(pst)
    Next

    ProcessStatuss = result.ToArray.AsQueryable

  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    ListAsDataTable = Me.ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Only an empty OptionalStringArgument is supported; any other value throws
  ''' NotImplementedException. The WHERE clause is built from the filter and placed between LIST_SQL
  ''' and its ORDER BY on description.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    Dim sql1 As String
    Dim sql3 As String
    Dim sql2 As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sql1 = LIST_SQL
        sql3 = LIST_SQL_ORDER_BY
        sql2 = ""
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim where1 As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Using Prm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql1, where1, sql3, sql2)
      Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, Prm)
    End Using

  End Function

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function


  ''' <summary>
  ''' Only an empty OptionalStringArgument is accepted. The result has ID and Code columns sorted by
  ''' code, and the ORDER BY text travels in the sqlJoin variable.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sqlJoin As String
    Dim sql2 As String
    Dim selectSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        'Never select distinct & order by the same field (as the order by field
        'automatically gets added in to where clause and creates a error
        ' "ORDER BY items must appear in the select list"

        sql2 = ""
        sqlJoin = ""
        selectSql = "SELECT  " &
                      "[dbo].[ProcessStatus].ProcessStatusId As [ID], [dbo].[ProcessStatus].ProcessStatusCode AS [Code] " &
                      "FROM " & "[dbo].[ProcessStatus]"
        sqlJoin = " ORDER BY [dbo].[ProcessStatus].ProcessStatusCode ASC"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim where1 As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return MyBase.FetchListForComboControl(filterArgs, selectSql, where1, sqlJoin, sql2)
  End Function

  ''' <summary>
  ''' Uniqueness is tested only against rows already in the given DataTable, not the database. The
  ''' property name is first mapped to the table's column name, so the test also works on tables
  ''' whose columns are renamed.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim fields() As String
    ReDim fields(0)
    fields(0) = "ProcessStatusCode"
    fields = Me.GetMappedFieldNames(fields)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function


  ''' <summary>
  ''' A missing filter becomes a default FilterArguments. The five columns get display aliases. An
  ''' empty orderBySql adds no ordering at this level.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Select Case filterArgs.OptionalStringArgument
      Case ""

        Dim sql1 As String = "SELECT " &
            "[dbo].[ProcessStatus].ProcessStatusId AS [ID], " &
            "[dbo].[ProcessStatus].ProcessStatusCode AS [Code], " &
            "[dbo].[ProcessStatus].ProcessStatusDescription AS [Description], " &
            "[dbo].[ProcessStatus].DeletedDate AS [Deleted Date], " &
            "[dbo].[ProcessStatus].ConcurTimeStamp AS [Concur Time Stamp] " &
               "FROM [dbo].[ProcessStatus] "
        Dim sql2 As String = ""

        Dim where1 As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, sql1, where1, orderBySql, sql2)

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select


  End Function

  ''' <summary>
  ''' No fetch name is handled locally, so every local call throws NotImplementedException naming
  ''' fetchName and the type.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select
    Select Case fetchName
      Case Else
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select
  End Function

  ''' <summary>
  ''' No operation is handled locally; the method returns False and puts the unsupported name in
  ''' errmsg. The DataSet overload below behaves the same way.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select
    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

#End Region

  ''' <summary>
  ''' This passes Nothing as the filter, unlike ProcessStatuss(), which passes a new FilterArguments
  ''' carrying its default deleted-date parameter.
  ''' </summary>
  Public Function ListAsProcessStatuss() As List(Of ProcessStatus)
    Return Me.ListAsProcessStatuss(Nothing)
  End Function

  ''' <summary>
  ''' Returns a collection of ProcessStatus matching the filter arguments passed in.
  ''' </summary>
  ''' <param name="filterArgs">The selection criteria to be used.</param>
  ''' <returns>ProcessStatus matching the filterArgs passed in.</returns>
  ''' <remarks></remarks>
  Private Function ListAsProcessStatuss(ByVal filterArgs As IFilterArguments) As List(Of ProcessStatus)

    Dim result As New List(Of ProcessStatus)
    Dim classObj As ProcessStatus
    Dim sql1 As String = FieldNames.OpenRecordSelect
    Dim sql2 As String = String.Empty
    Dim Table As DataTable
    Using Prm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql1, sql2)
      Table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, Prm)
    End Using
    For Each row As DataRow In Table.Rows
      classObj = New ProcessStatus(mSysArgs, mDbTransaction)
      classObj.OpenRecordByDataRow(row)
      result.Add(classObj)
    Next
    Return result
  End Function

  'Function to restrict fields returned in dtset to performance test issues etc
  Public Function ListAsProcessStatussWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of ProcessStatus)
    Dim result As New List(Of ProcessStatus)
    Dim classObj As ProcessStatus
    Dim Table As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

    For Each row As DataRow In Table.Rows
      classObj = New ProcessStatus(mSysArgs, mDbTransaction)
      classObj.OpenRecordByDataRow(row)
      result.Add(classObj)
    Next
    Return result
  End Function

  ''' <summary>
  ''' This helper and the four below it add DeletedDate &gt;= value on top of the constructor's
  ''' default parameter. For example, a value of 1 March keeps rows whose DeletedDate is on or after
  ''' that moment.
  ''' </summary>
  Public Function ProcessStatussByDeletedDate(ByVal value As DateTime) As IQueryable(Of ProcessStatus)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ProcessStatuss(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsProcessStatussByDeletedDate(ByVal value As DateTime) As List(Of ProcessStatus)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsProcessStatuss(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.FetchListForComboControl(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.RecordCount(filterArgs)
  End Function

#End Region

#Region " New "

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

  ''' <summary>
  ''' Sets the name used in delete messages and turns on soft-delete handling through DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True
  End Sub

#End Region

#Region " Base Class Methods "

  Public Overrides Function GetOpenRecordSelect() As String
    GetOpenRecordSelect = ProcessStatus.FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' The setter creates a row if none exists, copies the dictionary in, and then recomputes the
  ''' flags from it. For example, ProcessStatusId 7 gives OldId 7 and mbIsNew False, while 0 marks
  ''' the record new. RecordIsDeleted follows DeletedDate.
  ''' </summary>
  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
      OldId = Me.ID
      mbIsNew = CInt(mDataRow("ProcessStatusId")) = 0
      RecordIsDeleted = (Not Me.DeletedDate = Constants.EmptyDateValue)
    End Set
  End Property

#End Region

#Region "Private methods"

  ''' <summary>
  ''' The column names must match FieldNames and the SQL in this class. Defaults make a new row read
  ''' as unsaved (id 0) and not deleted (empty date). CreatedDateTime has no default and stays
  ''' DBNull until AddNew sets it.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    Dim ds1 As DataColumn
    Me.mDataTable = New DataTable

    With Me.mDataTable

      ds1 = New DataColumn("ProcessStatusId", GetType(System.Int32))
      ds1.DefaultValue = 0
      .Columns.Add(ds1)

      ds1 = New DataColumn("ProcessStatusCode", GetType(System.String))
      ds1.DefaultValue = ""
      .Columns.Add(ds1)
      ds1 = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
      ds1.DefaultValue = String.Empty
      .Columns.Add(ds1)
      ds1 = New DataColumn("DeletedDate", GetType(System.DateTime))
      ds1.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(ds1)
      ds1 = New DataColumn("CreatedDateTime", GetType(DateTime))
      .Columns.Add(ds1)
      ds1 = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
      ds1.DefaultValue = Nothing
      .Columns.Add(ds1)

    End With

  End Sub

#End Region

End Class
