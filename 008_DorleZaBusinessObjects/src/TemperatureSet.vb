' Maps one row of the [dbo].[TemperatureSet] table onto a business object whose values live in a
' single DataRow, mDataRow, and provides open, save, delete, reactivate and list operations over
' it. Most operations branch on mSysArgs.ClientType: Console and WindowsOS clients pass the work
' to mSysArgs.DalvaVanProvider, while other client types build SQL here and run it through
' base-class helpers inside mDbTransaction. A save validates first, then inserts or updates with
' an optimistic-concurrency check on ConcurTimeStamp, writes an audit entry and can broadcast an
' event. A delete is refused while PalletType or TemperatureSetToTemperatureType rows still count
' against the set, and reactivation brings those children back. The nested FilterArguments and
' FieldNames classes supply the filter builders and column names that every query here is built
' from.
Imports Torvovia.Core
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces

''' <summary>
''' BusinessObject class for the [dbo].[TemperatureSet] table.
''' </summary>
<DataContract>
Partial Public Class TemperatureSet
  Inherits BaseBusinessClass

#Region "Public Constants"

  ''' <summary>
  ''' DisplayMember returns this, and FilterArguments.Description filters on it, so it must stay
  ''' equal to the Description column name.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "Description"
  ''' <summary>
  ''' NewCommon copies this into ClassNameAsWords, which the delete messages use; DeleteChildren
  ''' also puts it in its error text.
  ''' </summary>
  Public Const ClassNameToText As String = "Temperature Set"
  ''' <summary>
  ''' The bracketed table name keys every filter parameter in FilterArguments and every
  ''' RadPropertyKey attribute, so all of them must use this exact string.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[TemperatureSet]"

#End Region

#Region "Class Fields"

  ''' <summary>
  ''' Set to TRUE to skip uniqueness checking
  ''' </summary>
  Public SkipDbUniquesness As Boolean

#End Region

#Region "Constants"

  ''' <summary>
  ''' ValidateRecordUsingDatabase adds this message when IsTimeStampCurrent reports that the stored
  ''' timestamp no longer matches.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' ListAsDataTable uses this only when OptionalStringArgument is empty. The WHERE clause from
  ''' CreateWhereFromArrayList and the ORDER BY below are passed to CreateCommand separately.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT TemperatureSetId, Code, Description As [Description] FROM [dbo].[TemperatureSet]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Description"

#End Region

