' Maps one row of the TemperatureSetToTemperatureType link table, which pairs a temperature set id
' with a temperature type id, onto a business object whose field properties all read and write a
' single DataRow (mDataRow) shaped by mDataTableInit. Reads build a nested FilterArguments object
' and hand it to base-class helpers that turn it into SQL or a provider call. Saves, deletes and
' lists either go to DalvaVanProvider for Air and web-service clients or run local SQL with
' validation, timestamp concurrency checks, auditing and event broadcasts. A record must exist in
' mDataRow through AddNew, OpenRecord, RecordData or a list method before its fields are read.
' OldId, mbIsNew and ConcurTimeStamp carry state from a load to the next save: updates match on
' OldId and the stored timestamp, and each successful save refreshes all three.
Option Strict On
Option Explicit On

Imports System.Text
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

''' <summary>
''' The field properties keep no state of their own and go straight to mDataRow, so every column
''' name used below must also be created in mDataTableInit and listed in FieldNames, or reads and
''' writes fail at run time.
''' </summary>
<DataContract()>
Public Class TemperatureSetToTemperatureType
Inherits BaseBusinessClass

#Region "Constants"

  ''' <summary>
  ''' The value is also the real column name, the SQL parameter name in the insert, and the filter
  ''' field for TemperatureSetId, so changing it renames all of these together.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME = "TemperatureSetId" ' TemperatureSetId will be displayed in search/list screens
  Public Const ClassNameToText As String = "Temperature Set To Temperature Type"
  ''' <summary>
  ''' Used as the table key for filter parameters and property attributes as well as in SQL, so it
  ''' keeps the bracketed schema form.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[TemperatureSetToTemperatureType]"

#End Region

#Region "Internal Properties"

  ''' <summary>
  ''' Cached related objects for the TemperatureSet and TemperatureType properties; each is reused
  ''' and reloaded only when the stored id no longer matches its ID.
  ''' </summary>
  Private _temperatureSet As TemperatureSet
  Private _temperatureType As TemperatureType

  ' Raw data
  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports a stale row, which stops
  ''' SaveRecord before any SQL is sent.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' ListAsDataTable shows the raw TemperatureSetId under the heading [Temperature Set]; no join to
  ''' the set description is made here, unlike FetchListForComboControl.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT TemperatureSetToTemperatureTypeId, TemperatureSetId As [Temperature Set] FROM [dbo].[TemperatureSetToTemperatureType]"
  ''' <summary>
  ''' Also reused by TabletTemperatureDataAsDataTable, so both lists come back ordered by set id.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TemperatureSetId"

#End Region

#Region "GetPropertysFieldName"

  ''' <summary>
  ''' Hands out the nested FilterArguments, which starts with the default DeletedDate parameter
  ''' added in its constructor.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New TemperatureSetToTemperatureType.FilterArguments()
  End Function

  ''' <summary>
  ''' Translates a property referenced in a filter expression to its column name; for example
  ''' NameOf(ID) yields TemperatureSetToTemperatureTypeId. Any other member, including the
  ''' TemperatureSet and TemperatureType navigation properties, throws NotSupportedException, so a
  ''' new filterable property needs a case here.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case NameOf(ID) : Return "TemperatureSetToTemperatureTypeId"
      Case NameOf(TemperatureSetId) : Return DISPLAY_FIELDNAME
      Case NameOf(TemperatureTypeId) : Return "TemperatureTypeId"
      Case NameOf(DeletedDate) : Return "DeletedDate"
      Case NameOf(CreatedDateTime) : Return "CreatedDateTime"
      Case NameOf(ConcurTimeStamp) : Return "ConcurTimeStamp"
      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

#End Region

#Region "Properties"

  ''' <summary>
  ''' Returning False keeps this link table out of the generic UI.
  ''' </summary>
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' The text is the set id alone; a row with TemperatureSetId 12 describes itself as "12", and
  ''' ToString returns the same.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      With New System.Text.StringBuilder
        If .Length > 0 Then .Append(", ")

        .Append(TemperatureSetId.ToString())

        Return .ToString()
      End With
    End Get
  End Property

  ''' <summary>
  ''' FindMember and DisplayMember both use TemperatureSetId, while ValueMember and
  ''' PrimaryKeyFieldName use the link row's own id column.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return Me.DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "TemperatureSetToTemperatureTypeId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "TemperatureSetToTemperatureTypeId"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      ' Overriden in derived class if custom Updated logic required.
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ''' <summary>
  ''' A DBNull key reads as 0, which the rest of the class treats as an unsaved record; setting
  ''' Nothing or DBNull writes DBNull back into the column.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("TemperatureSetToTemperatureTypeId")) Then
        Return 0
      End If

      Return mDataRow("TemperatureSetToTemperatureTypeId")
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("TemperatureSetToTemperatureTypeId") = DBNull.Value
      Else
        mDataRow("TemperatureSetToTemperatureTypeId") = Value
      End If
    End Set

  End Property

  ''' <summary>
  ''' Backed by the TemperatureSetId column, whose default in a new row is -1 from mDataTableInit;
  ''' CInt on a DBNull value would throw, so the column must be filled before reading.
  ''' </summary>
  <DisplayName("Temperature Set")>
  <RadPropertyKey(TemperatureSetToTemperatureType.TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Temperature Set is required")>
    <UIHint("DDLTemperatureSets")>
    <RadListFilter(True, 0)>
    Public Property TemperatureSetId() As Integer
      Get
        Return CInt(mDataRow(DISPLAY_FIELDNAME))
      End Get
      Set(ByVal Value As Integer)
        mDataRow(DISPLAY_FIELDNAME) = Value
      End Set
    End Property

  ''' <summary>
  ''' Lazily builds a TemperatureSet on the same sysArgs and transaction and keeps it in step with
  ''' TemperatureSetId; for example, with TemperatureSetId 7 and a cached object whose ID is 3,
  ''' record 7 is opened, while an id of -1 resets the cached object to a blank new record.
  ''' </summary>
  Public ReadOnly Property TemperatureSet() As TemperatureSet
    Get
      If _temperatureSet Is Nothing Then

        _temperatureSet = New TemperatureSet(mSysArgs, mDbTransaction)
        _temperatureSet.AddNew()

      End If

      With _temperatureSet
        ' Reopening only when the ids differ means repeated reads of the property cost no database
        ' call while the id is unchanged.
        If CInt(.ID) <> TemperatureSetId Then
          If TemperatureSetId = -1 Then
            .AddNew()
          Else
            Dim result = .OpenRecord(TemperatureSetId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
              ' The cache is cleared so the next read starts afresh; the With block still holds
              ' the failed object, so ClassNameAsWords on the next line still resolves.
              _temperatureSet = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If

      End With

      Return _temperatureSet

    End Get
  End Property


  ''' <summary>
  ''' Backed by the TemperatureTypeId column; a new row holds 0 here, not -1 as for
  ''' TemperatureSetId.
  ''' </summary>
  <DisplayName("Temperature Type")>
  <RadPropertyKey(TemperatureSetToTemperatureType.TABLE_NAME, "TemperatureTypeId")>
    <Required(ErrorMessage:="Temperature Type is required")>
    <UIHint("DDLTemperatureTypes")>
    <RadListFilter(True, 0)>
    Public Property TemperatureTypeId() As Integer
      Get
        Return CInt(mDataRow("TemperatureTypeId"))
      End Get
      Set(ByVal Value As Integer)
        mDataRow("TemperatureTypeId") = Value
      End Set
    End Property

  ''' <summary>
  ''' Same lazy load and resync as TemperatureSet; because TemperatureTypeId starts at 0 in a new
  ''' row, the -1 branch below is reached only when -1 is assigned explicitly.
  ''' </summary>
  Public ReadOnly Property TemperatureType() As TemperatureType
    Get
      If _temperatureType Is Nothing Then

        _temperatureType = New TemperatureType(mSysArgs, mDbTransaction)
        _temperatureType.AddNew()

      End If

      With _temperatureType
        If CInt(.ID) <> TemperatureTypeId Then
          If TemperatureTypeId = -1 Then
            .AddNew()
          Else
            Dim result = .OpenRecord(TemperatureTypeId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
              _temperatureType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If

      End With

      Return _temperatureType

    End Get
  End Property


  ''' <summary>
  ''' Soft-delete marker: a value other than Constants.EmptyDateValue means the link is deleted.
  ''' </summary>
  <DisplayName("Deleted Date")>
  <RadPropertyKey(TemperatureSetToTemperatureType.TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
      Get
        Return CDate(mDataRow("DeletedDate"))
      End Get
      Set(ByVal Value As Date)
        ' Nothing for a Date is its default value, so an unset date is stored as EmptyDateValue
        ' rather than the minimum date.
        If Value = Nothing Then Value = Constants.EmptyDateValue

        'If out of range/unset date then ensure delete flag is set too.
        RecordIsDeleted = Value <> Constants.EmptyDateValue

        ' Written after RecordIsDeleted so the flag and the stored date always describe the same
        ' state.
        mDataRow("DeletedDate") = Value
      End Set
    End Property

  ''' <summary>
  ''' Read-only here; a DBNull column reads as the default Date rather than throwing.
  ''' </summary>
  <DisplayName("Created Date Time")>
  <RadPropertyKey(TemperatureSetToTemperatureType.TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
      Get
        If IsDBNull(mDataRow("CreatedDateTime")) Then
          Return Nothing
        End If

        Return CDate(mDataRow("CreatedDateTime"))
      End Get
    End Property

  ''' <summary>
  ''' Row version used for optimistic concurrency: the update's WHERE clause compares it, and each
  ''' save stores the new value returned by the database.
  ''' </summary>
  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey(TemperatureSetToTemperatureType.TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
      Get
        If IsDBNull(mDataRow("ConcurTimeStamp")) Then
          Return Nothing
        End If

        Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
      End Get
      Set(ByVal Value As Byte())
        mDataRow("ConcurTimeStamp") = Value
      End Set
    End Property

#End Region

#Region "Record Methods"

  ''' <summary>
  ''' Sets the object up for an insert: mbIsNew selects the INSERT command, OldId 0 means no
  ''' existing row to match, and a fresh row gets the column defaults from mDataTableInit.
  ''' </summary>
  Public Overrides Sub AddNew()

    mbIsNew = True

    OldId = 0

    RecordIsDeleted = False


    'Create a new DataRow, so that the Properties are not Nothing etc
    mDataRow = CreateDataRow()

    'Set Defaults
    mDataRow("CreatedDateTime") = Date.Now()
    ' The insert command does not send CreatedDateTime, so the value set above stays only in the
    ' in-memory row; DeletedDate is set to the empty marker so the new link starts active.
    mDataRow("DeletedDate") = Constants.EmptyDateValue


  End Sub


  ''' <summary>
  ''' Keeps every field of the loaded row but zeroes the key and marks the object new, so the next
  ''' save inserts a copy; the insert's timestamp parameter is output-only, so the copied timestamp
  ''' is not sent.
  ''' </summary>
  Public Overrides Sub Clone()

    mbIsNew = True

    OldId = 0

    ' clear new record's primary key field
    mDataRow("TemperatureSetToTemperatureTypeId") = 0


  End Sub

  Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull returns False without a query; otherwise the value is converted with CInt and matched
  ''' on the key together with the constructor's default DeletedDate filter.
  ''' </summary>
  Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

    If IsDBNull(value) Then Return False

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With

    Return RecordExists(filterArgs)

  End Function

  ''' <summary>
  ''' A fresh instance supplies an empty row with this class's columns as the template, and
  ''' FieldNames limits which fields the base copies.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    Dim filteredDataRow = New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction).mDataTable.NewRow()
    MyBase.InitDataRow(dataRow, filteredDataRow, FieldNames.ToArray())
  End Sub


  ''' <summary>
  ''' Fixes the generic base lookup to Integer ids for this table.
  ''' </summary>
  Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    Return GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' An id that converts to 0 is refused with an Error result, since 0 marks an unsaved row;
  ''' otherwise the record is loaded through a key filter.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Error, String.Concat("Unable to open record where Id has not been specified."))
    End If

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With

    Return OpenRecordByFilterArguments(filterArgs)

  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overloads Overrides Function SaveRecord() As IMethodResult

    Return MyBase.SaveRecord()

  End Function


  ''' <summary>
  ''' Chooses between a remote save through DalvaVanProvider and a local save; the local path runs
  ''' validation, a concurrency check, the insert or update, identity and timestamp read-back,
  ''' audit, AcceptChanges and an optional broadcast, in that order.
  ''' </summary>
  Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult


    Dim methodResult = New MethodResult

    ' The action is fixed before saving because mbIsNew is cleared after a successful insert, and
    ' the audit and broadcast must still report Insert.
    Dim ourAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Update

    If mbIsNew Then
      ourAction = IObjectEvents.zalbeRexAction.Insert
    End If

    Select Case mSysArgs.ClientType

      ' Air and web-service clients hand the whole save to DalvaVanProvider. None of the local
      ' validation, timestamp check or audit below runs in this branch.
      Case ISystemArguments.ClientTypeIndex.Air, ISystemArguments.ClientTypeIndex.WebService


        ' Air and web-service clients hand the whole save to DalvaVanProvider; any error text it
        ' reports lands in methodResult.ErrorMessage.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(ourAction, ID)
          methodResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
        End If

        Return methodResult


      Case Else

        ' Reset on every local save so only a failed update in this call sets it.
        ReOpenRequired = False

        ' Validate the business rules
        Dim errors As List(Of IValidateRecordResult)

        ' Business rules run first and the timestamp check then appends to the same list, so one
        ' call can return both kinds of error together.
        errors = ValidateRecord()

        ' Validate using database
        ValidateRecordUsingDatabase(errors)

        ' Any error returns before SQL is built, so nothing is written and the object state is
        ' unchanged.
        If errors.Count > 0 Then

          Return New MethodResult(errors)

        Else

          ' Nothing to write counts as success, with no audit and no broadcast.
          If HasChanges() = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          End If

          Try

            ' Retrieve the command object with the appropriate command text for INSERTs / UPDATEs
            Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Perform the insert or update
            Dim numRows As Integer
            ' The update's WHERE clause matches both key and timestamp, so zero rows means another
            ' writer changed or removed the row since it was loaded.
            numRows = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            ' Check for record found in an UPDATE (a record for which the Symbol [primary key] was found)

            If numRows = 0 Then
              ' No record affected
              ReOpenRequired = True
              ' ReOpenRequired tells the caller to reload before retrying, since the stored
              ' timestamp is stale.
              Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            ' Get return value for new record
            If mbIsNew Then
              ' The insert batch puts SCOPE_IDENTITY() into the ReturnId output parameter, which
              ' becomes this row's key.
              mDataRow("TemperatureSetToTemperatureTypeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            ' The literal is non-empty, so the new timestamp is always read back; without it the
            ' next update would compare against the old value and fail as a concurrency error.
            If "ConcurTimeStamp".Length > 0 Then ' If a time stamp column is in use then get the new Time Stamp
              mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' Audit runs after the key is known, so inserts are recorded against their new id.
            SaveRecordAudit(ourAction)

            ' Marks the row unchanged so a following HasChanges reflects only edits made after
            ' this save.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(ourAction, ID)

            ' Set Old Id so that HasChanged handles PK updates
            OldId = ID

            ' Set IsNew to false in case record is to be re-updated
            mbIsNew = False
            ' From here the object behaves as a loaded record: later saves update the row with
            ' WhereId equal to OldId.
            methodResult.Result = IMethodResult.MethodResultStatus.Successful

          Catch ex As Exception
            ' Any failure in the write steps, including an invalid cast when the command is not a
            ' SqlCommand, is returned as an error result instead of thrown.
            methodResult = New MethodResult("Error Saving Temperature Set To Temperature Type", ex)
          End Try


          Return methodResult

        End If

    End Select

  End Function

  ''' <summary>
  ''' Syncs the links of one parent set with a checklist: each checked child gets a link row if none
  ''' exists and each unchecked child has its link removed. For example, parentId 5 with checked {2,
  ''' 3} and unchecked {4} ensures rows (5,2) and (5,3) exist and deletes (5,4).
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Air, ISystemArguments.ClientTypeIndex.WebService
        Dim methodResult = New MethodResult()

        ' Remote clients hand the whole checked-list save to DalvaVanProvider in one call.
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
          methodResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
        End If

        Return methodResult

      Case Else

        ' parentId is read as the TemperatureSetId, so this method treats a temperature set as the
        ' parent and temperature types as the children.
        Dim iParentId = CInt(parentId)

        Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments()

        With filterArgs

          ' Stops at the first failed insert and returns its result; links already inserted in
          ' this call are not removed here.
          For iChecked = 0 To checkedValues.Length - 1

            Dim iChildId = CInt(checkedValues(iChecked))

            ' The filter is cleared each pass so the previous child's conditions do not stay in
            ' the query.
            .ClearFilterParameters()
            .TemperatureSetId("=") = iParentId
            .TemperatureTypeId("=") = iChildId


            'Now Look for Existing Record in table
            If Not RecordExists(filterArgs) Then
              'Insert
              AddNew()
              TemperatureSetId = iParentId
              TemperatureTypeId = iChildId

              ' This instance's own mDataRow is reused for each insert through AddNew, with
              ' broadcasts off for each row.
              Dim result As IMethodResult = SaveRecord(False)
              If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
              End If

            End If
          Next

          ' Deletion goes through DeleteRecordsByFilterArguments with EnforceDelete set just
          ' before, and EnforceDelete stays True on this instance after the loop.
          For iUnChecked = 0 To unCheckedValues.Length - 1

            Dim iChildId = CInt(unCheckedValues(iUnChecked))

            .ClearFilterParameters()
            .TemperatureSetId("=") = iParentId
            .TemperatureTypeId("=") = iChildId

            'Now Look for Existing Record in table
            If RecordExists(filterArgs) Then
              'Delete

              EnforceDelete = True
              Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
              End If
            End If

          Next


        End With

        ' Reached only when every insert and delete reported success; an empty checked and
        ' unchecked pair also returns success without queries.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


    End Select

  End Function

  ''' <summary>
  ''' Defers to the base comparison, which SaveRecord uses to skip a write when nothing changed.
  ''' </summary>
  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

  ''' <summary>
  ''' Callers in this file pass mbIsNew as bIsInsert, so the statement kind and the parameter
  ''' directions chosen below agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

    Dim myDbCommand As System.Data.Common.DbCommand

    If mbIsNew Then

      myDbCommand = CreateInsertDbCommand(myDb)

    Else

      myDbCommand = CreateUpdateDbCommand(myDb)

    End If

    ' Store the PARAMETERS
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

    Return myDbCommand


  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim myDbCommand As System.Data.Common.DbCommand

    ' Build Insert statement
    Dim sQuery = New StringBuilder
    ' The column list uses DISPLAY_FIELDNAME, which must match the @TemperatureSetId parameter
    ' added in SaveRecordDbCommandCreateAddParameters.
    sQuery.Append("INSERT INTO [dbo].[TemperatureSetToTemperatureType](")
    sQuery.Append(DISPLAY_FIELDNAME)
    sQuery.Append(", TemperatureTypeId")
    sQuery.Append(", DeletedDate")
    sQuery.Append(") VALUES(")
    sQuery.Append(" @TemperatureSetId")
    sQuery.Append(", @TemperatureTypeId")
    sQuery.Append(", @DeletedDate")
    ' The trailing SELECT in the same batch returns the new identity through @ReturnId and the
    ' database-set row version through @ConcurTimeStamp, avoiding a second round trip.
    sQuery.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemperatureSetToTemperatureType] WHERE TemperatureSetToTemperatureTypeId= SCOPE_IDENTITY()")


    myDbCommand = myDb.GetSqlStringCommand(sQuery.ToString())

    Return myDbCommand

  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim myDbCommand As System.Data.Common.DbCommand

    ' Build Update statement
    Dim sQuery = New StringBuilder
    sQuery.Append("UPDATE [dbo].[TemperatureSetToTemperatureType] SET ")

    ' The SET list comes from the base class, which builds it from this row's fields.
    sQuery.Append(SaveRecordUpdateSQLGet())
    ' Matching on the stored timestamp as well as the key is the optimistic concurrency check: a
    ' row edited elsewhere has a new timestamp, the update touches zero rows, and SaveRecord
    ' reports a concurrency error.
    sQuery.Append(" WHERE TemperatureSetToTemperatureTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' Reads back the row's new timestamp and sets ReturnId to the same key, so the insert and
    ' update paths fill the same output parameters.
    sQuery.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemperatureSetToTemperatureType] WHERE TemperatureSetToTemperatureTypeId=@WhereId")

    myDbCommand = myDb.GetSqlStringCommand(sQuery.ToString())
    ' OldId rather than ID locates the row, so a key changed in memory still updates the row that
    ' was loaded.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

    Return myDbCommand

  End Function

  ''' <summary>
  ''' Adds the field values by name plus two extra parameters: the row version, typed through
  ''' SqlCommand as SQL Server binary, and the ReturnId output.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, TemperatureSetId)
    myDb.AddInParameter(myDbCommand, "TemperatureTypeId", DbType.Int32, TemperatureTypeId)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

    ' The cast requires a SQL Server command; a command from another provider throws
    ' InvalidCastException here, which SaveRecord catches and returns as an error.
    Dim concurTimeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

    ' An insert has no prior version to compare, so the parameter only carries the new value out;
    ' an update sends the stored version in and receives the new one back.
    If bIsInsert Then
      concurTimeStampParameter.Direction = ParameterDirection.Output
    Else
      concurTimeStampParameter.Direction = ParameterDirection.InputOutput
      concurTimeStampParameter.Value = ConcurTimeStamp
    End If

    ' Filled by both statement kinds, but SaveRecord reads it only after an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub


  ''' <summary>
  ''' Only zero ids are rejected; a new row's TemperatureSetId starts at -1 and passes this check,
  ''' while its TemperatureTypeId starts at 0 and fails it.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

    Dim errors As New List(Of IValidateRecordResult)

    Dim errMessage As String

    ' Perform Validation checks
    If TemperatureSetId = 0 Then
      errMessage = "Temperature Set must be specified."
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, errMessage))
    End If

    If TemperatureTypeId = 0 Then
      errMessage = "Temperature Type must be specified."
      errors.Add(New ValidateRecordResult("TemperatureTypeId", errMessage))
    End If

    Return errors

  End Function

  ''' <summary>
  ''' Overridable so a derived class can add other database checks that append to the same error
  ''' list.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

    ' If Concurrency allowed indicate if updates have occured after the current time stamp.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If


  End Sub

  ''' <summary>
  ''' Builds a filter on OldId and the in-memory timestamp and lets the base overload decide whether
  ''' a matching row still exists.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean


    ' The column name literal is non-empty, so this early return is not taken and the check always
    ' queries.
    If "ConcurTimeStamp".Length = 0 Then
      Return True
    End If

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      ' OldId is the key the row was loaded with, matching the WhereId used by the update.
      .Id("=") = CInt(OldId)
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With

    Return IsTimeStampCurrent(filterArgs)

  End Function

  ''' <summary>
  ''' Deletes one record by key: remote clients delegate to DalvaVanProvider, while the local path
  ''' loads the row, checks DeleteRecordOK, deletes children, removes the row physically, then
  ''' audits and broadcasts.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

    ' Equals(0) matches only a boxed Integer zero; a zero of another numeric type or a string
    ' passes this guard, and Nothing throws NullReferenceException.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Error, String.Concat("Unable to delete ", ClassNameAsWords, " & record where TemperatureSetToTemperatureTypeId has not been specified."))
    End If

    Select Case mSysArgs.ClientType

      ' Remote clients hand the delete to DalvaVanProvider, passing EnforceDelete along. The local
      ' permission and child steps are not run in this branch.
      Case ISystemArguments.ClientTypeIndex.Air, ISystemArguments.ClientTypeIndex.WebService
        Dim methodResult = New MethodResult

        ' EnforceDelete is passed along so the provider can apply the same forced-delete choice
        ' remotely.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          methodResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
        End If

        Return methodResult

      Case Else

        Dim result As IMethodResult

        Try
          ' Loading first fills DeletedDate for the check below and confirms the key exists before
          ' anything is removed.
          result = OpenRecord(value)

          ' A row whose DeletedDate is earlier than the server date is treated as already deleted,
          ' so the call reports success without deleting unless EnforceDelete is set.
          If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          End If

          If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result
          End If

          ' Check if deleteRecord is ok
          result = DeleteRecordOK(value, True)
          If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result
          End If

          '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
          ' Delete child records in a one to many relationship
          ' Call parameters: 0: The PK of the parent record
          '                : 1: Show any warning

          result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result
          End If
          ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

          ' Physically delete record
          Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments()
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
          End With
          ' The row is removed with a key filter through the base command builder; the returned
          ' row count is not checked.
          Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
            Dim numRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            ' Check for record found in an Delete (a record for which the Symbol [primary key] was found)
          End Using

          ' Set after the SQL succeeds so a failed delete leaves the object's flag unchanged.
          RecordIsDeleted = True

          DeleteRecordAudit()
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception

          ' SQL Server error 547 is a constraint conflict, such as a row elsewhere still
          ' referencing this one, and is turned into a readable foreign-key message.
          If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting 'Temperature Set To Temperature Type' Record: " & ex.Message, ex)
          End If
        Finally

          ' Ideally we should check the parent field here but we cannot as the parent may have been deleted elsewhere.

        End Try


    End Select

  End Function

  ''' <summary>
  ''' Remote clients get their verdict, error text and warning text from DalvaVanProvider; locally
  ''' no rule is checked, so the messages of the new result decide the outcome before success is
  ''' set.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult


    Dim result = New MethodResult(IMethodResult.MethodResultStatus.Error)

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Air, ISystemArguments.ClientTypeIndex.WebService

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          result.Result = IMethodResult.MethodResultStatus.Error
        End If

        Return result

      Case Else

        Dim myClassname As String = ClassNameAsWords

        ' An error ends the check, warnings are ignored when asked, and otherwise a warning is
        ' returned for the caller to confirm.
        If Len(result.ErrorMessage) > 0 Then
          Return result
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(result.WarningMessage) > 0 Then
          Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result


    End Select

  End Function

  ''' <summary>
  ''' The base method receives a fresh instance built without this object's transaction and works
  ''' through it.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

    Return MyBase.DeleteRecordsByIds(New TemperatureSetToTemperatureType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function

  ''' <summary>
  ''' Uses only the filter's starting parameters, with no broadcast and no ignored warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments()

    Return DeleteRecordsByFilterArguments(filterArgs, False, False)


  End Function

  ''' <summary>
  ''' No child tables hang off this link table, so this returns success and the delete moves
  ''' straight to the physical delete.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

    Try


      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Temperature Set To Temperature Type", ex)
    End Try

  End Function

  ''' <summary>
  ''' When EnforceDelete is set the parameters added by the FilterArguments constructor are cleared,
  ''' so the delete is narrowed only by the id the caller adds next.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As TemperatureSetToTemperatureType.FilterArguments
    Dim filterArgs = New TemperatureSetToTemperatureType.FilterArguments()
    If EnforceDelete Then filterArgs.ClearFilterParameters()
    Return filterArgs
  End Function

  ''' <summary>
  ''' Deletes every link of one temperature set, matched with the default "=" operator.
  ''' </summary>
  Public Function DeleteRecordsByTemperatureSetId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs = GetDeleteFilterArguments()
    filterArgs.TemperatureSetId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' Deletes every link of one temperature type, matched with the default "=" operator.
  ''' </summary>
  Public Function DeleteRecordsByTemperatureTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs = GetDeleteFilterArguments()
    filterArgs.TemperatureTypeId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' Undoes a soft delete on a separate instance so this object's own row is left as it was, then
  ''' asks for child records to be reactivated.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    If "DeletedDate".Length = 0 Then Return

    Dim reactivatedRecord As New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction)

    Dim methodResult As IMethodResult = reactivatedRecord.OpenRecord(value)
    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(methodResult.ErrorMessage)

    ' The cutoff is taken before the date is cleared; a row deleted at 10:30 gives 10:29, so items
    ' deleted up to a minute earlier fall inside it.
    Dim originalDeletedDate As Date = reactivatedRecord.DeletedDate.AddMinutes(-1)

    ' Going through the DeletedDate setter also clears RecordIsDeleted, so the save writes an
    ' active row.
    reactivatedRecord.DeletedDate = Constants.EmptyDateValue
    ' A failed save throws before ReActivateChildRecords runs, so children are reactivated only
    ' after the parent succeeds.
    methodResult = reactivatedRecord.SaveRecord()

    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(methodResult.ErrorMessage)

    ReActivateChildRecords(value, originalDeletedDate)

  End Sub

  ''' <summary>
  ''' Empty because DeleteChildren shows no child records for this table.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

  End Sub


#End Region

#Region "List Methods"


  ''' <summary>
  ''' Returns every row matching the default filter as objects; the IQueryable wraps an in-memory
  ''' array, so LINQ applied to it runs in memory rather than as SQL.
  ''' </summary>
  Public Function TemperatureSetToTemperatureTypes() As IQueryable(Of TemperatureSetToTemperatureType)

    Return TemperatureSetToTemperatureTypes(New TemperatureSetToTemperatureType.FilterArguments)

  End Function

  ''' <summary>
  ''' Each result row becomes its own instance on the same sysArgs and transaction, loaded with
  ''' OpenRecordByDataRow.
  ''' </summary>
  Private Function TemperatureSetToTemperatureTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of TemperatureSetToTemperatureType)

    Dim databaseValue As New List(Of TemperatureSetToTemperatureType)
    Dim myDataTable As DataTable
    Dim thisTemperatureSetToTemperatureType As TemperatureSetToTemperatureType

    Dim sql As String
    sql = "SELECT  TemperatureSetToTemperatureTypeId, TemperatureSetId, TemperatureTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemperatureSetToTemperatureType]"
    Dim sOrderBy As String = String.Empty

    '  Fetch the data
    Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sOrderBy)
      myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    With myDataTable
      ' Building one object per row means a large result creates that many business objects at
      ' once.
      For Each dataRow As DataRow In .Rows
        thisTemperatureSetToTemperatureType = New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction)
        thisTemperatureSetToTemperatureType.OpenRecordByDataRow(dataRow)
        databaseValue.Add(thisTemperatureSetToTemperatureType)
      Next
    End With

    Return databaseValue.ToArray.AsQueryable

  End Function

  ''' <summary>
  ''' Lists through the default filter, which carries the constructor's DeletedDate parameter.
  ''' </summary>
  Public Overrides Function ListAsDataTable() As DataTable

    Return ListAsDataTable(New TemperatureSetToTemperatureType.FilterArguments)

  End Function

  ''' <summary>
  ''' Remote clients get the table from DalvaVanProvider; locally only an empty
  ''' OptionalStringArgument is accepted, and any other value throws.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Dim dataTable As DataTable

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Air, ISystemArguments.ClientTypeIndex.WebService
        dataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else
        Dim sSelect As String
        Dim sOrderBy, sGroupBy, sWhere As String

        Select Case filterArgs.OptionalStringArgument
          Case ""
            sSelect = LIST_SQL
            sOrderBy = LIST_SQL_ORDER_BY
            sGroupBy = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE clause is produced from the filter parameters collected so far, so filters
        ' must be set before this call.
        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
          dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using


    End Select

    Return dataTable


  End Function

  ''' <summary>
  ''' Combo list using the default filter.
  ''' </summary>
  Public Overrides Function FetchListForComboControl() As DataTable

    Return FetchListForComboControl(New TemperatureSetToTemperatureType.FilterArguments)

  End Function

  ''' <summary>
  ''' Returns id and set description pairs for a drop-down; the empty lookUpField leaves the base
  ''' method without a lookup column.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

    Dim lookUpField As String
    Dim sOrderBy As String
    Dim sSelect As String

    Select Case filterArgs.OptionalStringArgument
      Case ""

        lookUpField = ""
        sOrderBy = ""
        ' A LEFT OUTER JOIN keeps links whose set row is missing, showing them with a null
        ' description.
        sSelect = "SELECT  [dbo].[TemperatureSetToTemperatureType].TemperatureSetToTemperatureTypeId As [ID], [dbo].[TemperatureSet].Description AS [Temperature Set] FROM [dbo].[TemperatureSetToTemperatureType]  LEFT OUTER JOIN [dbo].[TemperatureSet] ON [dbo].[TemperatureSetToTemperatureType].TemperatureSetId = [dbo].[TemperatureSet].TemperatureSetId"
        sOrderBy = " ORDER BY dbo.TemperatureSet.Description ASC"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

    ' The base overload builds and runs the query from these pieces.
    Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, lookUpField)

  End Function

  ''' <summary>
  ''' Compares the given row with the table on the base class's mapped field names.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim mappedFieldNames As String() = {}
    mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
  End Function

  ''' <summary>
  ''' Supplies an empty ORDER BY string to the main overload.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

    Dim sOrderBy As String = String.Empty

    Return FetchList(filterArgs, sOrderBy)

  End Function

  ''' <summary>
  ''' A Nothing filter is replaced by a default one so the rest of the method can read
  ''' OptionalStringArgument.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

    If filterArgs Is Nothing Then filterArgs = New TemperatureSetToTemperatureType.FilterArguments
    Dim sSelect As String = ""
    Dim sGroup As String = ""
    Dim sOrderBy As String = ""
    Dim sWhere As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' The INNER JOINs drop links whose set or type row is missing, and the result carries both
        ' ids and both descriptions for display.
        sSelect = "SELECT [dbo].[TemperatureSetToTemperatureType].TemperatureSetToTemperatureTypeId AS [ID], [dbo].[TemperatureSet].TemperatureSetId, [dbo].[TemperatureSet].Description AS [Temperature Set], [dbo].[TemperatureType].TemperatureTypeId, [dbo].[TemperatureType].Description AS [Temperature Type], [dbo].[TemperatureSetToTemperatureType].DeletedDate AS [Deleted Date], [dbo].[TemperatureSetToTemperatureType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TemperatureSetToTemperatureType]  INNER JOIN dbo.[TemperatureSet] ON [dbo].[TemperatureSetToTemperatureType].[TemperatureSetId] = dbo.[TemperatureSet].[TemperatureSetId] INNER JOIN dbo.[TemperatureType] ON [dbo].[TemperatureSetToTemperatureType].[TemperatureTypeId] = dbo.[TemperatureType].[TemperatureTypeId]"
        sGroup = ""
        ' Rows come back in the temperature types' SortOrder.
        sOrderBy = "Order By dbo.[TemperatureType].[SortOrder]"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, sSelect, sWhere, sOrderBy, sGroup)

  End Function

  ''' <summary>
  ''' Only remote clients can fetch named data sets; locally every fetch name throws.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Air, ISystemArguments.ClientTypeIndex.WebService
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
        End Select

    End Select

  End Function

  ''' <summary>
  ''' No local operations are defined, so locally any method name returns False with an explanation
  ''' in errmsg.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Air, ISystemArguments.ClientTypeIndex.WebService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
            Return False
        End Select

    End Select

  End Function

  ''' <summary>
  ''' Same as the string form: remote clients delegate, locally every name is refused with False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Air, ISystemArguments.ClientTypeIndex.WebService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
            Return False
        End Select

    End Select

  End Function

  ''' <summary>
  ''' Lists all rows as a List rather than the IQueryable returned by
  ''' TemperatureSetToTemperatureTypes.
  ''' </summary>
  Public Function ListAsTemperatureSetToTemperatureTypes() As List(Of TemperatureSetToTemperatureType)

    Return ListAsTemperatureSetToTemperatureTypes(Nothing)

  End Function

  ''' <summary>
  ''' Same load as TemperatureSetToTemperatureTypes, but the filter is passed straight to
  ''' Data.CreateCommand and the list is returned as built.
  ''' </summary>
  Private Function ListAsTemperatureSetToTemperatureTypes(ByVal filterArgs As IFilterArguments) As List(Of TemperatureSetToTemperatureType)

    Dim databaseValue As New List(Of TemperatureSetToTemperatureType)
    Dim myDataTable As DataTable
    Dim thisTemperatureSetToTemperatureType As TemperatureSetToTemperatureType

    Dim sql As String
    sql = "SELECT  TemperatureSetToTemperatureTypeId, TemperatureSetId, TemperatureTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemperatureSetToTemperatureType]"
    Dim sOrderBy As String = String.Empty

    '  Fetch the data
    Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sOrderBy)
      myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    With myDataTable
      For Each dataRow As DataRow In .Rows
        thisTemperatureSetToTemperatureType = New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction)
        thisTemperatureSetToTemperatureType.OpenRecordByDataRow(dataRow)
        databaseValue.Add(thisTemperatureSetToTemperatureType)
      Next
    End With

    Return databaseValue

  End Function

#Region "Foreign Key Methods"
    ' NOTE - THE BELOW FUNCTIONS ARE MODELLED BUT ONLY UTILISED IF THE FOREIGN KEY MODELLING IS PERFORMED

  Public Function TemperatureSetToTemperatureTypesByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TemperatureSetToTemperatureType)

    ' Rows for one set whose DeletedDate is on or after the given date; for example value 4 and a
    ' given date d returns set 4's links with DeletedDate >= d.
    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureSetId() = value

    Return TemperatureSetToTemperatureTypes(filterArgs)

  End Function

  ''' <summary>
  ''' Same set and DeletedDate filter as above, returned through ListAsDataTable.
  ''' </summary>
  Public Function ListAsDataTableByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureSetId() = value

    Return ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsTemperatureSetToTemperatureTypesByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TemperatureSetToTemperatureType)

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureSetId() = value

    Return ListAsTemperatureSetToTemperatureTypes(filterArgs)

  End Function

  Public Function FetchListForComboControlByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureSetId() = value

    Return FetchListForComboControl(filterArgs)

  End Function

  Public Function TemperatureSetToTemperatureTypesByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TemperatureSetToTemperatureType)

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureTypeId() = value

    Return TemperatureSetToTemperatureTypes(filterArgs)

  End Function

  Public Function ListAsDataTableByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureTypeId() = value

    Return ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsTemperatureSetToTemperatureTypesByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TemperatureSetToTemperatureType)

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureTypeId() = value

    Return ListAsTemperatureSetToTemperatureTypes(filterArgs)

  End Function

  Public Function FetchListForComboControlByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureTypeId() = value

    Return FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' The DeletedDate lower bound is the only condition added here.
  ''' </summary>
  Public Function TemperatureSetToTemperatureTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of TemperatureSetToTemperatureType)

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return TemperatureSetToTemperatureTypes(filterArgs)

  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsTemperatureSetToTemperatureTypesByDeletedDate(ByVal value As DateTime) As List(Of TemperatureSetToTemperatureType)

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return ListAsTemperatureSetToTemperatureTypes(filterArgs)

  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return FetchListForComboControl(filterArgs)

  End Function


  ''' <summary>
  ''' Counts the links of one set whose DeletedDate is on or after the given date.
  ''' </summary>
  Public Function RecordCountByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureSetId() = value

    Return RecordCount(filterArgs)

  End Function

  Public Function RecordCountByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TemperatureTypeId() = value

    Return RecordCount(filterArgs)

  End Function


  ''' <summary>
  ''' Counts rows whose DeletedDate is on or after the given date.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

    Dim filterArgs As New TemperatureSetToTemperatureType.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return RecordCount(filterArgs)

  End Function

