' Maps one row of the [dbo].[LabourTemplateType] table onto a business object built on
' BaseBusinessClass. The row holds an id, a description, a soft-delete date, a created time and a
' concurrency timestamp, and the current values live in the inherited mDataRow. For web and
' web-service client types most operations are passed to mSysArgs.DalvaVanProvider; for other
' client types the class validates, builds SQL and runs it through the Data helpers inside
' mDbTransaction. Saving picks INSERT or UPDATE from mbIsNew, and OldId and ConcurTimeStamp must
' hold the values read at open time so the UPDATE targets the right row and detects edits made in
' between. The nested FilterArguments class carries the column filters used by the open, exists,
' delete and list methods, and FieldNames lists the columns in declaration order.
Option Strict On
Imports System.Linq
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System
Imports System.Data
Imports System.Data.Common
Imports Torvovia.CoolstoreMap
Imports System.ServiceModel
Imports System.ComponentModel.DataAnnotations

<System.Runtime.Serialization.DataContract>
Public Class LabourTemplateType
  Inherits BaseBusinessClass
  ''' <summary>
  ''' The description column name is reused as the display member, the find member, the filter key
  ''' and the SQL parameter name in the INSERT and in SaveRecordDbCommandCreateAddParameters, so
  ''' changing it changes all of these together.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "LabourTemplateTypeDescription"
  Public Const ClassNameToText As String = "Labour Template Type"
  Public Const TABLE_NAME As String = "[dbo].[LabourTemplateType]"
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
  ''' reports that the stored timestamp no longer matches the one held in memory.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New LabourTemplateType.FilterArguments()
  End Function

  ''' <summary>
  ''' Translates a property name used in a filter expression into its table column: ID becomes
  ''' LabourTemplateTypeId, and the four other supported names map to columns of the same name. Any
  ''' other member, for example UniqueDescription, throws NotSupportedException, so a new filterable
  ''' property needs its own Case here.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "LabourTemplateTypeId"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property
