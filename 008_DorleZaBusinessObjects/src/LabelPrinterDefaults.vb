' Stores and edits rows of [dbo].[LabelPrinterDefaults], each linking an app user, a label type
' and a printing station to a printer, as a business object built on BaseBusinessClass. Every
' field lives in the inherited mDataRow, whose columns mDataTableInit defines and whose names
' FieldNames holds. The nested FilterArguments carries the conditions used by the open, exists,
' list, count and delete methods. For the two client types tested in each Select Case, saving,
' deleting, listing and generic operations are handed to mSysArgs.DalvaVanProvider. For all other
' client types the class builds its own SQL, validates before saving and compares ConcurTimeStamp
' so that concurrent edits are detected.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

''' <summary>
''' Instances stand for one record at a time. The list loaders create one new object per row, and
''' the lazy related-object properties each keep their own business object bound to the same sysArgs
''' and transaction.
''' </summary>
<DataContract>
Public Class LabelPrinterDefaults
  Inherits BaseBusinessClass

  ''' <summary>
  ''' AppUserId is both the display member and the find member, so generic lists show and search the
  ''' numeric user id. GetPropertysFieldName also matches this constant against property names.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME = "AppUserId"
  ''' <summary>
  ''' NewCommon copies this text into ClassNameAsWords, so it appears in messages built from
  ''' ClassNameAsWords, such as the warning DeleteRecord returns for a zero key.
  ''' </summary>
  Public Const ClassNameToText = "Label Printer Defaults"
  ''' <summary>
  ''' Bracketed, schema-qualified name returned by TableName and used as the table key in every
  ''' FilterArguments property, so filter parameters always belong to this table.
  ''' </summary>
  Public Const TABLE_NAME = "[dbo].[LabelPrinterDefaults]"

#Region "Class Variables"

  ''' <summary>
  ''' These four fields cache related objects. Each is created on first access of the matching
  ''' property and reopened whenever its stored id no longer matches the id column in mDataRow.
  ''' </summary>
  Private _appUser As AppUser
  Private _printer As Printer
  Private _labelType As LabelType
  Private _printingStation As PrintingStation
  ''' <summary>
  ''' Read once per instance in NewCommon from the application registry. When False, AddNew sets
  ''' LabelTypeId to -1; when True, ValidateRecord adds an extra check that LabelTypeId is above
  ''' zero.
  ''' </summary>
  Private _selectPrinterByLabelType As Boolean
  ''' <summary>
  ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp field when IsTimeStampCurrent
  ''' reports a stale row version.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region ' Class Variables

#Region "Class Methods"

  ''' <summary>
  ''' Lets base-class code get a filter of this class's own type, which already holds the default
  ''' DeletedDate condition that the FilterArguments constructor adds.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

#End Region 'Class Methods

#Region "Properties"
#Region "Shared Properties"
  ' PropertyNameBy(Field) Used to Translate Field Names Into Property names
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    ' Turns a property used in a filter expression into its column name by matching the member's
    ' name. For example, a member named PrinterId yields "PrinterId". Members not listed, such as
    ' the object properties AppUser or Printer, throw NotSupportedException instead of returning a
    ' guessed column.
    Select Case m.Name
      Case "ID" : Return FieldNames.LabelPrinterDefaultsId
      ' DISPLAY_FIELDNAME equals "AppUserId", so this arm is the one that matches the AppUserId
      ' property.
      Case DISPLAY_FIELDNAME : Return FieldNames.AppUserId
      Case "PrinterId" : Return FieldNames.PrinterId
      Case "DeletedDate" : Return FieldNames.DeletedDate
      Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
      Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
      Case "LabelTypeId" : Return FieldNames.LabelTypeId
      Case "PrintingStationId" : Return FieldNames.PrintingStationId
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

#End Region