#Region " Filters "

  ''' <summary>
  ''' Each FilterArguments built here starts with the default deleted-date parameter that its
  ''' constructor adds.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New FilterArguments
  End Function

#End Region

#Region "Info Properties"

  ''' <summary>
  ''' Turns a property name into its column name so that expressions over properties can be turned
  ''' into SQL. For example, "ID" gives "TemperatureSetId". Any name not listed throws
  ''' NotSupportedException and is not skipped.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

    Select Case m.Name
      Case "ID" : Return FieldNames.Id
      Case "Code" : Return FieldNames.Code
      Case "Description" : Return FieldNames.Description
      Case "DeletedDate" : Return FieldNames.DeletedDate
      Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
      Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp

      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String

    Return UniqueDescription

  End Function

  ''' <summary>
  ''' The builder is empty when the length test runs, so no separator is added and the result is
  ''' Code alone. For example, Code "CHL" gives "CHL", and ToString returns the same text.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get

      Dim myStringBuilder As New StringBuilder

      If myStringBuilder.Length > 0 Then myStringBuilder.Append(", ")
      myStringBuilder.Append(Code)

      Return myStringBuilder.ToString

    End Get
  End Property

  ''' <summary>
  ''' Code is the find column, which matches the uniqueness rule that ValidateRecordUsingDatabase
  ''' enforces on Code.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return FieldNames.Code
    End Get
  End Property

  ''' <summary>
  ''' Id is both the primary key and the value member; the combo and FetchList queries alias
  ''' TemperatureSetId as [ID] to match.
  ''' </summary>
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
  ''' A DBNull id reads as 0, which OpenRecord, DeleteRecord and the RecordData setter treat as "not
  ''' yet saved". Assigning Nothing or DBNull stores DBNull.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow(FieldNames.Id)) Then Return 0 Else Return mDataRow(FieldNames.Id)
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow(FieldNames.Id) = System.DBNull.Value
      Else
        mDataRow(FieldNames.Id) = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Code is required and limited to 50 characters by attribute. The setter trims the value, so
  ''' validation and the uniqueness check see the trimmed text.
  ''' </summary>
  <DisplayName("Code"),
  RadPropertyKey(TABLE_NAME, FieldNames.Code),
  StringLength(50),
  Required(ErrorMessage:="Code is required")>
  Public Property Code() As String
    Get
      Return CType(mDataRow(FieldNames.Code), String)
    End Get
    Set(ByVal Value As String)
      ' VB Trim returns "" for Nothing, so a Nothing assignment is stored as "" and ValidateRecord
      ' then rejects it. For example, "  A1 " is stored as "A1".
      mDataRow(FieldNames.Code) = Trim(Value)
    End Set
  End Property

  <DisplayName("Description"),
  RadPropertyKey(TABLE_NAME, FieldNames.Description),
  StringLength(50),
  Required(ErrorMessage:="Description is required")>
  Public Property Description() As String
    Get
      Return CType(mDataRow(FieldNames.Description), String)
    End Get
    Set(ByVal Value As String)
      ' Trimming works as it does for Code, so whitespace-only input becomes "" and fails the
      ' Description check in ValidateRecord.
      mDataRow(FieldNames.Description) = Trim(Value)
    End Set
  End Property

  <DisplayName("Deleted Date"),
   RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As Date
    Get
      ' The cast would fail on DBNull. AddNew and the column default in mDataTableInit keep this
      ' column filled for rows created by this class.
      Return CType(mDataRow(FieldNames.DeletedDate), Date)
    End Get
    Set(ByVal Value As Date)
      ' The default Date (Nothing) is normalised to EmptyDateValue. RecordIsDeleted is then true
      ' only for any other date: setting Date.Now marks the record deleted, and setting Nothing
      ' clears the flag.
      If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
      RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = Value
    End Set
  End Property

  <DisplayName("Created Date Time"),
   RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' A DBNull created time reads as Date.MinValue. The child-list properties pass this value as
      ' their date argument.
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Date.MinValue Else Return mDataRow(FieldNames.CreatedDateTime)
    End Get
  End Property

  <DisplayName("Concur Time Stamp"),
  RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
  UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' A DBNull timestamp reads as Nothing. An insert never sends the stored value, because the
      ' parameter is output-only there.
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing Else Return mDataRow(FieldNames.ConcurTimeStamp)
    End Get
    Set(ByVal Value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = Value
    End Set
  End Property

#End Region
#Region " Children Collections "

  ''' <summary>
  ''' Each read builds a new PalletType on the same arguments and transaction and runs a new query;
  ''' nothing is cached. The id and CreatedDateTime are passed as the lookup arguments.
  ''' </summary>
  Public ReadOnly Property PalletTypes() As List(Of PalletType)
    Get

      Dim objChild As New PalletType(mSysArgs, mDbTransaction)

      Return objChild.ListAsPalletTypesByTemperatureSetId(CInt(ID), CreatedDateTime)

    End Get
  End Property

  ''' <summary>
  ''' Like PalletTypes, each read runs a fresh query keyed on this id and CreatedDateTime.
  ''' </summary>
  Public ReadOnly Property TemperatureSetToTemperatureTypes() As List(Of TemperatureSetToTemperatureType)
    Get

      Dim objChild As New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction)

      Return objChild.ListAsTemperatureSetToTemperatureTypesByTemperatureSetId(CInt(ID), CreatedDateTime)

    End Get
  End Property

#End Region

#Region "Class Methods"

  ''' <summary>
  ''' Starts a fresh unsaved record. Both mbIsNew and OldId must be reset so that the next
  ''' SaveRecord takes the insert path. CreatedDateTime comes from the local clock, and DeletedDate
  ''' is set to the empty marker so the record counts as active.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted() = False
    mDataRow = CreateDataRow()

    mDataRow(FieldNames.CreatedDateTime) = Date.Now
    mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every field value but zeroes Id and OldId and marks the record new, so the next save
  ''' inserts a copy. The old timestamp is not sent, because insert parameters are output-only.
  ''' </summary>
  Public Overrides Sub Clone()

    mbIsNew = True
    OldId = 0
    mDataRow(FieldNames.Id) = 0

  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' Returns False on DBNull without running a query. Otherwise it looks for a row whose Id equals
  ''' value, through the filter-based overload.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean

    If IsDBNull(value) Then Return False

    Dim filterArgs As New FilterArguments

    With filterArgs

      .ClearFilterParameters()
      .Id() = value

      Return RecordExists(filterArgs)

    End With

  End Function

  ''' <summary>
  ''' Builds a throwaway TemperatureSet only to get a row that carries the column defaults from
  ''' mDataTableInit. The base overload then uses that row to initialise the given one across the
  ''' FieldNames columns.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim defaultRow As DataRow = New TemperatureSet(mSysArgs, mDbTransaction).mDataTable.NewRow

    InitDataRow(dataRow, defaultRow, FieldNames.ToArray)
  End Sub

  ''' <summary>
  ''' Looks the row up by Code through the base generic helper and returns its key as an Integer.
  ''' </summary>
  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

  ''' <summary>
  ''' CInt turns Nothing into 0, so both 0 and Nothing return a Fail result without querying. A
  ''' value that cannot convert to Integer throws instead.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

    If CInt(value) = 0 Then

      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")

    Else

      Dim filterArgs As New FilterArguments

      With filterArgs

        .ClearFilterParameters()
        .Id = CInt(value)

        Return OpenRecordByFilterArguments(filterArgs)

      End With

    End If

  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function


#Region "By Unique Fields"

  ''' <summary>
  ''' Opens the record matching this Code into the current instance. The uniqueness check on save is
  ''' what keeps this to one match.
  ''' </summary>
  Public Function OpenRecordByCode(ByVal code As String) As IMethodResult
    Dim filterArgs As New FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .Code() = code
      Return OpenRecordByFilterArguments(filterArgs)
    End With

  End Function

  ''' <summary>
  ''' Checks by Code through the same filter path as OpenRecordByCode, without loading anything.
  ''' </summary>
  Public Function RecordExistsForCode(ByVal code As String) As Boolean

    Dim filterArgs As New FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .Code() = code
      Return RecordExists(filterArgs)

    End With

  End Function