#Region "ToString and UniqueDescription"
  ''' <summary>
  ''' Both ToString and UniqueDescription produce only the trimmed description, so a record whose
  ''' description is "Rework" displays as "Rework" with no id or other field appended.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As New System.Text.StringBuilder
      If sb.Length > 0 Then
        sb.Append(", ")
      End If
      sb.Append(LabourTemplateTypeDescription)
      Return sb.ToString
    End Get
  End Property
#End Region
#Region "Properties"
    ''' <summary>
    ''' Find, display and combo text all use the description column, while the value member and the
    ''' primary key use LabourTemplateTypeId; list binding depends on these names matching the
    ''' aliases and columns returned by the list SQL further down.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "LabourTemplateTypeId"
    End Get
  End Property
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "LabourTemplateTypeId"
    End Get
  End Property
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property
  Public Overrides ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property
  ''' <summary>
  ''' True if this object has been saved and has then subsequently been updated.
  ''' </summary>
  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property
  ''' <summary>
  ''' A DBNull id reads back as the Integer 0, the same value the column default and Clone use for
  ''' an unsaved row. Assigning Nothing or DBNull stores DBNull, which this getter then reports as 0
  ''' again.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("LabourTemplateTypeId")) Then
        Return 0
      Else
        Return mDataRow("LabourTemplateTypeId")
      End If
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("LabourTemplateTypeId") = DBNull.Value
      Else
        mDataRow("LabourTemplateTypeId") = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Description text held in the description column, limited by the attributes to 50 characters
  ''' and required. The setter passes the value through Trim, which returns an empty string for
  ''' Nothing, so "  Rework " is stored as "Rework" and an all-blank value becomes "" and then fails
  ''' ValidateRecord.
  ''' </summary>
  <System.ComponentModel.DisplayName("Description")>
  <Required(ErrorMessage:="Description is required")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "LabourTemplateTypeDescription")>
  <StringLength(50)>
  Public Property LabourTemplateTypeDescription As String
    Get
      Return CStr(mDataRow(DISPLAY_FIELDNAME))
    End Get
    Set(Value As String)
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Soft-delete date. An unset Date (Nothing) is replaced by EmptyDateValue before storing, and
  ''' RecordIsDeleted is recalculated on every assignment: EmptyDateValue marks the row active, and
  ''' any other value marks it deleted.
  ''' </summary>
  <System.ComponentModel.DisplayName("Deleted Date")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
  <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      Return CDate(mDataRow("DeletedDate"))
    End Get
    Set(ByVal value As Date)
      If value = Nothing Then
        value = EmptyDateValue
      End If
      RecordIsDeleted = value <> EmptyDateValue
      mDataRow("DeletedDate") = value
    End Set
  End Property

  ''' <summary>
  ''' Read-only. A DBNull column is returned as Nothing, which for a Date is the type's default
  ''' value, so callers cannot tell a missing value from that default date.
  ''' </summary>
  <System.ComponentModel.DisplayName("Created Date Time")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
  <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return CDate(mDataRow("CreatedDateTime"))
      End If
    End Get
  End Property
  ''' <summary>
  ''' Row version read back after each insert or update and sent with every UPDATE. A DBNull column
  ''' is returned as Nothing, which is the state of a row that has not yet been saved.
  ''' </summary>
  <System.ComponentModel.DisplayName("Concur Time Stamp")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(mDataRow("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property
#End Region
#Region "CRUD (Create, Read, Update, Delete) Methods"
  ''' <summary>
  ''' Prepares a blank, unsaved record: the new flag is set and OldId is 0, so the next SaveRecord
  ''' builds an INSERT. CreatedDateTime takes the local clock time, but the INSERT column list does
  ''' not include it, so that value stays in memory only.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    ' Get a data row from dervied classes
    ' Just create DataRow based on table specified in table field of table rather than fetching a "default" row pre-loaded with defaults.
    mDataRow = CreateDataRow()
    ' Overwrite DateTime fields and and ensure "nullable" DateTime fields are set to EmptyDateValue by default as null values
    ' are not supported for this field.
    mDataRow("CreatedDateTime") = Now
    ' Starting at EmptyDateValue keeps the new record active, matching the rule in the DeletedDate
    ' setter and the RecordData setter.
    mDataRow("DeletedDate") = EmptyDateValue
  End Sub
  ''' <summary>
  ''' Turns the loaded record into an unsaved copy by zeroing the id and OldId and setting the new
  ''' flag, while the other column values stay in mDataRow; the next SaveRecord therefore inserts a
  ''' new row carrying the same description and DeletedDate.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("LabourTemplateTypeId") = 0
  End Sub
  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  ''' <summary>
  ''' A DBNull value means there is nothing to find, so the method returns False without querying.
  ''' Any other value goes through CInt and becomes an Id "=" filter for the FilterArguments
  ''' overload.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    End If
    Dim filterArgs As New LabourTemplateType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return RecordExists(filterArgs)
  End Function
  ''' <summary>
  ''' Takes a fresh row from a separate instance's mDataTable, built on the same transaction, so the
  ''' base overload has a template row with this table's columns and defaults to copy into dataRow
  ''' for the listed field names.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim tempdbytable As New LabourTemplateType(mSysArgs, mDbTransaction)
    Dim newRow As System.Data.DataRow = tempdbytable.mDataTable.NewRow
    InitDataRow(dataRow, newRow, FieldNames.ToArray)
  End Sub

  ''' <summary>
  ''' Fixes the base class's generic code lookup to Integer, the type of LabourTemplateTypeId.
  ''' </summary>
  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function
  ''' <summary>
  ''' Returns all columns in the order they were declared.
  ''' </summary>
  ''' <returns>Collection of column name</returns>
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function
  ''' <summary>
  ''' Zero is refused before any query, because it is the id of an unsaved row. Otherwise a cleared
  ''' filter with only Id "=" is built and the load is done by OpenRecordByFilterArguments, which
  ''' fills mDataRow from the matching row.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.PreConditionFailure, "Unable to open record where Id has not been specified.")
    End If
    Dim filterArgs As New LabourTemplateType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function
  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Loads the record whose description equals the argument exactly. ValidateRecordUsingDatabase
  ''' rejects duplicate descriptions, so at most one row is expected to match.
  ''' </summary>
  Public Function OpenRecordByLabourTemplateTypeDescription(ByVal labourTemplateTypeDescription As String) As IMethodResult
    Dim filterArgs As New LabourTemplateType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .LabourTemplateTypeDescription("=") = labourTemplateTypeDescription
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function
  ''' <summary>
  ''' Builds the same description filter as OpenRecordByLabourTemplateTypeDescription but only asks
  ''' whether a matching row exists, without loading it.
  ''' </summary>
  Public Function RecordExistsForLabourTemplateTypeDescription(ByVal labourTemplateTypeDescription As String) As Boolean
    Dim filterArgs As New LabourTemplateType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .LabourTemplateTypeDescription("=") = labourTemplateTypeDescription
    End With
    Return RecordExists(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  ''' <summary>
  ''' Captures the audit action from mbIsNew before anything else, because a successful insert
  ''' clears the flag later and the broadcast and audit must still report a new record.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim result As New MethodResult
    Dim auditAction As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      auditAction = IObjectEvents.zalbeRexAction.recordNew
    Else
      auditAction = IObjectEvents.zalbeRexAction.recordEdit
    End If
    Dim errors As List(Of IValidateRecordResult)
    ' Web and web-service clients skip local validation and SQL entirely: the provider saves the
    ' object and fills ErrorMessage, and the method returns from inside this branch. Every other
    ' client type falls through to the database code below.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.web, ISystemArguments.ClientTypeIndex.webService
        Dim returnResult As New MethodResult()
        ' On provider success the broadcast uses the current ID property, and mbIsNew and OldId
        ' are not changed by this branch.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, returnResult.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(auditAction, ID)
          End If
          returnResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          returnResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return returnResult
      Case Else
        ' ReOpenRequired is reset so that only a concurrency failure later in this call sets it
        ' again. Field rules run first, then the duplicate-description and timestamp checks add to
        ' the same list, and any error stops the save before SQL runs.
        ReOpenRequired = False
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          ' Return the error
          Return New MethodResult(errors)
        ElseIf Not HasChanges Then
          ' No changes have occured so return ok
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Select
    Try
      ' Passing mbIsNew as both the command choice and the insert flag keeps the statement and its
      ' parameter directions consistent: INSERT with an output timestamp, or UPDATE with an
      ' input-output timestamp.
      Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
      Dim numRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

      ' If concurrency test is implmented and the record has changed so no records are updated,
      ' then return a concurrency failure.
      If numRows = 0 Then
        ' Zero affected rows means the UPDATE found no row with both this OldId and this
        ' timestamp, because the row was changed or removed since it was read. The caller is told
        ' to reload, and mDataRow is left as it was with its pending changes.
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
      Else
        If mbIsNew Then
          ' The INSERT statement sets @ReturnId from SCOPE_IDENTITY, so the database-generated key
          ' is copied into the row before ID is used for the broadcast and for OldId.
          mDataRow("LabourTemplateTypeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
        End If

        ' The literal is never empty, so the refreshed timestamp is always copied back; without
        ' this, the next UPDATE would send the old value and fail the concurrency test.
        If "ConcurTimeStamp".Length > 0 Then
          mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
        End If
        SaveRecordAudit(auditAction)
      End If
      ' DataRow.AcceptChanges makes the current values the row's original values and marks it
      ' Unchanged, so a repeat save with no edits is treated as having no changes.
      mDataRow.AcceptChanges()

      ' Broadcast a new record has been added or editied normally.
      If broadCastEvents Then
        Broadcast(auditAction, ID)
      End If

      ' Update the "Old" Id and the IsNew flag.
      OldId = ID
      ' After a successful save, OldId holds the saved key and mbIsNew is cleared, so a following
      ' SaveRecord on the same instance builds an UPDATE whose @WhereId is that key.
      mbIsNew = False
      result.Result = IMethodResult.MethodResultStatus.Successful
    Catch exp As Exception
      ' Any exception from building or running the command, reading parameters, auditing or
      ' broadcasting becomes a failed MethodResult, so callers see failures as a result rather
      ' than an exception.
      result = New MethodResult("Error Saving Labour Template Type", exp)
    End Try
    Return result
  End Function
  ''' <summary>
  ''' Synchronises the rows listed in checkedValues and unCheckedValues. Web and web-service clients
  ''' hand the whole operation to the provider; other clients work on this instance and return at
  ''' the first failed step, without undoing the steps that already succeeded.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.web, ISystemArguments.ClientTypeIndex.webService
        Dim returnResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, returnResult.ErrorMessage) Then
          returnResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          returnResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return returnResult
      Case Else
        ' parentId must convert to Integer with CInt, otherwise an exception is raised before any
        ' row is touched.
        Dim pId As Integer = CInt(parentId)
        Dim filterArgs As New LabourTemplateType.FilterArguments
        With filterArgs
          ' Add/create any records that are needed with the new parent id
          Dim result As IMethodResult
          For intRow As Integer = 0 To checkedValues.Length - 1
            ' Get the data row and if it does not exists, then add it.
            Dim thisId As Integer = CInt(checkedValues(intRow))
            .ClearFilterParameters()
            ' The filter has just been cleared, so RecordExists is asked with no parameters set,
            ' and a blank record is added and saved only when that call returns False.
            If Not RecordExists(filterArgs) Then
              ' Create and save new record
              Me.AddNew()
              ' SaveRecord(False) saves without broadcasting. AddNew replaces mDataRow, so any
              ' record this instance held before is discarded.
              result = Me.SaveRecord(False)

              ' Return result if it fails
              If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
              End If
            End If
          Next

          For intRow As Integer = 0 To unCheckedValues.Length - 1
            ' Delete if required
            Dim thisId As Integer = CInt(unCheckedValues(intRow))
            .ClearFilterParameters()
            ' Each unchecked value is matched by id, and only ids that currently exist are
            ' deleted.
            .Id("=") = thisId
            If RecordExists(filterArgs) Then
              ' Record exists and should not so delete it by force
              EnforceDelete = True
              result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)

              ' Return result if it fails
              If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
              End If
            End If
          Next
        End With
        ' Return all ok
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Select
  End Function
  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property
  ''' <summary>
  ''' The statement is chosen from mbIsNew, while parameter directions follow bIsInsert, so callers
  ''' must pass a flag that agrees with mbIsNew, as SaveRecord does.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    ' Use SQL built into objects (See Below Save Record Overrides). 
    Dim myDbCommand As DbCommand
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function
  ''' <summary>
  ''' Writes only the description and DeletedDate. The trailing SELECT runs in the same batch and
  ''' reads back the new identity and its ConcurTimeStamp through output parameters, because
  ''' SCOPE_IDENTITY only sees identities created in the current scope.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim sSQL As New StringBuilder
    sSQL.Append("INSERT INTO [dbo].[LabourTemplateType](")
    sSQL.Append(DISPLAY_FIELDNAME)
    sSQL.Append(", DeletedDate")
    sSQL.Append(") VALUES(")
    sSQL.Append(" @" & DISPLAY_FIELDNAME)
    sSQL.Append(", @DeletedDate")
    sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp ")
    sSQL.Append("FROM [dbo].[LabourTemplateType] WHERE LabourTemplateTypeId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sSQL.ToString())
  End Function
  ''' <summary>
  ''' The SET list comes from SaveRecordUpdateSQLGet, and the WHERE clause needs both the original
  ''' key and the timestamp read earlier, so a row changed in the meantime gives zero updated rows.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim sSQL As New Text.StringBuilder
    sSQL.Append("UPDATE [dbo].[LabourTemplateType] SET ")
    sSQL.Append(SaveRecordUpdateSQLGet)

    ' Add code for where clause if concurrency used
    sSQL.Append(" WHERE LabourTemplateTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

    ' After the update, @ReturnId is echoed from @WhereId and the fresh timestamp is read, so
    ' SaveRecord can copy the new timestamp back into the row.
    sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabourTemplateType] ")
    sSQL.Append("WHERE LabourTemplateTypeId=@WhereId")
    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
    ' @WhereId takes OldId, not ID, so the row that was originally opened is targeted even when
    ' the id held in mDataRow differs.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LabourTemplateTypeDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' The command is cast to SqlCommand to add a typed binary parameter, so this only works with
    ' the SQL Server client; for any other command type the cast throws InvalidCastException.
    Dim timeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' On insert the timestamp is only an output; on update the current ConcurTimeStamp is sent for
    ' the WHERE test, and the same parameter returns the new value.
    If bIsInsert Then
      timeStampParameter.Direction = ParameterDirection.Output
    Else
      timeStampParameter.Direction = ParameterDirection.InputOutput
      timeStampParameter.Value = ConcurTimeStamp
    End If
    ' Declared for both statements because both batches assign @ReturnId. SaveRecord reads it only
    ' after an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub
  ''' <summary>
  ''' Checks field content only, with no database access. The description setter trims, so a value
  ''' made only of spaces arrives here as "" and produces the "must be specified" error.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(LabourTemplateTypeDescription) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
    End If
    Return errors
  End Function
  ''' <summary>
  ''' Provides a specific and efficient method of testing for errors that may exists in the database rather than
  ''' using generic criteria.  Typically used extensively in the Add/Edit Windows of an app.
  ''' </summary>
  ''' <param name="errors"></param>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' Adds database-level errors to the list passed in, which SaveRecord fills with
    ' ValidateRecord's results first. Both checks run, so a single save can report a duplicate and
    ' a stale timestamp together.
    Dim filterArgs As New LabourTemplateType.FilterArguments
    With filterArgs
      ' Test form Unique Primary Key for existence in database
      .ClearFilterParameters()
      .LabourTemplateTypeDescription("=") = LabourTemplateTypeDescription
      ' Excluding the record's own id lets an edited record keep its description. A new record has
      ' id 0, so every other row with the same description counts as a duplicate.
      .Id("<>") = CInt(ID)
      If RecordCount(filterArgs) > 0 Then
        errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End With

    ' For a new record OldId is 0, so this test depends on how the base IsTimeStampCurrent
    ' overload treats a filter with id 0 and no timestamp.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub
  ''' <summary>
  ''' Evaluates whether the timestamp held within the current object in memory is the same as what is currently held in the database.
  ''' Caters for a lack of a timestamp field in the table and also caters for objects without actual tables or databases.
  ''' </summary>
  ''' <returns></returns>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The literal is never empty, so the database comparison always runs: it filters on OldId and
    ' the in-memory ConcurTimeStamp, and the base overload decides whether a matching row exists.
    If "ConcurTimeStamp".Length = 0 Then
      Return True
    Else
      Dim filterArgs As New LabourTemplateType.FilterArguments()
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(OldId)
        .ConcurTimeStamp("=") = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(filterArgs)
    End If
  End Function
#End Region
#Region "Delete"
  ''' <summary>
  ''' Deletes the record with the given id. Web clients go through the provider; other clients open
  ''' the record, run the delete checks and child deletion, execute the delete command, then audit
  ''' and broadcast.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares type as well as value, so only a boxed Integer 0 is rejected here; a
        ' zero held in another numeric type passes on to the later steps.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.PreConditionFailure, "Unable to delete " & ClassNameAsWords & " record where LabourTemplateTypeId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.web, ISystemArguments.ClientTypeIndex.webService
                Dim returnResult As New MethodResult()
                ' The provider receives the current EnforceDelete setting and ignoreWarnings as
                ' given, and a broadcast is sent only after it reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, returnResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.recordDelete, value)
                    End If
                    returnResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    returnResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return returnResult
            Case Else
                Try
                    ' Opening loads the row into this instance, replacing whatever mDataRow held,
                    ' so DeletedDate below refers to the record being deleted.
                    Dim result As IMethodResult = OpenRecord(value)

                    ' Check if the record has been previously deleted and if so, just exit and take no action.
                    ' When using an enforced delete, the record will still delete even if already been deleted.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not EnforceDelete) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                    ' ignoreWarnings is passed as True at this step, so only an error message from
                    ' DeleteRecordOK stops the delete here, whatever the caller passed in.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                    ' Child rows are handled before the delete command runs, so a failure there
                    ' leaves this row untouched.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    ' Create the filter object for the SQL and the filter arguements
                    Dim filterArgs As New LabourTemplateType.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    ' Create SQL and save
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ' The command comes from the base CreateDeleteDbCommand for an Id "="
                        ' filter, and its affected-row count is not examined, so a delete matching
                        ' no row still ends in success.
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' RecordIsDeleted, the delete audit and the broadcast follow only after the
                    ' command ran without throwing.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    ' Broadcast it to the system
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.recordDelete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch exp As Exception
                    ' Only a SqlException with this Number gets the foreign key message. Every
                    ' other failure gets the generic delete message.
                    If TypeOf exp Is SqlClient.SqlException AndAlso
                    CType(exp, SqlClient.SqlException).Number = 547 Then
                        Return New Torvovia.Core.MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(exp.Message), exp)
                    Else
                        Return New MethodResult("Error Deleting 'Labour Template Type' Record: " & exp.Message, exp)
                    End If
                End Try
        End Select
    End Function
  ''' <summary>
  ''' Decides whether a delete may proceed. Web clients ask the provider, which fills the error and
  ''' warning text; for other clients both messages come only from how the MethodResult was
  ''' constructed here, and the checks below run in the order error, then ignoreWarnings, then
  ''' warning.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Use just for simple warnings but no other related records.
    ' Return an error if a child record exists in a related table
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.PreConditionFailure)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.web, ISystemArguments.ClientTypeIndex.webService
        ' The provider's False always maps to PreConditionFailure, so the result keeps whatever
        ' ErrorMessage or WarningMessage the provider set.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          result.Result = IMethodResult.MethodResultStatus.PreConditionFailure
        End If
        Return result
      Case Else
        ' Check for any other warnings or return all ok.
        If Len(result.ErrorMessage) > 0 Then
          Return result ' return (and display) the error message
        ElseIf ignoreWarnings Then ' User has already seen the warning message and wishes to ignore the warning. eg. A Yes/No dialog box may have been shown and they wish to delete the record.
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(result.WarningMessage) > 0 Then
          Return result ' return (and display) the warning message
        Else ' no messages to show to user therefore record is ok to delete
          result.Result = IMethodResult.MethodResultStatus.Successful
          Return result
        End If
    End Select
  End Function
  ''' <summary>
  ''' The base helper receives a new instance created from mSysArgs alone, without this object's
  ''' mDbTransaction, and that instance carries out the deletes.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New LabourTemplateType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  ''' <summary>
  ''' Uses a new FilterArguments, whose constructor calls AddDefaultDeletedDateParameter, and passes
  ''' False for both flags; which rows are affected depends on how the base method applies that
  ''' filter.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New LabourTemplateType.FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Only delete "child" tables that do not get automatically deleted when "self" is deleted (and where not managed by db constraints).
    ' Also, if deleting child records but the child table itself is deleted directly by db constraints on "self" then dont return ok messages.

    ' Complexities:
    ' 1. A self table may physically delete child records (when it is soft deleted) or delete on cascade
    ' 2. An audit table for *self* may include "child" audit entries.

    ' Effectively, this method is only required if deleting child records from *other tables not related to self* (or their audit tables).

    Dim result As IMethodResult
    ' Nothing is deleted here: the method always reports success, so DeleteRecord moves straight
    ' to deleting this row.
    Try
      result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch exp As Exception
      result = New MethodResult("Error deleting child records for Labour Template Type", exp)
    End Try
    Return result
  End Function


#Region "Soft Delete Functionality"
  ''' <summary>
  ''' Returns a fresh FilterArguments. When EnforceDelete is set, its parameters, including the one
  ''' added in the FilterArguments constructor, are cleared before it is returned.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As LabourTemplateType.FilterArguments
    Dim filterArgs As New LabourTemplateType.FilterArguments
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function
  ''' <summary>
  ''' Reactivates a soft-deleted record by loading it into a separate instance, setting DeletedDate
  ''' to EmptyDateValue and saving. Either failure throws ApplicationException carrying the
  ''' MethodResult's error text.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' The literal is never empty, so the body always runs.
    If Not "DeletedDate".Length = 0 Then
      Dim record As New LabourTemplateType(mSysArgs, mDbTransaction)
      Dim reopen As IMethodResult
      reopen = record.OpenRecord(value)
      If reopen.Result <> IMethodResult.MethodResultStatus.Successful Then
        Throw New ApplicationException(reopen.ErrorMessage)
      End If
      ' For records soft deleted and re-reactivated, DeletedDate field is a unique key and should be set to
      ' EmptyDateValue and a new and unique value should be given.
      Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
      record.DeletedDate = EmptyDateValue
      ' The save goes through the full SaveRecord path, so the duplicate-description check
      ' applies: an active record with the same description makes reactivation fail and throw.
      reopen = record.SaveRecord()
      If reopen.Result <> IMethodResult.MethodResultStatus.Successful Then
        Throw New ApplicationException(reopen.ErrorMessage)
      End If
      ' The original deletion time minus one minute is passed on, so child rows deleted at or
      ' after that moment could be matched; here ReActivateChildRecords has an empty body.
      ReActivateChildRecords(value, originalDeletedDate)
    End If
  End Sub
  ''' <summary>
  ''' Intentionally empty: no child records are restored for this type.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
  End Sub
#End Region
#End Region
#Region "lists"
  ''' <summary>
  ''' Returns every record matching a default FilterArguments as full objects, loaded in one query.
  ''' </summary>
  Public Function LabourTemplateTypes() As IQueryable(Of LabourTemplateType)
    Return LabourTemplateTypes(New FilterArguments)
  End Function
  ''' <summary>
  ''' Each row is loaded into its own instance that shares mSysArgs and the transaction. No WHERE
  ''' text is built here; filterArgs is handed to Data.CreateCommand alongside an empty whereSQL.
  ''' </summary>
  Private Function LabourTemplateTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of LabourTemplateType)
    Dim items As New List(Of LabourTemplateType)
    Dim datTable As DataTable
    Dim strSQL As String
    Const ORDERBY As String = "SELECT  LabourTemplateTypeId, LabourTemplateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
                                  "FROM [dbo].[LabourTemplateType]"
    strSQL = ORDERBY
    Dim whereSQL As String = String.Empty
    Using myCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, whereSQL)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using
    For Each row As DataRow In datTable.Rows
      Dim record As New LabourTemplateType(mSysArgs, mDbTransaction)
      record.OpenRecordByDataRow(row)
      items.Add(record)
    Next
    ' AsQueryable over an array gives an in-memory query, so further LINQ operators run on objects
    ' that are already loaded and are not turned into SQL.
    Return items.ToArray.AsQueryable
  End Function
  ''' <summary>
  ''' Uses a default FilterArguments, whose OptionalStringArgument must be empty to pass the check
  ''' in the overload below.
  ''' </summary>
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function
  ''' <summary>
  ''' The list SQL and its ORDER BY are kept apart so Data.CreateCommand can place the WHERE text
  ''' built from filterArgs between them.
  ''' </summary>
  Const LIST_SQL_ORDER_BY As String = " ORDER BY LabourTemplateTypeDescription"
  Const LIST_SQL As String = "SELECT LabourTemplateTypeId, LabourTemplateTypeDescription As [Labour Template Type Description] FROM [dbo].[LabourTemplateType]"

  ''' <summary>
  ''' Returns a list of Object in the form of a dataset.
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    ' Web clients get the provider's table. Other clients get the id plus the description column,
    ' renamed for display and sorted by description.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.web, ISystemArguments.ClientTypeIndex.webService
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim strSelectSQL As String
        Dim strOrderBySQL As String
        Dim strGroupBySQL As String
        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' SystemException before the database is touched.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            strSelectSQL = LIST_SQL
            strOrderBySQL = LIST_SQL_ORDER_BY
            strGroupBySQL = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelectSQL, whereSQL, strOrderBySQL,
                                             strGroupBySQL)
          Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
    End Select
  End Function
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function
  ''' <summary>
  ''' Returns a list of Object in the form of a dataset especially designed to be bound to a combo box together with list primary key(s).
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    ' Builds the combo query for any client type: columns aliased [ID] and [Description], sorted
    ' ascending by description. Any OptionalStringArgument other than empty throws
    ' SystemException.
    Dim orderBySQL As String
    Dim strGroupBySQL As String
    Dim selectSQL As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        strGroupBySQL = ""
        selectSQL = "SELECT  [dbo].[LabourTemplateType].LabourTemplateTypeId As [ID], [dbo].[LabourTemplateType].LabourTemplateTypeDescription AS [Description] FROM [dbo].[LabourTemplateType]"
        orderBySQL = " ORDER BY [dbo].[LabourTemplateType].LabourTemplateTypeDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
    ' The base overload assembles and runs the query from these parts together with the WHERE text
    ' built from filterArgs.
    Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, strGroupBySQL)
  End Function

  ''' <summary>
  ''' Determine whether the datrow being inserted into the datatable will be unique and not cause a database
  ''' unique constraint error to occur as the data table has a unique constraint built into the schema.
  ''' </summary>
  ''' <param name="datTable"></param>
  ''' <param name="row"></param>
  ''' <returns></returns>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' Include rows that have been soft deleted.
    Dim mappedFieldNames As String() = {DISPLAY_FIELDNAME}
    ' The description is the only column checked, so two rows count as duplicates when their
    ' mapped description values match, whether or not a row is soft deleted.
    mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
  End Function

  ''' <summary>
  ''' Passes an empty ORDER BY, so the rows come back in whatever order the database returns them.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim orderBySQL As String = String.Empty
    Return FetchList(filterArgs, orderBySQL)
  End Function
  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
    ' A Nothing filter is replaced by a default FilterArguments, so this overload can be called
    ' without one.
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments()
    End If
    Dim selectSQL As String
    Dim strGroupBySQL As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Column aliases are display names with spaces; code reading the returned object must use
        ' these aliases, not the table column names.
        selectSQL = "SELECT [dbo].[LabourTemplateType].LabourTemplateTypeId AS [ID], [dbo].[LabourTemplateType].LabourTemplateTypeDescription AS [Description], " &
                    "[dbo].[LabourTemplateType].DeletedDate AS [Deleted Date], " &
                    "[dbo].[LabourTemplateType].ConcurTimeStamp AS [Concur Time Stamp] " &
                    "FROM [dbo].[LabourTemplateType] "

        strGroupBySQL = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, selectSQL, whereSQL, orderBySql, strGroupBySQL)
  End Function
  ''' <summary>
  ''' Non-web clients support no fetch names: every name throws SystemException naming this type.
  ''' Because GetType returns the runtime type even when called through MyBase, a subclass's name
  ''' appears in the message.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.web, ISystemArguments.ClientTypeIndex.webService
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Select
  End Function
  ''' <summary>
  ''' Non-web clients support no operation names: errmsg is set and False returned instead of
  ''' throwing.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.web, ISystemArguments.ClientTypeIndex.webService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
            Return False
        End Select
    End Select
  End Function
  ''' <summary>
  ''' Same contract as the string overload: non-web clients get False and an error message for any
  ''' name.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.web, ISystemArguments.ClientTypeIndex.webService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
            Return False
        End Select
    End Select
  End Function
  ''' <summary>
  ''' Returns a list of LabourTemplateType contained within a list.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ListAsLabourTemplateTypes() As List(Of LabourTemplateType)
    ' Passes Nothing as the filter, which the private overload hands straight to
    ' Data.CreateCommand.
    Return ListAsLabourTemplateTypes(Nothing)
  End Function
  ''' <summary>
  ''' Same loading loop as the private LabourTemplateTypes overload, but the List itself is
  ''' returned, so callers can add or remove items.
  ''' </summary>
  Private Function ListAsLabourTemplateTypes(ByVal filterArgs As IFilterArguments) As List(Of LabourTemplateType)
    Dim items As New List(Of LabourTemplateType)
    Dim datTable As DataTable
    Dim strSQL As String
    Const ORDERBY As String = "SELECT  LabourTemplateTypeId, LabourTemplateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
                              "FROM [dbo].[LabourTemplateType]"
    strSQL = ORDERBY
    Dim whereSQL As String = String.Empty
    Using myCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, whereSQL)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using
    For Each row As DataRow In datTable.Rows
      Dim record As New LabourTemplateType(mSysArgs, mDbTransaction)
      record.OpenRecordByDataRow(row)
      items.Add(record)
    Next
    Return items
  End Function
  ''' <summary>
  ''' The "&gt;=" operator keeps rows whose DeletedDate equals value or comes after it. The filter
  ''' is added to a new FilterArguments, which already carries the parameter set up in its
  ''' constructor.
  ''' </summary>
  Public Function LabourTemplateTypesByDeletedDate(ByVal value As Date) As IQueryable(Of LabourTemplateType)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return LabourTemplateTypes(filterArgs)
  End Function
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsLabourTemplateTypesByDeletedDate(ByVal value As Date) As List(Of LabourTemplateType)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsLabourTemplateTypes(filterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function
#End Region
#Region "New / Dispose Methods"
  ''' <summary>
  ''' Each constructor only forwards to the matching BaseBusinessClass constructor; setup specific
  ''' to this type is done in NewCommon.
  ''' </summary>
  Public Sub New()
    'Inherits BaseBusinessClass so leave this "empty" call in
    MyBase.New()
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments)
    'Inherits BaseBusinessClass so leave this "empty" call in
    MyBase.New(sysArgs)
  End Sub
  Public Sub New(ByVal transaction As DbTransaction)
    'Inherits BaseBusinessClass so leave this "empty" call in
    MyBase.New(transaction)
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    'Inherits BaseBusinessClass so leave this "empty" call in
    MyBase.New(sysArgs, transaction)
  End Sub
  ''' <summary>
  ''' Runs the base setup first, then sets the readable class name used in delete messages and turns
  ''' on soft-delete handling for this type.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ' Setup any other variables for this instance
    ClassNameAsWords = ClassNameToText
    ' Validate settings for this instance
    UsesDeletedDate = True
  End Sub

  ''' <summary>
  ''' Must list the same five columns, in the same order, as FieldNames.OpenRecordSelect and the
  ''' list queries, because rows loaded this way fill mDataRow directly.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  LabourTemplateTypeId, LabourTemplateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
           "FROM [dbo].[LabourTemplateType]"
  End Function
  ''' <summary>
  ''' Reading copies mDataRow into a dictionary; writing copies a dictionary back and recalculates
  ''' the state flags from it.
  ''' </summary>
  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' NewData is called when no row exists yet, so RecordDataToDataRow has a row to write into.
      If mDataRow Is Nothing Then
        NewData()
      End If
      Data.RecordDataToDataRow(value, mDataRow)
      ' A dictionary with id 12 gives OldId 12 and mbIsNew False, so the next save issues an
      ' UPDATE for id 12; an id of 0 marks the record as new and gives an INSERT instead.
      OldId = ID
      mbIsNew = CInt(mDataRow("LabourTemplateTypeId")) = 0
      RecordIsDeleted = DeletedDate <> EmptyDateValue
    End Set
  End Property
  ''' <summary>
  ''' Defines the in-memory schema in FieldNames.ToArray order. The id default of 0 and the
  ''' DeletedDate default of EmptyDateValue give a new row the unsaved, active state that AddNew and
  ''' the property getters expect.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable.Columns
      Dim column As DataColumn = .Add("LabourTemplateTypeId", GetType(Integer))
      column.DefaultValue = 0
      column = .Add(DISPLAY_FIELDNAME, GetType(String))
      column.DefaultValue = ""
      column = .Add("DeletedDate", GetType(Date))
      column.DefaultValue = EmptyDateValue
      ' CreatedDateTime has no default, so a new row holds DBNull there until AddNew sets it.
      .Add("CreatedDateTime", GetType(Date))
      column = .Add("ConcurTimeStamp", GetType(Byte()))
      column.DefaultValue = Nothing
    End With
  End Sub