#Region "Properties Not Retrieved By The SELECT Statement"
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property
  ''' <summary>
  ''' Delegates to UniqueDescription, so ToString reads the AppUser and LabelType properties, which
  ''' can query the database and throw ApplicationException if either related record fails to open.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim str As New System.Text.StringBuilder
      ' The builder is still empty at this first check, so no separator is added before the first
      ' part. The result is the app user's description, a comma and a space, then the label type's
      ' description.
      If str.Length > 0 Then str.Append(", ")
      str.Append(AppUser.UniqueDescription)
      If str.Length > 0 Then str.Append(", ")
      str.Append(LabelType.UniqueDescription)
      Return str.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return FieldNames.LabelPrinterDefaultsId
    End Get
  End Property

  ''' <summary>
  ''' The key column is both the primary key and the value member, matching the
  ''' LabelPrinterDefaultsId or [ID] column that the list queries return.
  ''' </summary>
  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return FieldNames.LabelPrinterDefaultsId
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

#End Region

#Region "Get/Set Properties"
  ''' <summary>
  ''' A DBNull key reads as 0, the value OpenRecord treats as "not specified" and RecordData treats
  ''' as a new record. The setter turns Nothing or DBNull into DBNull.Value, so the column never
  ''' holds a .NET null.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow(FieldNames.LabelPrinterDefaultsId)) Then
        Return 0
      Else
        Return mDataRow(FieldNames.LabelPrinterDefaultsId)
      End If
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow(FieldNames.LabelPrinterDefaultsId) = DBNull.Value
      Else
        mDataRow(FieldNames.LabelPrinterDefaultsId) = Value
      End If
    End Set
  End Property

  <DisplayName("App User"), RadPropertyKey("[dbo].[LabelPrinterDefaults]", FieldNames.AppUserId), Required(ErrorMessage:="App User is required"), UIHint("DDLAppUsers"), RadListFilter(True, 0)>
  Public Property AppUserId() As Integer
    Get
      ' Returns the raw row value, converted to Integer. The column default is -1, and the AppUser
      ' property treats -1 as "no user" and loads a blank record for it. ValidateRecord, by
      ' contrast, rejects only 0.
      Return mDataRow(FieldNames.AppUserId)
    End Get
    Set(value As Integer)
      mDataRow(FieldNames.AppUserId) = value
    End Set
  End Property

  Public ReadOnly Property AppUser() As AppUser
    Get
      ' On first access, builds an AppUser sharing this object's sysArgs and transaction and puts
      ' it into new-record state, so the id comparison below always has an object to test.
      If _appUser Is Nothing Then
        _appUser = New AppUser(mSysArgs, mDbTransaction)
        _appUser.AddNew()
      End If
      With _appUser
        ' Reloads only when the cached object's ID differs from AppUserId. An id of -1 resets the
        ' cache to a blank new record; any other id opens that record. For example, AppUserId 7
        ' with a cached record 3 opens record 7, and a second read while both are 7 runs no query.
        If CInt(.ID) <> AppUserId Then
          If AppUserId = -1 Then
            .AddNew()
          Else
            Dim mResult As IMethodResult = .OpenRecord(AppUserId)
            If mResult.Result <> MethodResultStatus.Success Then
              ' The cache is cleared before throwing, so the next read starts with a new object
              ' instead of reusing the one whose open failed. The error text comes from the
              ' related class's own ClassNameAsWords.
              _appUser = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _appUser
    End Get
  End Property

  <DisplayName("Printer"), RadPropertyKey("[dbo].[LabelPrinterDefaults]", FieldNames.PrinterId), Required(ErrorMessage:="Printer is required"), UIHint("DDLPrinters"), RadListFilter(True, 0)>
  Public Property PrinterId() As Integer
    Get
      ' Reads the column by the literal "PrinterId", the same text as FieldNames.PrinterId.
      ' Renaming the column therefore means changing both. LabelTypeId and PrintingStationId
      ' follow the same pattern.
      Return mDataRow("PrinterId")
    End Get
    Set(value As Integer)
      mDataRow("PrinterId") = value
    End Set
  End Property

  ''' <summary>
  ''' Uses the same lazy, id-compared loading as AppUser, keyed on PrinterId. An id of -1 gives a
  ''' blank printer, and a failed open clears _printer and throws ApplicationException.
  ''' </summary>
  Public ReadOnly Property Printer() As Printer
    Get
      If _printer Is Nothing Then
        _printer = New Printer(mSysArgs, mDbTransaction)
        _printer.AddNew()
      End If
      With _printer
        If CInt(.ID) <> PrinterId Then
          If PrinterId = -1 Then
            .AddNew()
          Else
            Dim mResult As IMethodResult = .OpenRecord(PrinterId)
            If mResult.Result <> MethodResultStatus.Success Then
              _printer = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _printer
    End Get
  End Property

  <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[LabelPrinterDefaults]", FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(value As Date)
      ' A default Date (Nothing) is normalised to EmptyDateValue, the not-deleted marker.
      ' RecordIsDeleted is then derived from the stored value, so any other date flags the record
      ' deleted, and Nothing or EmptyDateValue clears the flag, as ReActivateRecord relies on.
      If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
      Me.RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
      mDataRow("DeletedDate") = value
    End Set
  End Property

  ''' <summary>
  ''' Read-only here. AddNew stamps the local clock into the row, but the INSERT and UPDATE
  ''' statements omit this column, so the saved value is whatever the table supplies. DBNull reads
  ''' as Nothing.
  ''' </summary>
  <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[LabelPrinterDefaults]", FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
      Return mDataRow(FieldNames.CreatedDateTime)
    End Get
  End Property

  ''' <summary>
  ''' Row version that SaveRecord reads back after each SQL-path save and that the UPDATE compares
  ''' in its WHERE clause. The HiddenInput hint keeps it with the record across edit pages. A record
  ''' not yet inserted reads as Nothing.
  ''' </summary>
  <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[LabelPrinterDefaults]", FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
      Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
    End Get
    Set(value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

  <DisplayName("Label Type"), RadPropertyKey("[dbo].[LabelPrinterDefaults]", FieldNames.LabelTypeId), Required(ErrorMessage:="Label Type is required"), UIHint("DDLLabelTypes")>
  Public Property LabelTypeId() As Integer
    Get
      ' -1 means no label type has been chosen; AddNew sets it when printers are not selected by
      ' label type. This property has no RadListFilter attribute, unlike the other three id
      ' properties.
      Return mDataRow("LabelTypeId")
    End Get
    Set(value As Integer)
      mDataRow("LabelTypeId") = value
    End Set
  End Property

  ''' <summary>
  ''' Uses the same lazy, id-compared loading as AppUser, keyed on LabelTypeId. Because
  ''' UniqueDescription reads this property, a failed label-type open also makes ToString throw.
  ''' </summary>
  Public ReadOnly Property LabelType() As LabelType
    Get
      If _labelType Is Nothing Then
        _labelType = New LabelType(mSysArgs, mDbTransaction)
        _labelType.AddNew()
      End If
      With _labelType
        If CInt(.ID) <> LabelTypeId Then
          If LabelTypeId = -1 Then
            .AddNew()
          Else
            Dim mResult As IMethodResult = .OpenRecord(LabelTypeId)
            If mResult.Result <> MethodResultStatus.Success Then
              _labelType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _labelType
    End Get
  End Property

  <DisplayName("Printing Station"), RadPropertyKey("[dbo].[LabelPrinterDefaults]", FieldNames.PrintingStationId), Required(ErrorMessage:="Printing Station is required"), UIHint("DDLPrintingStations"), RadListFilter(True, 0)>
  Public Property PrintingStationId() As Integer
    Get
      Return mDataRow("PrintingStationId")
    End Get
    Set(value As Integer)
      mDataRow("PrintingStationId") = value
    End Set
  End Property

  ''' <summary>
  ''' Uses the same lazy, id-compared loading as AppUser, keyed on PrintingStationId. The cache is
  ''' cleared on a failed open before ApplicationException is thrown.
  ''' </summary>
  Public ReadOnly Property PrintingStation() As PrintingStation
    Get
      If _printingStation Is Nothing Then
        _printingStation = New PrintingStation(mSysArgs, mDbTransaction)
        _printingStation.AddNew()
      End If
      With _printingStation
        If CInt(.ID) <> PrintingStationId Then
          If PrintingStationId = -1 Then
            .AddNew()
          Else
            Dim mResult As IMethodResult = .OpenRecord(PrintingStationId)
            If mResult.Result <> MethodResultStatus.Success Then
              _printingStation = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _printingStation
    End Get
  End Property

  ''' <summary>
  ''' When True and the record is new, ValidateRecordUsingDatabase skips the duplicate-row query.
  ''' Existing records are still checked, and the timestamp check runs in either case.
  ''' </summary>
  Public SkipDbUniquesness As Boolean

#End Region
#End Region ' Properties

#Region "CRUD: Create, Read, Update, Delete and List"

  ''' <summary>
  ''' Resets this object to an unsaved record on a fresh row from CreateDataRow, with OldId 0 and
  ''' the deleted flag off. DeletedDate is set to the not-deleted marker explicitly, and
  ''' CreatedDateTime is stamped from the local clock even though the INSERT does not send it.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = Me.CreateDataRow()
    '***** Set Default Values *****
    mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
    mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    ' With printer selection by label type switched off, LabelTypeId is forced to -1. The extra
    ' positive-value check in ValidateRecord runs only when the setting is on.
    If _selectPrinterByLabelType = False Then
      LabelTypeId = -1
    End If
  End Sub

  ''' <summary>
  ''' Turns the loaded record into an unsaved copy. Field values stay, but the key becomes 0, and
  ''' mbIsNew makes the next save run INSERT. The old ConcurTimeStamp stays in the row, but on
  ''' insert its parameter is output-only, so that value is not sent.
  ''' </summary>
  Public Overrides Sub Clone()
    ' Set Internal Members To Clone State
    mbIsNew = True
    OldId = 0
    ' ***** Set Initial Value(s) *****
    mDataRow(FieldNames.LabelPrinterDefaultsId) = 0
  End Sub

  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull counts as not existing. Any other value goes through CInt, so a non-numeric value
  ''' throws, and the key test is combined with whatever else the FilterArguments holds after
  ''' ClearFilterParameters.
  ''' </summary>
  Public Overrides Function RecordExists(value As Object) As Boolean
    If IsDBNull(value) Then Return False
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return RecordExists(filterArgs)
  End Function

  ' Ensure The DataRow Has A Value For [Id]
  '****code to initialize prmiary key id "LabelPrinterDefaultsId" goes here
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    ' A throwaway LabelPrinterDefaults supplies an empty row shaped by mDataTableInit, which goes
    ' with the FieldNames list to the base overload. Building that instance also runs NewCommon,
    ' including its registry read.
    Dim newRow As System.Data.DataRow = New LabelPrinterDefaults(mSysArgs, mDbTransaction).mDataTable.NewRow
    InitDataRow(dataRow, newRow, FieldNames.ToArray)
  End Sub

  ' Retrieve Rec Using Code Value
  Public Function GetIdByCode(value As String) As Integer
    ' Delegates to the generic base lookup with Integer as the id type; which column counts as the
    ' code is decided there.
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  ''' <summary>
  ''' The same eight names that mDataTableInit creates. InitDataRow also uses this list, so a new
  ''' column has to appear here to be initialised.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

  ' Retrieve Rec By LabelPrinterDefaultsId
  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    ' A zero key returns a Warning result without any query. CInt(Nothing) is also 0 and gets the
    ' same warning, while DBNull or non-numeric values throw InvalidCastException.
    If CInt(value) = 0 Then Return New MethodResult(MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
    Dim filterArgs As New LabelPrinterDefaults.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function
  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Looks up by user and label type only. PrintingStationId is not in the filter, so several rows
  ''' can match when one user has defaults at more than one station.
  ''' </summary>
  Public Function OpenRecordByAppUserIdLabelTypeId(appUserId As Integer, labelTypeId As Integer) As IMethodResult
    Dim filterArgs As New LabelPrinterDefaults.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .AppUserId("=") = appUserId
      .LabelTypeId("=") = labelTypeId
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Uses the same user and label-type filter as OpenRecordByAppUserIdLabelTypeId but only reports
  ''' whether a match exists, leaving the loaded row unchanged.
  ''' </summary>
  Public Function RecordExistsForAppUserIdLabelTypeId(appUserId As Integer, labelTypeId As Integer) As Boolean
    Dim filterArgs As New LabelPrinterDefaults.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .AppUserId("=") = appUserId
      .LabelTypeId("=") = labelTypeId
    End With
    Return RecordExists(filterArgs)
  End Function

#Region "INSERT / UPDATE"
  ' ***** All relative checked/validated permits the edit here *****
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Chooses a path by client type. On the provider path the provider saves the whole object and
  ''' only success or failure comes back; there is no local validation, timestamp refresh or mbIsNew
  ''' change. On the SQL path the record is validated, skipped when unchanged, written by INSERT or
  ''' UPDATE, and a zero row count is treated as a concurrency conflict.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim mResult As IMethodResult = New MethodResult
    ' The broadcast action is fixed before saving, because mbIsNew is cleared after a successful
    ' insert and would otherwise report the insert as an update.
    Dim saveType As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.ObjectAddNew, IObjectEvents.zalbeRexAction.ObjectSaveRecord)

    ' ***** Here the Row has been created from the screen *****
    Select Case MyBase.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.FreshPlatform, ISystemArguments.ClientTypeIndex.IFCO
        Dim loResult As New MethodResult
        ' loResult.ErrorMessage is passed so the provider can write the failure text into it. A
        ' broadcast happens only on success, and only when broadCastEvents is set.
        If MyBase.mSysArgs.DalvaVanProvider.SaveRecordData(Me, loResult.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(saveType, ID)
          loResult.Result = MethodResultStatus.Success
        Else
          loResult.Result = MethodResultStatus.Failed
        End If
        Return loResult
      Case Else
        ' Cleared first, so only a zero-row result from this call leaves ReOpenRequired True for
        ' the caller to reload.
        ReOpenRequired = False
        ' Field checks run first, then the database checks add duplicate and timestamp errors to
        ' the same list, so the caller gets every problem in one MethodResult. Both run outside
        ' the Try, so an exception thrown while validating reaches the caller directly.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        Else
          ' Returning early when nothing changed also skips the audit, AcceptChanges and the
          ' broadcast.
          If Not HasChanges Then
            Return New MethodResult(MethodResultStatus.Success)
          End If
          Try ' Try 1
            ' Get The UpdateCommand Or Add Command As Appropriate
            Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Open Record And Concurrency Check Failed If RowsAffected = 0
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
              ' The in-memory row keeps the user's edits, and the caller decides whether to reload
              ' before retrying.
              ReOpenRequired = True
              Return New MethodResult(MethodResultStatus.ConcurrencyError)
            Else
              ' For an insert, the key comes from the ReturnId output that the batch sets from
              ' SCOPE_IDENTITY(). For an update, ReturnId just echoes @WhereId, so the row is not
              ' touched.
              If mbIsNew Then mDataRow(FieldNames.LabelPrinterDefaultsId) = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))

              ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new row version is
              ' always copied back, and the next UPDATE and IsTimeStampCurrent compare against it.
              If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")

              ' The audit runs before AcceptChanges. After AcceptChanges the row's current values
              ' become its original values and it no longer reports changes.
              SaveRecordAudit(saveType)

              ' Save Original Record For See The Difference Report
              mDataRow.AcceptChanges()

              ' Send Message To The Various Application Objects
              If broadCastEvents Then Me.Broadcast(saveType, ID)

              ' OldId now holds the saved key. The next UPDATE uses it as @WhereId, and
              ' IsTimeStampCurrent uses it as its key filter.
              OldId = ID
              ' Object Record Has Been Saved....
              mbIsNew = False
              mResult.Result = MethodResultStatus.Success
            End If
          Catch ex As Exception
            ' Exceptions from the command, key read-back, audit or broadcast become a failed
            ' result wrapping the exception. Steps already done before the throw, such as writing
            ' the new key into the row, are not undone.
            mResult = New MethodResult("Error Saving Label Printer Defaults", ex)
          End Try ' Try 1
        End If
    End Select
    Return mResult
  End Function

  ''' <summary>
  ''' Keeps link rows between one parent and a list of ids on the other side, as set by a checked
  ''' list. parentObjectTypeName says whether parentId is an AppUser or a LabelType. Each checked id
  ''' gets a row if none exists, and each unchecked id has its matching rows deleted.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                                                checkedValues As Object(), unCheckedValues As Object(),
                                                optionalArgument As Object) As IMethodResult
    ' ***** Here the Row has been created from the screen *****
    Select Case MyBase.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.FreshPlatform, ISystemArguments.ClientTypeIndex.IFCO
        Dim loResult As New MethodResult
        If MyBase.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues,
                                                               unCheckedValues, optionalArgument, loResult.ErrorMessage) Then
          loResult.Result = MethodResultStatus.Success
        Else
          loResult.Result = MethodResultStatus.Failed
        End If
        Return loResult
      Case Else
        ' CInt on parentId and on each list entry throws for non-numeric input, before any row for
        ' that entry is touched.
        Dim parentKey As Integer = CInt(parentId)
        Dim linkKey As Integer
        Dim filterArgs As New LabelPrinterDefaults.FilterArguments
        With filterArgs
          For Each linkId In checkedValues
            linkKey = CInt(linkId)
            .ClearFilterParameters()
            ' Each pass rebuilds the filter from scratch. Parent names other than "AppUser" and
            ' "LabelType" set neither condition, so the existence test and delete then run without
            ' a user or label-type restriction.
            Select Case parentObjectTypeName
              Case "AppUser"
                .AppUserId("=") = parentKey
                .LabelTypeId("=") = linkKey
              Case "LabelType"
                .LabelTypeId("=") = parentKey
                .AppUserId("=") = linkKey
            End Select
            ' A row is inserted only when none matches. AddNew resets this same object, so one
            ' instance is reused for every link, and the two ids are read back from the filter's
            ' stored values. For example, parent AppUser 5 with checked ids 2 and 9 inserts (5,2)
            ' and (5,9) if they are missing.
            If RecordExists(filterArgs) = False Then
              Me.AddNew()
              AppUserId = .AppUserId("=") ' LinkA
              LabelTypeId = .LabelTypeId("=") ' LinkB
              ' Broadcasting is off for each link. The first failed save ends the loop and returns
              ' that result, and links saved before it stay saved.
              Dim iResult As IMethodResult = Me.SaveRecord(False)
              If iResult.Result <> MethodResultStatus.Success Then Return iResult
            End If
          Next
          For Each linkId In unCheckedValues
            linkKey = CInt(linkId)
            .ClearFilterParameters()
            Select Case parentObjectTypeName
              Case "AppUser"
                .AppUserId("=") = parentKey
                .LabelTypeId("=") = linkKey
              Case "LabelType"
                .LabelTypeId("=") = parentKey
                .AppUserId("=") = linkKey
            End Select
            ' EnforceDelete is set on this object and not reset afterwards, so it stays True for
            ' later calls that read it, such as DeleteRecord and GetDeleteFilterArguments.
            If RecordExists(filterArgs) Then
              EnforceDelete = True
              ' Bulk delete with broadcasting off and warnings ignored. As with inserts, the first
              ' failure is returned and earlier deletions remain.
              Dim iResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If iResult.Result <> MethodResultStatus.Success Then Return iResult
            End If
          Next
        End With
        Return New MethodResult(MethodResultStatus.Success)
    End Select
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' INSERT or UPDATE is chosen from mbIsNew, while bIsInsert only sets the timestamp parameter's
  ''' direction. SaveRecord passes mbIsNew for both, so the two agree there.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
    Dim myDbCommand As DbCommand
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
    Dim sql As New System.Text.StringBuilder
    ' ***** Insert any required default values in the screen *****
    sql.Append("INSERT INTO [dbo].[LabelPrinterDefaults](")
    sql.Append(FieldNames.AppUserId)
    sql.Append(", " & FieldNames.PrinterId)
    sql.Append(", " & FieldNames.DeletedDate)
    sql.Append(", " & FieldNames.LabelTypeId)
    sql.Append(", " & FieldNames.PrintingStationId)
    sql.Append(") VALUES(")
    sql.Append(" @AppUserId")
    sql.Append(", @PrinterId")
    sql.Append(", @DeletedDate")
    sql.Append(", @LabelTypeId")
    sql.Append(", @PrintingStationId")
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabelPrinterDefaults] WHERE LabelPrinterDefaultsId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sql.ToString)
  End Function

  ''' <summary>
  ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE requires both the old key and the
  ''' version last read, so a row changed elsewhere is not updated, and SaveRecord reports
  ''' ConcurrencyError when no rows are affected. The trailing SELECT then reads the current version
  ''' back.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
    Dim sql As New System.Text.StringBuilder
    sql.Append("UPDATE [dbo].[LabelPrinterDefaults] SET ")
    sql.Append(SaveRecordUpdateSQLGet())
    sql.Append(" WHERE LabelPrinterDefaultsId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabelPrinterDefaults] WHERE LabelPrinterDefaultsId=@WhereId")
    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
    ' WhereId comes from OldId, not ID, so the row to update is the one last opened or saved, even
    ' if the key in the row has been edited.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

    myDb.AddInParameter(myDbCommand, FieldNames.AppUserId, DbType.Int32, AppUserId)
    myDb.AddInParameter(myDbCommand, FieldNames.PrinterId, DbType.Int32, PrinterId)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, FieldNames.LabelTypeId, DbType.Int32, LabelTypeId)
    myDb.AddInParameter(myDbCommand, FieldNames.PrintingStationId, DbType.Int32, PrintingStationId)
    ' Added directly to the SqlCommand, so this path needs the SQL Server client; the DirectCast
    ' throws for any other DbCommand. One @ConcurTimeStamp parameter serves both the UPDATE's
    ' WHERE comparison and the SELECT that overwrites it.
    Dim param As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

    ' An insert has no prior version, so the parameter is output only. An update sends the current
    ' value in and receives the refreshed one back.
    If bIsInsert = True Then
      param.Direction = ParameterDirection.Output
    Else
      param.Direction = ParameterDirection.InputOutput
      param.Value = ConcurTimeStamp
    End If

    ' ReturnId receives SCOPE_IDENTITY() after an insert and @WhereId after an update. SaveRecord
    ' reads it only for inserts.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub
#End Region

#Region "Validation"

  ' Use this function to apply the rules which control the validation of individual properties
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    ' Each id treats 0 as "not specified". The column default of -1 is not caught by these four
    ' checks.
    Dim errors As New List(Of IValidateRecordResult)
    With errors
      If AppUserId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.AppUserId, "App User must be specified."))
      If PrinterId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PrinterId, "Printer must be specified."))
      If LabelTypeId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.LabelTypeId, "Label Type must be specified."))
      If PrintingStationId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PrintingStationId, "Printing Station must be specified."))
      ' Applies only when printers are selected by label type, and it catches -1 as well. With the
      ' setting on, LabelTypeId 0 adds the label-type error twice and -1 adds it once.
      If _selectPrinterByLabelType AndAlso LabelTypeId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.LabelTypeId, "Label Type must be specified."))
    End With
    Return errors
  End Function


  ''' <summary>
  ''' Counts other rows with the same user, label type and printing station, excluding this record's
  ''' own key. For example, editing record 12 with user 3, type 4 and station 1 counts rows with
  ''' those values and a key other than 12. The filter is not cleared first, so it also carries the
  ''' default DeletedDate condition from the FilterArguments constructor.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    If SkipDbUniquesness And IsNew Then
      ' Page lets user know that record already exits
    Else
      ' Check if record already exists
      Dim filterArgs As New LabelPrinterDefaults.FilterArguments
      With filterArgs
        .AppUserId("=") = AppUserId
        .LabelTypeId("=") = LabelTypeId
        .PrintingStationId("=") = PrintingStationId
        ' Do not check its self or deleted records
        .Id("<>") = CInt(ID)
      End With
      Dim fc As Integer
      ' CreateCommand adds the WHERE built from filterArgs to this COUNT query, and the final
      ' argument to ExecuteScalar is its fallback value of 0.
      Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(LabelPrinterDefaultsId) AS Tally FROM [dbo].[LabelPrinterDefaults] ")
        fc = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myCommand, 0)
      End Using
      ' Any count above zero adds one error under the key field rather than under a particular id
      ' field.
      If fc > 0 Then errors.Add(New ValidateRecordResult(FieldNames.LabelPrinterDefaultsId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    ' Check Time Stamp Current (In case more than 1 user can modify object)
    If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

  End Sub

#End Region ' Validation

#Region "Time Stamp Functions"

  ''' <summary>
  ''' Checks that the row with key OldId still has the in-memory ConcurTimeStamp, using the base
  ''' overload. Because the column name is a non-empty constant, the early return never fires here.
  ''' For a new record, OldId is 0 and the version is Nothing, and the base overload alone decides
  ''' the outcome.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
    ' HINT: Make sure that you have a filterargs value identifying the where id
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(OldId)
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
  End Function