#End Region

  ''' <summary>
  ''' The constructors pass their arguments to the base class, which calls NewCommon for shared
  ''' setup.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub


  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub


  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub


  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs during construction after the base setup, naming the class in messages and marking the
  ''' table as one that soft-deletes through DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)

    ClassNameAsWords = ClassNameToText

    ' Set to true if the table includes an active DeletedDate Field otherwise FALSE.
    UsesDeletedDate = True

  End Sub

  ''' <summary>
  ''' Same column list as FieldNames.OpenRecordSelect and the list queries, in mDataTableInit column
  ''' order.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  TemperatureSetToTemperatureTypeId, TemperatureSetId, TemperatureTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemperatureSetToTemperatureType]"
  End Function

  ''' <summary>
  ''' Transfers the row as a dictionary; setting it also rebuilds the state SaveRecord relies on.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      ' A row must exist before values are copied in.
      If mDataRow Is Nothing Then Me.NewData()
      Data.RecordDataToDataRow(value, mDataRow)
      ' OldId follows the incoming key so a later update targets that row.
      OldId = ID
      ' A key of 0 marks the data as unsaved, so the next save inserts.
      mbIsNew = CInt(mDataRow("TemperatureSetToTemperatureTypeId")) = 0
      ' Derived from the same DeletedDate rule the setter uses.
      RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
    End Set
  End Property

#End Region

#Region "Restricted Code"

  ''' <summary>
  ''' Defines the in-memory columns and their defaults; AddNew and InitDataRow take new rows from
  ''' this table.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    'create the required columns for a new data table
    ' Create a new mDataTable instance

    mDataTable = New DataTable

    With mDataTable

      Dim dataColumn As DataColumn

      ' Key default 0 means unsaved to OpenRecord, ID and the RecordData setter.
      dataColumn = New DataColumn("TemperatureSetToTemperatureTypeId", GetType(Integer))
      dataColumn.DefaultValue = 0
      .Columns.Add(dataColumn)

      dataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
      ' -1 is the value the TemperatureSet property treats as no set, returning a blank new set
      ' instead of opening one.
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)

      dataColumn = New DataColumn("TemperatureTypeId", GetType(Integer))
      ' 0 here is the value ValidateRecord rejects, so an unset type blocks a save.
      dataColumn.DefaultValue = 0
      .Columns.Add(dataColumn)

      dataColumn = New DataColumn("DeletedDate", GetType(DateTime))
      ' New rows start active because EmptyDateValue is the not-deleted marker.
      dataColumn.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(dataColumn)

      ' No default, so this column is DBNull until filled, which is why CreatedDateTime checks for
      ' DBNull.
      dataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
      .Columns.Add(dataColumn)

      ' The version is empty until the first save or load fills it.
      dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      dataColumn.DefaultValue = Nothing
      .Columns.Add(dataColumn)

    End With

  End Sub