#End Region

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The action is chosen before the work is done, because mbIsNew is cleared after a successful
  ''' insert. For example, a first save broadcasts objInserted and a later save of the same object
  ''' broadcasts objUpdated.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

    Dim methodResult As IMethodResult = New MethodResult()
    Dim SoftActionToBroadcast As IObjectEvents.zalbeRexAction

    'Set the SoftAction. This will define which method is called by our 
    'event subscribers
    If mbIsNew Then SoftActionToBroadcast = IObjectEvents.zalbeRexAction.objInserted _
    Else SoftActionToBroadcast = IObjectEvents.zalbeRexAction.objUpdated

    ' Console and WindowsOS clients hand the work to DalvaVanProvider, and the local validation,
    ' SQL and audit below are not used. A provider failure is reported as Timeout, with the
    ' provider's error text.
    Select Case mSysArgs.ClientType

      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Console,
          Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsOS

        Dim methodResultConsole As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResultConsole.ErrorMessage) = True Then

          If broadCastEvents Then Broadcast(SoftActionToBroadcast, ID)
          methodResultConsole.Result = IMethodResult.MethodResultStatus.Success

        Else

          methodResultConsole.Result = IMethodResult.MethodResultStatus.Timeout

        End If

        Return methodResultConsole

      Case Else

        ' The flag is cleared on every attempt and set again only when the update matches no row.
        ReOpenRequired = False

        ' Both validation passes add to one list, and any entry returns them all before SQL is
        ' run. A record with no changes returns Success with no SQL, audit or event.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
          Return New MethodResult(errors)
        ElseIf Not HasChanges() Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else

          Try

            'Create DbCommand
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            'Execute query
            If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
              'Record has been changed by another user before the save process
              ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.Modified)
            Else
              Dim recordId As Integer

              If mbIsNew Then
                ' ReturnId is read only for new rows. On insert it holds SCOPE_IDENTITY(), and
                ' writing it back gives ID its real key for the audit, the broadcast and OldId.
                recordId = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
                mDataRow(FieldNames.Id) = recordId
              End If

              ' The column name is a non-empty constant, so this always runs. Storing the fresh
              ' timestamp lets the next update's WHERE clause match; otherwise a second save of
              ' the same object would return Modified.
              If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

              ' The audit runs before AcceptChanges, while the row still holds its pending values.
              ' AcceptChanges then marks the row unchanged.
              SaveRecordAudit(SoftActionToBroadcast)
              mDataRow.AcceptChanges()

              If broadCastEvents Then Broadcast(SoftActionToBroadcast, ID)

              ' OldId now names the saved row, so later updates bind it to @WhereId and
              ' IsTimeStampCurrent checks this row.
              OldId = ID
              mbIsNew = False

              methodResult.Result = IMethodResult.MethodResultStatus.Success

            End If

          Catch ex As Exception
            ' Any exception becomes a failed MethodResult. mbIsNew and OldId are not touched on
            ' this path, so a retry repeats the same kind of statement.
            methodResult = New MethodResult("Error Saving Temperature Set", ex)
          End Try
          Return methodResult

        End If

    End Select

  End Function

  ''' <summary>
  ''' Saves checked list data to a relationship table joining this object to the specified parent object.
  ''' </summary>
  ''' <param name="datObject">The data object that acts as the relationship table to be saved.</param>
  ''' <param name="parentObjectTypeName">The parent object type name as specified in Modules.ObjectTypes lookup table.</param>
  ''' <param name="parentId">The id of the parent with which this object wiil be associated.</param>
  ''' <param name="checkedValues">The set of related record ids to be checked (associated with this object).</param>
  ''' <param name="unCheckedValues">The set of related record ids to be unchecked (unassociated with this object).</param>
  ''' <param name="optionalArgument"> An optional argument which may take many forms required by users of this class.</param>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                ByVal parentObjectTypeName As String,
                                                ByVal parentId As Object,
                                                ByVal checkedValues() As Object,
                                                ByVal unCheckedValues() As Object,
                                                ByVal optionalArgument As Object) As IMethodResult

    ' Console and WindowsOS clients hand the whole checked/unchecked set to the provider, and a
    ' provider failure is reported as Timeout. Other clients work row by row below inside
    ' mDbTransaction.
    Select Case mSysArgs.ClientType

      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Console,
         Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsOS

        Dim methodResultConsole As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                           parentObjectTypeName,
                                                           parentId,
                                                           checkedValues,
                                                           unCheckedValues,
                                                           optionalArgument,
                                                           methodResultConsole.ErrorMessage) = True Then

          methodResultConsole.Result = IMethodResult.MethodResultStatus.Success

        Else

          methodResultConsole.Result = IMethodResult.MethodResultStatus.Timeout

        End If

        Return methodResultConsole

      Case Else

        Dim parentKey As Integer = CInt(parentId)
        Dim relatedKey As Integer
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments
        With filterArgs
          ' For each checked value, a new record is added and saved without broadcasting when no
          ' record matches the filter. The first failed save is returned at once, and rows saved
          ' before it are not undone here.
          For i As Integer = 0 To checkedValues.Length - 1

            relatedKey = CType(checkedValues(i), Integer)

            .ClearFilterParameters()

            If Not RecordExists(filterArgs) Then

              AddNew()

              Dim result As IMethodResult = SaveRecord(False)

              If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            Else

              'Nothing to do here.

            End If

          Next

          ' For each unchecked value, the row with that Id, if found, is deleted through the base
          ' filter delete. EnforceDelete stays True on this instance after the loop, so it also
          ' affects later DeleteRecord calls on the same object.
          For i As Integer = 0 To unCheckedValues.Length - 1

            relatedKey = CType(unCheckedValues(i), Integer)

            .ClearFilterParameters()
            .Id = relatedKey

            If RecordExists(filterArgs) Then

              EnforceDelete = True

              Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

              If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return result

            Else

              'Nothing to do here.

            End If

          Next

        End With

        ' Reached only when every save and delete in both loops succeeded. Empty arrays also lead
        ' straight here.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Select

  End Function

#Region "Save Back-End Support"

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The statement kind follows mbIsNew, while the parameter directions follow bIsInsert.
  ''' SaveRecord passes mbIsNew for both, so the two agree on that path.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, _
    ByVal bIsInsert As Boolean) As DbCommand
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
  ''' The batch inserts the row, then reads SCOPE_IDENTITY() and that row's ConcurTimeStamp into
  ''' output parameters. SCOPE_IDENTITY is limited to the current scope, so identities created by
  ''' triggers do not affect it.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim mySQLStatement As New StringBuilder
    Dim myDbCommand As DbCommand

    mySQLStatement.Append("INSERT INTO [dbo].[TemperatureSet](")
    mySQLStatement.Append(FieldNames.Code)
    mySQLStatement.Append(", " & FieldNames.Description)
    mySQLStatement.Append(", " & FieldNames.DeletedDate)
    mySQLStatement.Append(") VALUES(")
    mySQLStatement.Append(" @" & FieldNames.Code)
    mySQLStatement.Append(", @" & FieldNames.Description)
    mySQLStatement.Append(", @" & FieldNames.DeletedDate)
    mySQLStatement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemperatureSet] WHERE TemperatureSetId= SCOPE_IDENTITY()")


    myDbCommand = myDb.GetSqlStringCommand(mySQLStatement.ToString)

    Return myDbCommand

  End Function

  ''' <summary>
  ''' The update matches both the key and the timestamp last read. If another user saved the row in
  ''' between, the timestamp differs, no row is affected, and SaveRecord returns Modified. The
  ''' trailing SELECT reads the new timestamp back into the InputOutput parameter.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

    Dim myDbCommand As DbCommand
    Dim mySQLStatement As New StringBuilder

    mySQLStatement.Append("UPDATE [dbo].[TemperatureSet] SET " & _
                          SaveRecordUpdateSQLGet())
    mySQLStatement.Append(" WHERE TemperatureSetId = @WhereId AND" & _
                          " ConcurTimeStamp = @ConcurTimeStamp")
    mySQLStatement.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemperatureSet] WHERE TemperatureSetId=@WhereId")

    myDbCommand = myDb.GetSqlStringCommand(mySQLStatement.ToString)

    ' OldId, not ID, identifies the stored row, so the WHERE clause targets the record as it was
    ' loaded.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

    Return myDbCommand

  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
    ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

    myDb.AddInParameter(myDbCommand, FieldNames.Code, DbType.String, Code)
    myDb.AddInParameter(myDbCommand, FieldNames.Description, DbType.String, Description)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

    With CType(myDbCommand, SqlClient.SqlCommand)

      Dim oParam As SqlClient.SqlParameter = _
          .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

      ' On insert the timestamp only comes back from the database. On update it also carries the
      ' old value that the WHERE clause compares.
      If bIsInsert Then
        oParam.Direction = ParameterDirection.Output
      Else
        oParam.Direction = ParameterDirection.InputOutput
        oParam.Value = ConcurTimeStamp
      End If

    End With

    ' Both statements assign @ReturnId: the insert from SCOPE_IDENTITY(), the update from
    ' @WhereId.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

#End Region

  ''' <summary>
  ''' Only emptiness is checked here. The 50-character limits exist only as attributes and are not
  ''' tested in this method.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

    Dim errors As New List(Of IValidateRecordResult)

    If String.IsNullOrEmpty(Code) Then errors.Add(New ValidateRecordResult(FieldNames.Code, "Code must be specified."))
    If String.IsNullOrEmpty(Description) Then errors.Add(New ValidateRecordResult(FieldNames.Description, "Description must be specified."))

    Return errors

  End Function

  ''' <summary>
  ''' Any other row with the same Code counts as a clash. For a new record ID is 0, so every row
  ''' with that Code, including one with DeletedDate set as the message warns, is a conflict. The
  ''' timestamp check runs afterwards, so one call can report both problems.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

    Dim filterArgs As New FilterArguments

    With filterArgs
      .ClearFilterParameters()

      .Code() = Code
      .Id("<>") = ID

      If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.Code, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

    End With

    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If

  End Sub

  ''' <summary>
  ''' The column name is a non-empty constant, so the check always runs. It pairs OldId with the
  ''' timestamp held in memory and leaves the comparison to the base overload.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean

    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

    Dim filterArgs As New FilterArguments

    With filterArgs

      .ClearFilterParameters()
      .Id() = CInt(OldId)
      .ConcurTimeStamp() = ConcurTimeStamp

      Return Me.IsTimeStampCurrent(filterArgs)

    End With

  End Function

#Region "Delete"

  ''' <summary>
  ''' Flow: load the record, stop early if it is already deleted, check the delete is allowed,
  ''' delete children, run the delete command, audit, then broadcast. Each failing step returns its
  ''' own result.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object,
                                         ByVal broadCastEvents As Boolean,
                                         ByVal ignoreWarnings As Boolean) As IMethodResult


    ' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" passes on to the
    ' next checks, and Nothing throws NullReferenceException.
    If value.Equals(0) Then

      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where " & TemperatureSet.FieldNames.Id & " has not been specified.")

    End If

    Dim result As IMethodResult
    Select Case mSysArgs.ClientType

      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Console,
           Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsOS

        result = New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) = True Then

          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.objDeleted, value)
          result.Result = IMethodResult.MethodResultStatus.Success

        Else

          result.Result = IMethodResult.MethodResultStatus.Timeout

        End If

        Return result

      Case Else

        Try

          ' OpenRecord loads into this instance, so its fields are replaced by the record being
          ' deleted, and DeletedDate below refers to that record.
          result = [OpenRecord](value)

          ' A record whose DeletedDate is already earlier than the server date counts as
          ' deleted, so success is returned at once without the checks or the delete command.
          ' EnforceDelete skips this shortcut. This test runs only after OpenRecord has
          ' succeeded.
          If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If
          If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

          ' True is always passed for ignoreWarnings here, whatever the caller gave. Only the
          ' errors from child references can stop the delete at this step.
          result = DeleteRecordOK(value, True)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

          ' DeleteChildren in this class returns Success and deletes nothing.
          result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

          Dim filterArgs As New FilterArguments
          With filterArgs
            .ClearFilterParameters()

            .Id() = CInt(value)

            ' The command comes from the base class and uses the Id-only filter built above.
            Using sqlCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
              ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
            End Using

          End With

          'Set flag to say we have deleted
          RecordIsDeleted = True

          DeleteRecordAudit()

          If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.objDeleted, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
          ' SQL Server error number 547 is turned into the shared foreign-key constraint message.
          ' Every other exception gets the generic delete message with its text.
          If TypeOf ex Is SqlClient.SqlException Then
            If CType(ex, SqlClient.SqlException).Number = 547 Then
              Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
          End If
          Return New MethodResult("Error Deleting 'Temperature Set' Record: " & ex.Message, ex)

        End Try

    End Select
  End Function


  ''' <summary>
  ''' Non-provider clients count active child rows of each type and add one error line per type that
  ''' has any. For example, 3 pallet types give "Temperature Set is currently assigned to 3 …
  ''' record(s), cannot delete". Any error line makes the result Fail.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)

    Select Case mSysArgs.ClientType

      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Console,
          Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsOS

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) = True Then
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Fail
        End If
        Return methodResult

      Case Else

        Dim Caption As String = ClassNameAsWords
        Dim myPalletTypeId As Integer
        Dim palletType As New PalletType(mSysArgs, mDbTransaction)
        ' Despite its name, this variable holds a count of PalletType rows for the set, taken as
        ' of Date.Now.
        myPalletTypeId = palletType.RecordCountByTemperatureSetId(CInt(value), Date.Now)
        If myPalletTypeId > 0 Then methodResult.ErrorMessage &= Caption & " is currently assigned to " & myPalletTypeId & " " & palletType.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        Dim myTemperatureSetToTemperatureTypeId As Integer
        Dim temperatureSetToTemperatureType As New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction)
        myTemperatureSetToTemperatureTypeId = temperatureSetToTemperatureType.RecordCountByTemperatureSetId(CInt(value), Date.Now)
        If myTemperatureSetToTemperatureTypeId > 0 Then methodResult.ErrorMessage &= Caption & " is currently assigned to " & myTemperatureSetToTemperatureTypeId & " " & temperatureSetToTemperatureType.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

        ' Errors always return Fail. Without errors, ignoreWarnings returns Success at once, and
        ' otherwise a warning message keeps the Fail status.
        If Len(methodResult.ErrorMessage) > 0 Then
          Return methodResult
        Else
          If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          If Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
          Else
            methodResult.Result = IMethodResult.MethodResultStatus.Success
            Return methodResult
          End If
        End If

    End Select
  End Function

  ''' <summary>
  ''' The base overload gets a fresh TemperatureSet built from mSysArgs only, without
  ''' mDbTransaction.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                               ByVal broadCastEvents As Boolean,
                                               ByVal ignoreWarnings As Boolean,
                                               ByVal allowEnforcedDelete As Boolean) As IMethodResult

    Return DeleteRecordsByIds(New TemperatureSet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function

  ''' <summary>
  ''' A new FilterArguments carries only its default deleted-date parameter, so which rows "all"
  ''' covers depends on that default.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function


  Protected Overrides Function DeleteChildren(ByVal value As Object,
                                              ByVal broadCastEvents As Boolean,
                                              ByVal ignoreWarnings As Boolean) As IMethodResult
    Try

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)

    End Try
  End Function

  ''' <summary>
  ''' With EnforceDelete set, the filter is cleared so that it no longer keeps its default
  ''' deleted-date parameter.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As [FilterArguments]
    Dim filterArgs As New FilterArguments

    'Clear filters if enforce delete is set
    If EnforceDelete Then filterArgs.ClearFilterParameters()

    Return filterArgs

  End Function

#End Region

#Region "Undelete"

  ''' <summary>
  ''' The record is reopened and saved on a separate instance, so this object's own state is left as
  ''' it was. Failures at either step throw ApplicationException with the result message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    ' DeletedDate is a non-empty constant, so this early return never happens for this class.
    If FieldNames.DeletedDate.Length = 0 Then Return

    Dim myTemperatureSet As New TemperatureSet(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = myTemperatureSet.OpenRecord(value)

    If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

    ' One minute before the stored delete time becomes the date passed to the child lookups. For
    ' example, a record deleted at 10:30 gives 10:29.
    Dim originalDeletedDate As Date = myTemperatureSet.DeletedDate.AddMinutes(-1)
    myTemperatureSet.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    result = myTemperatureSet.SaveRecord()

    If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

    ReActivateChildRecords(value, originalDeletedDate)

  End Sub

  ''' <summary>
  ''' Each child restores itself through its own ReActivateRecord, which may in turn restore that
  ''' child's children. An exception from any child stops the loop, and children already restored
  ''' stay restored.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    Dim myPalletType As New PalletType(mSysArgs, mDbTransaction)
    Dim myPalletTypes As List(Of PalletType) = myPalletType.ListAsPalletTypesByTemperatureSetId(CInt(value), originalDeletedDate)

    For Each childPalletType As PalletType In myPalletTypes
      childPalletType.ReActivateRecord(childPalletType.ID)
    Next

    Dim myTemperatureSetToTemperatureType As New TemperatureSetToTemperatureType(mSysArgs, mDbTransaction)
    Dim myTemperatureSetToTemperatureTypes As List(Of TemperatureSetToTemperatureType) = myTemperatureSetToTemperatureType.ListAsTemperatureSetToTemperatureTypesByTemperatureSetId(CInt(value), originalDeletedDate)

    For Each childTemperatureSetToTemperatureType As TemperatureSetToTemperatureType In myTemperatureSetToTemperatureTypes
      childTemperatureSetToTemperatureType.ReActivateRecord(childTemperatureSetToTemperatureType.ID)
    Next


  End Sub

#End Region

#Region " Fetch Methods "

  ''' <summary>
  ''' The query runs at once. Rows are copied into objects and returned through AsQueryable over an
  ''' array, so further LINQ works in memory.
  ''' </summary>
  Public Function TemperatureSets() As IQueryable(Of TemperatureSet)
    Return TemperatureSets(New FilterArguments)
  End Function

  ''' <summary>
  ''' Each row becomes its own TemperatureSet sharing this object's arguments and transaction,
  ''' loaded with OpenRecordByDataRow.
  ''' </summary>
  Private Function TemperatureSets(ByVal filterArgs As IFilterArguments) As IQueryable(Of TemperatureSet)

    Dim myCollection As New List(Of TemperatureSet)

    Dim myDataTable As DataTable
    Dim myTemperatureSet As TemperatureSet
    Dim strSQL As String = "SELECT  TemperatureSetId, Code, Description, " &
         "DeletedDate, CreatedDateTime, ConcurTimeStamp " &
         "FROM [dbo].[TemperatureSet]"
    Dim strOrderBy As String = String.Empty

    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
      myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For Each row As DataRow In myDataTable.Rows
      myTemperatureSet = New TemperatureSet(mSysArgs, mDbTransaction)
      myTemperatureSet.OpenRecordByDataRow(row)
      myCollection.Add(myTemperatureSet)
    Next

    Return myCollection.ToArray.AsQueryable

  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Only an empty OptionalStringArgument is accepted. VB compares Nothing as equal to "", so
  ''' Nothing passes too, and any other value throws SystemException.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

    Dim selectSQL As String
    Dim orderBySQL As String
    Dim groupBySQL As String
    Dim whereSQL As String

    Select Case mSysArgs.ClientType

      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Console,
           Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsOS

        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else

        Select Case filterArgs.OptionalStringArgument
          Case ""
            selectSQL = LIST_SQL
            orderBySQL = LIST_SQL_ORDER_BY
            groupBySQL = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = CreateWhereFromArrayList(filterArgs)

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
          Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Select

  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' Returns ID and Code columns ordered by Code. The first empty ORDER BY is overwritten, and the
  ''' same OptionalStringArgument rule applies as in ListAsDataTable.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

    Dim selectSQL As String
    Dim orderBySQL As String
    Dim groupBySQL As String
    Dim whereSQL As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySQL = ""
        orderBySQL = ""
        selectSQL = "SELECT  [dbo].[TemperatureSet].TemperatureSetId As [ID], [dbo].[TemperatureSet].Code AS [Code] FROM [dbo].[TemperatureSet]"

        orderBySQL = " ORDER BY [dbo].[TemperatureSet].Code ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    whereSQL = CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs,
                                    selectSQL,
                                    whereSQL,
                                    orderBySQL,
                                    groupBySQL)

  End Function
  ''' <summary>
  ''' Checks a row is unique on Code within an in-memory table, after mapping Code to that table's
  ''' column name.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

    Dim fieldArray() As String = {FieldNames.Code}
    fieldArray = GetMappedFieldNames(fieldArray)
    Return IsRecordUniqueInDataTable(datTable, row, fieldArray)

  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' A Nothing filter is replaced by a fresh one, so it also gets the default deleted-date
  ''' parameter. The one-argument overload passes an empty ORDER BY.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Dim selectSQL As String
    Dim groupBySQL As String
    Dim whereSQL As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        selectSQL = "SELECT [dbo].[TemperatureSet].TemperatureSetId AS [ID], [dbo].[TemperatureSet].Code AS [Code], [dbo].[TemperatureSet].Description AS [Description], [dbo].[TemperatureSet].DeletedDate AS [Deleted Date], [dbo].[TemperatureSet].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TemperatureSet] "
        groupBySQL = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    whereSQL = CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs,
                     selectSQL,
                     whereSQL,
                     orderBySql,
                     groupBySQL)

  End Function

  ''' <summary>
  ''' The non-provider branch has no named fetches, so every fetchName throws SystemException.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType

      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Console,
          Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsOS

        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else

        Select Case fetchName

          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)

        End Select

    End Select

  End Function

  ''' <summary>
  ''' For non-provider clients every methodName is rejected: errmsg is set and False is returned,
  ''' with no exception.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(
     ByVal methodName As String,
     ByVal szData As String,
     ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType

      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Console,
          Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsOS

        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me,
                       methodName,
                       szData,
                       errmsg)

      Case Else

        Select Case methodName

          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
            Return False

        End Select

    End Select

  End Function

  ''' <summary>
  ''' Works like the string overload: non-provider clients get False and an error message for any
  ''' fetchName.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(
     ByVal fetchName As String,
     ByVal dsData As DataSet,
     ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType

      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Console,
          Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsOS

        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me,
                       fetchName,
                       dsData,
                       errMsg)

      Case Else

        Select Case fetchName

          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
            Return False

        End Select

    End Select

  End Function

  ''' <summary>
  ''' Passes Nothing as the filter. Unlike TemperatureSets(), no FilterArguments is built here, so
  ''' no default deleted-date parameter is added.
  ''' </summary>
  Public Function ListAsTemperatureSets() As List(Of TemperatureSet)
    Return ListAsTemperatureSets(Nothing)
  End Function

  ''' <summary>
  ''' Same row-to-object copy as TemperatureSets, returned as a List instead of a queryable array.
  ''' </summary>
  Private Function ListAsTemperatureSets(ByVal filterArgs As IFilterArguments) As List(Of TemperatureSet)

    Dim myCollection As New List(Of TemperatureSet)
    Dim myDataTable As DataTable
    Dim strSQL As String = "SELECT  TemperatureSetId, Code, Description, " &
         "DeletedDate, CreatedDateTime, ConcurTimeStamp " &
         "FROM [dbo].[TemperatureSet]"
    Dim strOrderBy As String = String.Empty

    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
      myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    Dim myTemperatureSet As TemperatureSet
    For Each row As DataRow In myDataTable.Rows
      myTemperatureSet = New TemperatureSet(mSysArgs, mDbTransaction)
      myTemperatureSet.OpenRecordByDataRow(row)
      myCollection.Add(myTemperatureSet)
    Next

    Return myCollection

  End Function

#Region "By Date"

  ''' <summary>
  ''' Each By Date helper filters on DeletedDate on or after value, on top of the default parameter
  ''' that the new FilterArguments already carries.
  ''' </summary>
  Public Function TemperatureSetsByDeletedDate(ByVal value As Date) As IQueryable(Of TemperatureSet)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return TemperatureSets(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsTemperatureSetsByDeletedDate(ByVal value As Date) As List(Of TemperatureSet)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsTemperatureSets(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Counts the rows matching the same DeletedDate &gt;= value filter, using the base RecordCount
  ''' helper.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

#End Region

#End Region

#End Region


#Region "FilterArguments"

  ''' <summary>
  ''' Class used to specify filter arguments for list functions
  ''' </summary>
  Partial Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' The getters return the current filter value or a type default (0, "", or Nothing). The
    ''' setters record table, column, DbType, value and operator. For example, .Id("&lt;&gt;") = 5
    ''' adds a not-equal condition, which is how ValidateRecordUsingDatabase excludes the record
    ''' itself.
    ''' </summary>
    Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property [Code](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Code, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.Code, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Uses DISPLAY_FIELDNAME rather than FieldNames.Description; both hold "Description", so the
    ''' same column is filtered.
    ''' </summary>
    Public Property Description(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, CDate(Nothing))
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets a from/to range on DeletedDate through the base SetDateRange, instead of a single
    ''' comparison.
    ''' </summary>
    Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, CDate(Nothing))
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Every instance gets the deleted-date parameter here, before any caller sets its own filters.
    ''' </summary>
    Public Sub New()

      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

    End Sub

  End Class

#End Region

#Region " Constructors "

  Public Sub New()
  End Sub

  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, _
                  ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs as part of construction. It sets the words used in messages, and UsesDeletedDate tells
  ''' the base class this table keeps deletions in DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, _
      ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)

    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  ''' <summary>
  ''' Lists the same columns in the same order as FieldNames.OpenRecordSelect, FieldNames.ToArray
  ''' and the fetch queries.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  TemperatureSetId, Code, Description, " & _
         "DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
         "FROM [dbo].[TemperatureSet]"
  End Function

#End Region

#Region "Data Support"

  ''' <summary>
  ''' The getter copies the row into a dictionary. The setter creates a row if none exists and
  ''' copies the dictionary in, then derives state. For example, an Id of 12 gives OldId 12 and
  ''' mbIsNew False, and a non-empty DeletedDate sets RecordIsDeleted.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then NewData()
      RecordDataToDataRow(value, mDataRow)

      OldId = ID
      mbIsNew = CType(mDataRow(FieldNames.Id), Integer) = 0
      RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

    End Set
  End Property

  ''' <summary>
  ''' The defaults keep Id at 0, the strings at "" and DeletedDate at the empty marker.
  ''' CreatedDateTime has no default and stays DBNull until AddNew or a load fills it, which its
  ''' getter reads as Date.MinValue.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable

    With mDataTable

      Dim col As DataColumn

      col = New DataColumn(FieldNames.Id, GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)

      col = New DataColumn(FieldNames.Code, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn(FieldNames.Description, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
      col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(col)

      col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
      .Columns.Add(col)

      col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)

    End With

  End Sub

#End Region

#Region "Field Name Structure"

  ''' <summary>
  ''' Class used to specify database field names
  ''' </summary>
  Partial Public Class FieldNames

    ''' <summary>
    ''' Id is an alias of TemperatureSetId, so code can use either name for the key column.
    ''' </summary>
    Public Const Id As String = "TemperatureSetId"
    ''' <summary>
    ''' TemperatureSetId field name within the database table.
    ''' </summary>
    Public Const TemperatureSetId As String = "TemperatureSetId"
    ''' <summary>
    ''' Code field name within the database table.
    ''' </summary>
    Public Const Code As String = "Code"
    ''' <summary>
    ''' Description field name within the database table.
    ''' </summary>
    Public Const Description As String = "Description"
    ''' <summary>
    ''' DeletedDate field name within the database table.
    ''' </summary>
    Public Const DeletedDate As String = "DeletedDate"
    ''' <summary>
    ''' CreatedDateTime field name within the database table.
    ''' </summary>
    Public Const CreatedDateTime As String = "CreatedDateTime"
    ''' <summary>
    ''' ConcurTimeStamp field name within the database table.
    ''' </summary>
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    ''' <summary>
    ''' The SELECT statement used to populate this datacontainer
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  TemperatureSetId, Code, Description, " & _
        "DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
        "FROM [dbo].[TemperatureSet]"

    ''' <summary>
    ''' Returns a string array in field # order
    ''' </summary>
    Public Shared Function ToArray() As String()

      ' InitDataRow and GetFieldNames rely on this list and its order, which matches the column
      ' order in mDataTableInit and the SELECT statements.
      Return New String() {FieldNames.Id,
    FieldNames.Code,
    FieldNames.Description,
    FieldNames.DeletedDate,
    FieldNames.CreatedDateTime,
    FieldNames.ConcurTimeStamp}

    End Function

  End Class

#End Region

End Class