#End Region ' Time Stamp Functions

#Region "DELETE"

  ''' <summary>
  ''' value.Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" goes on to
  ''' OpenRecord, where CInt turns it into 0 and the open returns its own warning.
  ''' </summary>
  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    '***** Delete Children *****
    If value.Equals(0) Then
      Return New MethodResult(MethodResultStatus.Warning, "Unable to delete " & Me.ClassNameAsWords & " & record where LabelPrinterDefaultsId has not been specified.")
    End If
    ' ***** Set Any Params For Delete Action In System Data Provider *****
    Select Case MyBase.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.FreshPlatform, ISystemArguments.ClientTypeIndex.IFCO
        Dim loResult As IMethodResult = New MethodResult
        ' EnforceDelete and ignoreWarnings are passed to the provider. On success the delete is
        ' broadcast with the raw value given by the caller.
        If MyBase.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, loResult.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleteRecord, value)
          loResult.Result = MethodResultStatus.Success
        Else
          loResult.Result = MethodResultStatus.Failed
        End If
        Return loResult
      Case Else
        Try
          '***** Next open rec *****
          Dim mResult As IMethodResult = OpenRecord(value)
          ' ***** Check record has already been marked as deleted *****
          If mResult.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(MethodResultStatus.Success)
          ' Returns an open failure unchanged. The line above has already returned Success without
          ' deleting when the open succeeded, DeletedDate is earlier than the server date and
          ' EnforceDelete is False.
          If mResult.Result <> MethodResultStatus.Success Then Return mResult
          '***** Check for relation entries *****
          mResult = DeleteRecordOK(value, True)
          ' DeleteRecordOK is called with ignoreWarnings True rather than the caller's value, and
          ' any result other than Success stops the delete before children or the main row are
          ' touched.
          If mResult.Result <> MethodResultStatus.Success Then Return mResult
          ' Delete Any Child Records
          mResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If mResult.Result <> MethodResultStatus.Success Then
            Return mResult
          Else
            ' Get The Command
            Dim filterArgs As New LabelPrinterDefaults.FilterArguments
            With filterArgs
              .ClearFilterParameters()
              .Id("=") = CInt(value)
              ' The affected-row count is not checked, so the code goes on to set the deleted
              ' flag, write the audit and broadcast whatever the command changed.
              Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
              End Using
            End With
            ' Flag Record As Deleted
            Me.RecordIsDeleted = True

            ' Record Audit
            Me.DeleteRecordAudit()

            ' Send Message To The Various Application Objects
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleteRecord, value)
            ' If We Get Here, Everything Has Been Deleted And Is OK
            Return New MethodResult(MethodResultStatus.Success)
          End If
        Catch ex As Exception
          ' Every exception from the open, checks, command, audit or broadcast ends here. Only a
          ' SqlException has a Number to test, so all other exceptions get the generic message.
          Dim SqlEx As SqlClient.SqlException = TryCast(ex, SqlClient.SqlException)
          ' SqlExceptions with this Number are reported with the foreign-key constraint
          ' message. Every other exception gets the generic delete message.
          If SqlEx IsNot Nothing AndAlso SqlEx.Number = 547 Then
            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If
          Return New MethodResult("Error Deleting 'Label Printer Defaults' Record: " & ex.Message, ex)
        End Try
    End Select
  End Function

  ''' <summary>
  ''' Starts from a Warning result. For provider client types, the provider fills in the error and
  ''' warning text and the result becomes Success or Warning. On the SQL path no relation query
  ''' runs: the branches look only at the new result's messages and ignoreWarnings, and any path
  ''' that does not return early ends with Success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim result As MethodResult = New MethodResult(MethodResultStatus.Warning)
    Dim mbOK As Boolean
    ' ***** Check LinkA relation. If Non Zero = False ie. rec may have related child entries *****
    Select Case MyBase.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.FreshPlatform, ISystemArguments.ClientTypeIndex.IFCO
        mbOK = MyBase.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)
        If mbOK Then
          result.Result = MethodResultStatus.Success
        Else
          result.Result = MethodResultStatus.Warning
        End If
        Return result
      Case Else
        Dim isDescription As String = Me.ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
          ' Error Message Already Assigned
          Return result
        ElseIf ignoreWarnings Then
          ' Delete Without Prompting
          Return New MethodResult(MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
          ' Prompt User Whether Or Not To Delete
          Return result
        End If
    End Select
    result.Result = MethodResultStatus.Success
    Return result
  End Function

  ''' <summary>
  ''' Passes the base bulk delete a new LabelPrinterDefaults built with this object's sysArgs only,
  ''' without mDbTransaction.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New LabelPrinterDefaults(MyBase.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' The new filter holds only the default DeletedDate condition from its constructor, so "all"
  ''' means every row that condition admits. Broadcasting and ignoring warnings are both off.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' This table has no child tables to delete, so the method returns Success without doing any
  ''' work.
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Label Printer Defaults", ex)
    End Try
  End Function

  ''' <summary>
  ''' Used by the DeleteRecordsBy methods below. When EnforceDelete is True, the new filter's
  ''' parameters are cleared before the caller adds its key condition; otherwise the filter keeps
  ''' what its constructor set.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If EnforceDelete = True Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

  ''' <summary>
  ''' Each DeleteRecordsBy method adds one equality condition to the filter from
  ''' GetDeleteFilterArguments and hands it to the base bulk delete. For example,
  ''' DeleteRecordsByPrinterId(4, ...) targets rows with PrinterId 4.
  ''' </summary>
  Public Function DeleteRecordsByAppUserId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.AppUserId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByPrinterId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PrinterId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByLabelTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.LabelTypeId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByPrintingStationId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PrintingStationId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' Works on a separate instance, so this object's loaded row is not touched. A failed open or
  ''' save throws ApplicationException with the result's message. The save goes through SaveRecord,
  ''' so validation such as the duplicate check can stop the reactivation.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)
    ' ***** Only reactivate code when table has a "deleteddate" field.
    If FieldNames.DeletedDate.Length = 0 Then Exit Sub
    ' ***** Next open rec *****
    Dim c As New LabelPrinterDefaults(mSysArgs, mDbTransaction)
    Dim mResult As IMethodResult = c.OpenRecord(value)
    If mResult.Result <> MethodResultStatus.Success Then Throw New ApplicationException(mResult.ErrorMessage)
    ' The cut-off passed for child records is one minute before the stored deletion stamp. It is
    ' read before the DeletedDate is cleared.
    Dim originalDeletedDate As Date = c.DeletedDate.AddMinutes(-1)
    c.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    mResult = c.SaveRecord
    If mResult.Result <> MethodResultStatus.Success Then Throw New ApplicationException(mResult.ErrorMessage)
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  ''' <summary>
  ''' Nothing is reactivated here. ReActivateRecord still calls this after a successful save, with
  ''' the one-minute-earlier cut-off.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
  End Sub

#End Region ' DELETE

#Region "LIST"
  ' ***** Return List As DataTable or List on Object *****

#Region "Specified Filter List"
  ''' <summary>
  ''' Unfiltered overload; the new FilterArguments still applies its default DeletedDate condition.
  ''' </summary>
  Public Function LabelPrinterDefaultss() As IQueryable(Of LabelPrinterDefaults)
    Return LabelPrinterDefaultss(New FilterArguments)
  End Function

  ''' <summary>
  ''' Runs OpenRecordSelect with the filter's WHERE, then fills one new object per row through
  ''' OpenRecordByDataRow, each bound to the same sysArgs and transaction. The list is copied to an
  ''' array and wrapped with AsQueryable, so any later LINQ query runs in memory rather than in SQL.
  ''' </summary>
  Private Function LabelPrinterDefaultss(filterArgs As IFilterArguments) As IQueryable(Of LabelPrinterDefaults)
    Dim datObjects As New List(Of LabelPrinterDefaults)
    Const mSelect As String = FieldNames.OpenRecordSelect
    Dim datTable As DataTable
    Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mSelect, String.Empty)
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using
    Dim datObject As LabelPrinterDefaults
    For Each row As DataRow In datTable.Rows
      datObject = New LabelPrinterDefaults(mSysArgs, mDbTransaction)
      datObject.OpenRecordByDataRow(row)
      datObjects.Add(datObject)
    Next
    Return datObjects.ToArray().AsQueryable
  End Function