#End Region

#Region "TabletTemperature Data Objects"

  ''' <summary>
  ''' Set-to-type pairs with the type description, for the tablet screens; remote clients make the
  ''' same provider call as ListAsDataTable.
  ''' </summary>
  Public Function TabletTemperatureDataAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Dim dataTable As DataTable

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Air, ISystemArguments.ClientTypeIndex.WebService
        dataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else
        Dim sSelect As String
        Dim sOrderBy, sGroupBy, sWhere As String

        Select Case filterArgs.OptionalStringArgument
          Case ""
            ' The INNER JOIN omits links whose type row is missing.
            sSelect = "SELECT TemperatureSetToTemperatureType.TemperatureSetToTemperatureTypeId, TemperatureSetToTemperatureType.TemperatureSetId, TemperatureSetToTemperatureType.TemperatureTypeId, TemperatureType.Description FROM TemperatureSetToTemperatureType INNER JOIN TemperatureType ON TemperatureSetToTemperatureType.TemperatureTypeId = TemperatureType.TemperatureTypeId"
            sOrderBy = LIST_SQL_ORDER_BY
            sGroupBy = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
          dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using


    End Select

    Return dataTable


  End Function

#End Region

#Region "Filter Arguments"

  ''' <summary>
  ''' Collects named conditions on this table's columns; each property pairs a column with a value
  ''' and an operator, defaulting to "=".
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
      ' Each new instance starts with the base's default DeletedDate condition for this table, so
      ' queries built from a fresh filter include it.
      MyBase.AddDefaultDeletedDateParameter(TemperatureSetToTemperatureType.TABLE_NAME, "DeletedDate")
    End Sub

    ''' <summary>
    ''' Reading a field never set returns the given default, such as 0 for ids, Date.MinValue for
    ''' dates and Nothing for the timestamp.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "TemperatureSetToTemperatureTypeId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "TemperatureSetToTemperatureTypeId", DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property TemperatureSetId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, TemperatureSetToTemperatureType.DISPLAY_FIELDNAME, 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, TemperatureSetToTemperatureType.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property TemperatureTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "TemperatureTypeId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "TemperatureTypeId", DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal Value As DateTime)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' Sets a from and to pair on DeletedDate through the base range helper instead of a single
    ''' operator.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

      ' Sets a date range filter.
      ' <param name="fromDate">The value for the start of the date range.</param>
      ' <param name="toDate">The value for the end of the date range.</param>


      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)

    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal Value As DateTime)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
      End Set
    End Property


    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

      ' Sets a date range filter.
      ' <param name="fromDate">The value for the start of the date range.</param>
      ' <param name="toDate">The value for the end of the date range.</param>


      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)

    End Sub

    ''' <summary>
    ''' Lets IsTimeStampCurrent match the stored row version exactly.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal Value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
      End Set
    End Property

  End Class

#End Region

#Region "Constants Classes"

  ''' <summary>
  ''' Column name constants shared by this class.
  ''' </summary>
  Public Class FieldNames

    Public Shared Function ToArray() As String()

      ' Order matches mDataTableInit and the SELECT lists; GetFieldNames and InitDataRow both use
      ' this array.
      Return New String() {TemperatureSetToTemperatureTypeId, TemperatureSetId, TemperatureTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}

    End Function

    Public Const Id As String = "TemperatureSetToTemperatureTypeId"
    Public Const TemperatureSetToTemperatureTypeId As String = "TemperatureSetToTemperatureTypeId"
    Public Const TemperatureSetId As String = "TemperatureSetId"
    Public Const TemperatureTypeId As String = "TemperatureTypeId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    ''' <summary>
    ''' Same text as GetOpenRecordSelect, kept as a constant for callers outside the instance.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  TemperatureSetToTemperatureTypeId, TemperatureSetId, TemperatureTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemperatureSetToTemperatureType]"


  End Class

#End Region

End Class