#End Region
  ''' <summary>
  ''' Typed filter builder. Each property stores its value under TABLE_NAME and a column name with a
  ''' comparison operator that defaults to cEqualToArg, and the getters return 0, "" or Nothing when
  ''' no value is set.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments
    ''' <summary>
    ''' The index argument is the comparison operator, so .Id("&lt;&gt;") = 5 adds an
    ''' id-not-equal-to-5 condition, as ValidateRecordUsingDatabase does with the current id.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = cEqualToArg) As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "LabourTemplateTypeId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "LabourTemplateTypeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property LabourTemplateTypeDescription(Optional ByVal arithOperator As String = cEqualToArg) As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = cEqualToArg) As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Both ends of the range go to SetDateRange on the DeletedDate column; CreatedDateTimeRangeSet
    ''' does the same for CreatedDateTime.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = cEqualToArg) As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = cEqualToArg) As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Every new instance calls AddDefaultDeletedDateParameter on the DeletedDate column, so
    ''' callers that want a different filter call ClearFilterParameters first, as the open and
    ''' exists methods do.
    ''' </summary>
    Public Sub New()
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub
  End Class
  ''' <summary>
  ''' Column name constants. Id and LabourTemplateTypeId name the same column, so code can refer to
  ''' the key either way.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "LabourTemplateTypeId"
    Public Const LabourTemplateTypeId As String = "LabourTemplateTypeId"
    Public Const LabourTemplateTypeDescription As String = "LabourTemplateTypeDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const OpenRecordSelect As String = "SELECT  LabourTemplateTypeId, LabourTemplateTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
                                              "FROM [dbo].[LabourTemplateType]"
    ''' <summary>
    ''' The order here matches the column order in mDataTableInit and is what InitDataRow and
    ''' GetFieldNames pass on.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {"LabourTemplateTypeId", "LabourTemplateTypeDescription", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
    End Function
  End Class
  ''' <summary>
  ''' Members take the default values 0, 1 and 2 in declaration order, with Undefined as 0.
  ''' </summary>
  Public Enum LabourTemplateTypeIndex
    Undefined
    Packrun
    ReworkRun
  End Enum
End Class