#End Region ' Specified Filter List
#Region "Generic List Functions"

#Region "List Record Select Columns"
  ''' <summary>
  ''' Returns only the key and AppUserId (labelled [App User]), ordered by the numeric user id.
  ''' FetchListForComboControl joins AppUser to show names instead.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT LabelPrinterDefaultsId, AppUserId As [App User] FROM [dbo].[LabelPrinterDefaults]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppUserId"
#End Region ' List Sql Record Select Columns

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Provider client types skip the SQL entirely. Otherwise only an empty OptionalStringArgument is
  ''' accepted, and any other value throws SystemException before a command is built.
  ''' </summary>
  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Dim mSelect As String
    Dim mOrderBy As String
    Dim mGroupBy As String
    Select Case MyBase.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.FreshPlatform, ISystemArguments.ClientTypeIndex.IFCO
        Return MyBase.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Select Case filterArgs.OptionalStringArgument
          Case ""
            mSelect = LIST_SQL
            mOrderBy = LIST_SQL_ORDER_BY
            mGroupBy = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' CreateWhereFromArrayList turns the filter's conditions into the WHERE text, which goes
        ' with the filter itself to CreateCommand.
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mSelect, whereSql, mOrderBy, mGroupBy)
          Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
    End Select
  End Function

  ' Overide For Specific Jobs Like Combos, Listboxs. Code From DBWizard Template.
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' This method has no provider branch. The LEFT OUTER JOIN keeps rows whose user is missing from
  ''' AppUser, with a null [App User], and the results are sorted by user name. Only an empty
  ''' OptionalStringArgument is accepted.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim mSelect As String
    Dim mOrderBy As String
    Dim mGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        mGroupBy = "" : mOrderBy = ""
        mSelect = "SELECT  [dbo].[LabelPrinterDefaults].LabelPrinterDefaultsId As [ID], [Core].[AppUser].AppUserName AS [App User]" &
                  " FROM [dbo].[LabelPrinterDefaults] " &
                  " LEFT OUTER JOIN [Core].[AppUser] ON [dbo].[LabelPrinterDefaults].AppUserId = [Core].[AppUser].AppUserId"
        mOrderBy = " ORDER BY Core.AppUser.AppUserName ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, mSelect, whereSql, mOrderBy, mGroupBy)
  End Function

  ''' <summary>
  ''' Judges uniqueness within an already fetched table on AppUserId and LabelTypeId only, while
  ''' ValidateRecordUsingDatabase also includes PrintingStationId. GetMappedFieldNames maps the
  ''' names before the comparison.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
    Dim mFieldNames() As String = {FieldNames.AppUserId, FieldNames.LabelTypeId}
    mFieldNames = GetMappedFieldNames(mFieldNames)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mFieldNames)
  End Function

  Public Overloads Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Return FetchList(filterArgs, String.Empty)
  End Function

  ''' <summary>
  ''' A null filter is replaced by a new one carrying the default DeletedDate condition. The INNER
  ''' JOINs to all four related tables leave out any row whose user, printer, label type or station
  ''' has no match. The caller's orderBySql is passed along with an empty built-in ORDER BY.
  ''' </summary>
  Public Overloads Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim mSelect As String
    Dim mOrderBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        mSelect = "SELECT [dbo].[LabelPrinterDefaults].LabelPrinterDefaultsId AS [ID], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], [dbo].[Printer].PrinterId, [dbo].[Printer].PrinterDescription AS [Printer], [dbo].[LabelPrinterDefaults].DeletedDate AS [Deleted Date], [dbo].[LabelPrinterDefaults].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[LabelType].LabelTypeID, [dbo].[LabelType].LabelTypeDescription AS [Label Type], [dbo].[PrintingStation].PrintingStationID, [dbo].[PrintingStation].PrintingStationName AS [Printing Station]" &
        " FROM [dbo].[LabelPrinterDefaults] " &
        " INNER JOIN Core.[AppUser] ON [dbo].[LabelPrinterDefaults].[AppUserId] = Core.[AppUser].[AppUserId]" &
        " INNER JOIN dbo.[Printer] ON [dbo].[LabelPrinterDefaults].[PrinterId] = dbo.[Printer].[PrinterId]" &
        " INNER JOIN dbo.[LabelType] ON [dbo].[LabelPrinterDefaults].[LabelTypeId] = dbo.[LabelType].[LabelTypeID]" &
        " INNER JOIN dbo.[PrintingStation] ON [dbo].[LabelPrinterDefaults].[PrintingStationId] = dbo.[PrintingStation].[PrintingStationID]"
        mOrderBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, mSelect, whereSql, orderBySql, mOrderBy)
  End Function

#End Region ' Generic List Functions
#End Region ' List


#Region "FetchDataSet und PerformGenericOperation"

  ''' <summary>
  ''' Provider client types delegate. On the SQL path no fetch names are defined, so the Case Else
  ''' throws SystemException naming the fetch and this type.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    Select Case MyBase.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.FreshPlatform, ISystemArguments.ClientTypeIndex.IFCO
        Return MyBase.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Provider client types delegate. Otherwise the method name is reported as unsupported through
  ''' errmsg, and False is returned instead of throwing.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case MyBase.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.FreshPlatform, ISystemArguments.ClientTypeIndex.IFCO
        Return MyBase.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' DataSet overload with the same shape: delegate for provider client types, otherwise an errMsg
  ''' naming fetchName and a False result.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    Select Case MyBase.mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.FreshPlatform, ISystemArguments.ClientTypeIndex.IFCO
        Return MyBase.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

#End Region ' FetchDataSet und PerformGenericOperation

#Region " Object list functions"
  ''' <summary>
  ''' Passes Nothing instead of a new FilterArguments, so the default DeletedDate condition a
  ''' FilterArguments would add is not supplied here.
  ''' </summary>
  Public Function ListAsLabelPrinterDefaultss() As List(Of LabelPrinterDefaults)
    Return ListAsLabelPrinterDefaultss(Nothing)
  End Function

  ''' <summary>
  ''' Loads rows the same way as LabelPrinterDefaultss, but returns the List itself rather than a
  ''' queryable wrapper.
  ''' </summary>
  Private Function ListAsLabelPrinterDefaultss(filterArgs As IFilterArguments) As List(Of LabelPrinterDefaults)
    Dim datObjects As New List(Of LabelPrinterDefaults)
    Const mSelect As String = FieldNames.OpenRecordSelect
    Dim datTable As DataTable
    Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mSelect, String.Empty)
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using
    Dim datObject As LabelPrinterDefaults
    For Each row As DataRow In datTable.Rows
      datObject = New LabelPrinterDefaults(mSysArgs, mDbTransaction)
      datObject.OpenRecordByDataRow(row)
      datObjects.Add(datObject)
    Next
    Return datObjects
  End Function
#End Region ' Object list functions


#Region "Loaded By Filtered List. Used When A List Is Filtered By A Key To This Table."
  ''' <summary>
  ''' Each method in this region sets DeletedDate "&gt;=" the given date plus one key equality, then
  ''' reuses the general object, table, object-list or combo loader. Results therefore follow that
  ''' loader's columns, joins and ordering.
  ''' </summary>
  Public Function LabelPrinterDefaultssByAppUserId(value As Integer, deletedDate As DateTime) As IQueryable(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId("=") = value
    Return LabelPrinterDefaultss(filterArgs)
  End Function

  Public Function ListAsDataTableByAppUserId(value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsLabelPrinterDefaultssByAppUserId(value As Integer, deletedDate As DateTime) As List(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId("=") = value
    Return ListAsLabelPrinterDefaultss(filterArgs)
  End Function

  ''' <summary>
  ''' The combo variant inherits the LEFT OUTER JOIN and name ordering of FetchListForComboControl,
  ''' so rows with a missing user still appear.
  ''' </summary>
  Public Function FetchListForComboControlByAppUserId(value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  Public Function LabelPrinterDefaultssByPrinterId(value As Integer, deletedDate As DateTime) As IQueryable(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrinterId("=") = value
    Return LabelPrinterDefaultss(filterArgs)
  End Function

  Public Function ListAsDataTableByPrinterId(value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrinterId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsLabelPrinterDefaultssByPrinterId(value As Integer, deletedDate As DateTime) As List(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrinterId("=") = value
    Return ListAsLabelPrinterDefaultss(filterArgs)
  End Function

  Public Function FetchListForComboControlByPrinterId(value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrinterId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Filters on DeletedDate alone, keeping rows whose deletion stamp is at or after value.
  ''' </summary>
  Public Function LabelPrinterDefaultssByDeletedDate(value As DateTime) As IQueryable(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return LabelPrinterDefaultss(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsLabelPrinterDefaultssByDeletedDate(value As DateTime) As List(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsLabelPrinterDefaultss(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  Public Function LabelPrinterDefaultssByLabelTypeId(value As Integer, deletedDate As DateTime) As IQueryable(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.LabelTypeId("=") = value
    Return LabelPrinterDefaultss(filterArgs)
  End Function

  Public Function ListAsDataTableByLabelTypeId(value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.LabelTypeId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsLabelPrinterDefaultssByLabelTypeId(value As Integer, deletedDate As DateTime) As List(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.LabelTypeId("=") = value
    Return ListAsLabelPrinterDefaultss(filterArgs)
  End Function

  Public Function FetchListForComboControlByLabelTypeId(value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.LabelTypeId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  Public Function LabelPrinterDefaultssByPrintingStationId(value As Integer, deletedDate As DateTime) As IQueryable(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrintingStationId("=") = value
    Return LabelPrinterDefaultss(filterArgs)
  End Function

  Public Function ListAsDataTableByPrintingStationId(value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrintingStationId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsLabelPrinterDefaultssByPrintingStationId(value As Integer, deletedDate As DateTime) As List(Of LabelPrinterDefaults)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrintingStationId("=") = value
    Return ListAsLabelPrinterDefaultss(filterArgs)
  End Function

  Public Function FetchListForComboControlByPrintingStationId(value As Integer, deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrintingStationId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region ' Loaded By Filtered List. Used When A List Is Filtered By A Key To This Table.

#Region "Record Count Functions"
  ''' <summary>
  ''' The RecordCount methods use the same two conditions as the filtered lists and return the base
  ''' RecordCount for that filter.
  ''' </summary>
  Public Function RecordCountByAppUserId(value As Integer, deletedDate As DateTime) As Integer
    Dim filterArgs As FilterArguments = New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId("=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByPrinterId(value As Integer, deletedDate As DateTime) As Integer
    Dim filterArgs As FilterArguments = New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrinterId("=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(value As DateTime) As Integer
    Dim filterArgs As FilterArguments = New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByLabelTypeId(value As Integer, deletedDate As DateTime) As Integer
    Dim filterArgs As FilterArguments = New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.LabelTypeId("=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByPrintingStationId(value As Integer, deletedDate As DateTime) As Integer
    Dim filterArgs As FilterArguments = New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PrintingStationId("=") = value
    Return RecordCount(filterArgs)
  End Function
#End Region ' Record Count Functions

#End Region ' CRUD: Create, Read, Update, Delete and List

#Region "Special Functions" ' Region For Specialised Code Not Automatically Generated

  Public Sub New()
    ' This calls the Sub New in BaseBusinessClass which calls NewCommon
  End Sub

  Public Sub New(sysArgs As ISystemArguments)
    ' This calls the Sub New in BaseBusinessClass which calls NewCommon
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(transaction As DbTransaction)
    ' This calls the Sub New in BaseBusinessClass which calls NewCommon
    MyBase.New(transaction)
  End Sub

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    ' This calls the Sub New in BaseBusinessClass which calls NewCommon
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs as part of construction: it sets the class's display name, turns on DeletedDate-based
  ''' deletion and reads SelectPrinterByLabelType for these sysArgs. So each new instance does this
  ''' setup, including the throwaway ones in InitDataRow and the list loaders.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ' ***** Use When ClassNameToText = "Table Name", Due To SQL Statements *****
    Me.ClassNameAsWords = ClassNameToText
    ' ***** Sets Default Delete Action To Via Record Deleted Date Flag *****
    Me.UsesDeletedDate = True
    ' Caches the setting per instance. Registry changes made later affect only objects created
    ' after them.
    _selectPrinterByLabelType = Registry.AppReg(sysArgs).SelectPrinterByLabelType
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' The getter converts the row into a dictionary. The setter writes a dictionary into the row,
  ''' creating the row with NewData if there is none, then derives the state: OldId from the key,
  ''' new when the key is 0, deleted when DeletedDate is not EmptyDateValue. For example, a
  ''' dictionary with key 15 gives an existing record whose next UPDATE targets 15.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then Me.NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      Me.OldId = ID
      Me.mbIsNew = CInt(mDataRow(FieldNames.LabelPrinterDefaultsId)) = 0
      Me.RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
    End Set
  End Property

  ' Initialise The Structure Of The DataTable
  Protected Overrides Sub mDataTableInit()
    ' Column defaults are key 0, the four ids -1 (meaning "not chosen"), DeletedDate
    ' EmptyDateValue, and no default for CreatedDateTime or ConcurTimeStamp. A column added here
    ' is loaded and saved only if it is also added to FieldNames, ToArray, OpenRecordSelect and
    ' the INSERT and parameter code.
    Me.mDataTable = New DataTable
    With Me.mDataTable
      Dim workColumn As System.Data.DataColumn
      ' ***** Update The Visual Studio Snippet (Column To Column) When This Code Is Modified. *****
      '***code to create primary key field "LabelPrinterDefaultsId" goes here
      workColumn = New DataColumn(FieldNames.LabelPrinterDefaultsId, GetType(Integer))
      workColumn.DefaultValue = 0
      .Columns.Add(workColumn)

      workColumn = New DataColumn(FieldNames.AppUserId, GetType(Integer))
      workColumn.DefaultValue = -1
      .Columns.Add(workColumn)

      workColumn = New DataColumn(FieldNames.PrinterId, GetType(Integer))
      workColumn.DefaultValue = -1
      .Columns.Add(workColumn)

      workColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
      workColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(workColumn)

      workColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
      .Columns.Add(workColumn)

      workColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
      workColumn.DefaultValue = Nothing
      .Columns.Add(workColumn)

      workColumn = New DataColumn(FieldNames.LabelTypeId, GetType(Integer))
      workColumn.DefaultValue = -1
      .Columns.Add(workColumn)

      workColumn = New DataColumn(FieldNames.PrintingStationId, GetType(Integer))
      workColumn.DefaultValue = -1
      .Columns.Add(workColumn)

    End With
  End Sub

  ''' <summary>
  ''' Each property stores one condition, keyed by table and column, through SetFilter with the
  ''' given operator. The getters ignore the operator and look up only by table and column,
  ''' returning 0 or Nothing when nothing is set. SaveCheckedListData relies on this read-back.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments
    Public Sub New() ' Creates Filter And Applies Default Deleted Date Filter
      MyBase.New()
      ' Added at construction, so every FilterArguments, including one made just to pass along,
      ' starts with this DeletedDate condition.
      AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
    End Sub

    ' ***** Filter Parameters / Names *****
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LabelPrinterDefaultsId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.LabelPrinterDefaultsId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.AppUserId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.AppUserId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PrinterId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PrinterId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PrinterId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Stores a from/to pair on DeletedDate through SetDateRange instead of a single operator
    ''' condition. CreatedDateTimeRangeSet does the same for its column.
    ''' </summary>
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' IsTimeStampCurrent uses this to match the stored row version exactly; the value is bound as
    ''' DbType.Binary.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LabelTypeId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.LabelTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PrintingStationId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PrintingStationId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PrintingStationId, DbType.Int32, value, arithOperator)
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Id and LabelPrinterDefaultsId hold the same column. OpenRecordSelect lists the same eight
  ''' columns, in the same order, as ToArray and mDataTableInit.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "LabelPrinterDefaultsId"
    Public Const LabelPrinterDefaultsId As String = "LabelPrinterDefaultsId"
    Public Const AppUserId As String = "AppUserId"
    Public Const PrinterId As String = "PrinterId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const LabelTypeId As String = "LabelTypeId"
    Public Const PrintingStationId As String = "PrintingStationId"
    Public Const OpenRecordSelect As String = "SELECT  LabelPrinterDefaultsId, AppUserId, PrinterId, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabelTypeId, PrintingStationId FROM [dbo].[LabelPrinterDefaults]"

    Public Shared Function ToArray() As String()
      ' The bracketed names are escaped identifiers for the constants above, not SQL brackets, so
      ' the array holds the plain column names.
      Return New String() {LabelPrinterDefaultsId, AppUserId, [PrinterId], [DeletedDate], [CreatedDateTime], [ConcurTimeStamp], [LabelTypeId], [PrintingStationId]}
    End Function
  End Class

#End Region ' Special Functions

End Class ' LabelPrinterDefaults
