' Stores one row of the LabourTemplate table: a code, a description, keys to a type, a facility
' and a grader, a soft-delete date and a concurrency timestamp. Every property reads and writes
' mDataRow, whose columns and defaults mDataTableInit defines. The nested FilterArguments builds
' the conditions that the open, exist, count, list and delete methods hand to the base class. For
' the SOAThinClient and SOAAdmin client types, save, delete and fetch calls go to
' mSysArgs.DalvaVanProvider; otherwise SQL is built here and run in mDbTransaction, with
' ConcurTimeStamp guarding updates.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.Linq
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()>
Public Class LabourTemplate
  Inherits BaseBusinessClass

  ''' <summary>
  ''' Returns this class's own FilterArguments, so base-class code that builds filters gets the
  ''' LabourTemplate table name and the default deleted-date parameter added by that type's
  ''' constructor.
  ''' </summary>
  Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function


  Public Const DISPLAY_FIELDNAME = "LabourTemplateDescription"

  Public Const ClassNameToText = "Labour Template"

  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored timestamp
  ''' no longer matches the one this object holds.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  ''' <summary>
  ''' Base query for ListAsDataTable. The Id column keeps its raw name so it can serve as the key,
  ''' while code and description get display captions; the WHERE clause is inserted between this
  ''' text and LIST_SQL_ORDER_BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT LabourTemplateId, LabourTemplateCode As [Labour Template Code], LabourTemplateDescription As [Labour Template Description] FROM [dbo].[LabourTemplate]"

  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LabourTemplateDescription"

  ''' <summary>
  ''' Maps a property name used in a filter expression to its column name. Only the nine listed
  ''' members are accepted; any other name, for example the navigation property Facility, raises
  ''' NotSupportedException. The description case matches through DISPLAY_FIELDNAME, so changing
  ''' that constant changes which property name is accepted.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
    Select Case m.Name
    Case "ID"
      Return FieldNames.LabourTemplateId
    Case "LabourTemplateCode"
      Return FieldNames.LabourTemplateCode
    Case DISPLAY_FIELDNAME
      Return FieldNames.LabourTemplateDescription
    Case "LabourTemplateTypeId"
      Return FieldNames.LabourTemplateTypeId
    Case "FacilityId"
      Return FieldNames.FacilityId
    Case "GraderId"
      Return FieldNames.GraderId
    Case "DeletedDate"
      Return FieldNames.DeletedDate
    Case "CreatedDateTime"
      Return FieldNames.CreatedDateTime
    Case "ConcurTimeStamp"
      Return FieldNames.ConcurTimeStamp
    Case Else
      Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Delegates to UniqueDescription, so a record with code "LT01" prints as "LT01".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' The builder starts out empty, so the result is just LabourTemplateCode, and a blank code gives
  ''' an empty string.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim s As New Text.StringBuilder
      If s.Length > 0 Then s.Append(", ")
      s.Append(LabourTemplateCode)
      Return s.ToString
    End Get
  End Property

  ''' <summary>
  ''' Text lookups use the code column, while bound lists keep LabourTemplateId as the value and
  ''' show the description through ValueMember and DisplayMember below.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return "LabourTemplateCode"
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "LabourTemplateId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "LabourTemplateId"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property


  Public Const TABLE_NAME = "[dbo].[LabourTemplate]"

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ''' <summary>
  ''' DBNull reads as 0, so OpenRecord, DeleteRecord and RecordData treat a row without a stored id
  ''' the same as an unsaved one. Setting Nothing or DBNull stores DBNull, which then reads back as
  ''' 0.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("LabourTemplateId")) Then Return 0
      Return mDataRow("LabourTemplateId")
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("LabourTemplateId") = System.DBNull.Value
      Else
        mDataRow("LabourTemplateId") = value
      End If
    End Set
  End Property


  '''<summary>
  ''' Code
  '''</summary>
  <DisplayName("Code"), RadPropertyKey("[dbo].[LabourTemplate]", "LabourTemplateCode"), StringLength(10), Required(ErrorMessage:="Code is required")>
  Public Property LabourTemplateCode() As String
    Get
      Return mDataRow("LabourTemplateCode")
    End Get
    Set(ByVal value As String)
      ' Microsoft.VisualBasic Trim returns "" for Nothing, so "  A1 " is stored as "A1" and a code
      ' of only spaces becomes "". ValidateRecord's empty test and the uniqueness query in
      ' ValidateRecordUsingDatabase therefore both see the trimmed value.
      mDataRow("LabourTemplateCode") = Trim(value)
    End Set
  End Property


  '''<summary>
  ''' Description
  '''</summary>
  <DisplayName("Description"), RadPropertyKey("[dbo].[LabourTemplate]", DISPLAY_FIELDNAME), StringLength(50), Required(ErrorMessage:="Description is required")>
  Public Property LabourTemplateDescription() As String
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As String)
      ' Trimmed in the same way as the code, so a description of only spaces fails
      ' ValidateRecord's empty check.
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property


  '''<summary>
  ''' Type
  '''</summary>
  <DisplayName("Type"), RadPropertyKey("[dbo].[LabourTemplate]", "LabourTemplateTypeId"), Required(ErrorMessage:="Type is required"), UIHint("DDLLabourTemplateTypes"), RadListFilterAttribute(True, 0)>
  Public Property LabourTemplateTypeId() As Integer
    Get
      ' A fresh row from mDataTableInit holds 0 here, which ValidateRecord reports as "Type must
      ' be specified."
      Return mDataRow("LabourTemplateTypeId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("LabourTemplateTypeId") = value
    End Set
  End Property


  ' EXTENDED PROPERTY !!

  Private _labourTemplateType As LabourTemplateType

  ''' <summary>
  ''' Keeps a LabourTemplateType in step with LabourTemplateTypeId. The first access creates a blank
  ''' one in the same transaction, and each later access compares its ID with the key. A key of -1
  ''' resets it to a blank record; any other mismatch opens that record. Example: after
  ''' LabourTemplateTypeId changes from 3 to 5, the next read runs OpenRecord(5) and returns the
  ''' reloaded object.
  ''' </summary>
  Public ReadOnly Property LabourTemplateType() As LabourTemplateType
    Get
      If _labourTemplateType Is Nothing Then
        _labourTemplateType = New LabourTemplateType(mSysArgs, mDbTransaction)
        _labourTemplateType.AddNew()
      End If
      ' Check to see if object reference is valid and that it has the correct record loaded for current value of LabourTemplateTypeId.
      With _labourTemplateType
        If CInt(.ID) <> LabourTemplateTypeId Then
          If LabourTemplateTypeId = -1 Then
            .AddNew()
          Else
            ' Object reference is not valid or needs to open a different record.
            Dim result As IMethodResult = .OpenRecord(LabourTemplateTypeId)
            If result.Result <> IMethodResult.MethodResultStatus.Passed Then
              ' The With block evaluated _labourTemplateType once on entry, so .ClassNameAsWords
              ' in the message still refers to the failed object after the field is cleared. The
              ' next access then starts again from a new blank object.
              _labourTemplateType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _labourTemplateType
    End Get
  End Property
  '''<summary>
  ''' Facility
  '''</summary>
  <DisplayName("Facility"), RadPropertyKey("[dbo].[LabourTemplate]", "FacilityId"), Required(ErrorMessage:="Facility is required"), UIHint("DDLFacilitys"), RadListFilterAttribute(True, 0)>
  Public Property FacilityId() As Integer
    Get
      ' Column default is -1, not 0, so a freshly added template leaves the Facility property
      ' below on its blank object instead of opening a record.
      Return mDataRow("FacilityId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("FacilityId") = value
    End Set
  End Property


  ' EXTENDED PROPERTY !!

  Private _facility As Facility

  ''' <summary>
  ''' Works like LabourTemplateType above: a lazily created Facility in mDbTransaction is
  ''' re-synchronised with FacilityId on every read. A failed open clears the cache and throws
  ''' ApplicationException carrying the open's error message.
  ''' </summary>
  Public ReadOnly Property Facility() As Facility
    Get
      If _facility Is Nothing Then
        _facility = New Facility(mSysArgs, mDbTransaction)
        _facility.AddNew()
      End If
      ' Check to see if object reference is valid and that it has the correct record loaded for current value of FacilityId.
      With _facility
        If CInt(.ID) <> FacilityId Then
          ' For a template just started with AddNew, FacilityId is -1 from the column default, so
          ' this branch calls AddNew rather than OpenRecord(-1).
          If FacilityId = -1 Then
            .AddNew()
          Else
            ' Object reference is not valid or needs to open a different record.
            Dim result As IMethodResult = .OpenRecord(FacilityId)
            If result.Result <> IMethodResult.MethodResultStatus.Passed Then
              _facility = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _facility
    End Get
  End Property
  '''<summary>
  ''' Grader
  '''</summary>
  <DisplayName("Grader"), RadPropertyKey("[dbo].[LabourTemplate]", "GraderId"), Required(ErrorMessage:="Grader is required"), UIHint("DDLGraders"), RadListFilterAttribute(True, 0)>
  Public Property GraderId() As Integer
    Get
      ' Also defaults to -1 in mDataTableInit, which the Grader property below treats as "no
      ' record to open".
      Return mDataRow("GraderId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("GraderId") = value
    End Set
  End Property


  ' EXTENDED PROPERTY !!

  Private _grader As Grader

  ''' <summary>
  ''' Same caching and re-sync rules as Facility: the object is created once, reset for -1, reopened
  ''' when GraderId changes, and cleared before ApplicationException is thrown on a failed open.
  ''' </summary>
  Public ReadOnly Property Grader() As Grader
    Get
      If _grader Is Nothing Then
        _grader = New Grader(mSysArgs, mDbTransaction)
        _grader.AddNew()
      End If
      ' Check to see if object reference is valid and that it has the correct record loaded for current value of GraderId.
      With _grader
        If CInt(.ID) <> GraderId Then
          If GraderId = -1 Then
            .AddNew()
          Else
            ' Object reference is not valid or needs to open a different record.
            Dim result As IMethodResult = .OpenRecord(GraderId)
            If result.Result <> IMethodResult.MethodResultStatus.Passed Then
              _grader = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _grader
    End Get
  End Property
  '''<summary>
  ''' Deleted Date
  '''</summary>
  <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[LabourTemplate]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      ' AddNew and the column default both place Constants.EmptyDateValue here, so a record that
      ' was never deleted holds that value, not DBNull.
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal value As Date)
      ' A Date of Nothing is 01/01/0001. It is normalised to EmptyDateValue, so assigning Nothing
      ' clears the deletion. RecordIsDeleted is then derived from the stored value: any other date
      ' marks the record deleted, EmptyDateValue marks it active.
      If value = Nothing Then value = Constants.EmptyDateValue
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property


  '''<summary>
  ''' Created Date Time
  '''</summary>
  <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[LabourTemplate]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' The column has no default in mDataTableInit, so DBNull is possible and maps to Date
      ' Nothing. AddNew stamps the local clock, but the INSERT built below does not list this
      ' column, so that stamp is not written by this class's insert.
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
      Return mDataRow("CreatedDateTime")
    End Get
  End Property

  '''<summary>
  ''' Concur Time Stamp
  '''</summary>
  <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[LabourTemplate]", "ConcurTimeStamp"), UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' On insert this is filled from the output parameter after the row is written. On update the
      ' held value is sent as input for the WHERE guard and replaced by the new value that the
      ' statement reads back.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
      Return mDataRow("ConcurTimeStamp")
    End Get
    Set(ByVal value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

  ''' <summary>
  ''' Each read builds a LabourTemplateRole helper and runs a new query, and nothing is cached. The
  ''' record's CreatedDateTime is passed as the date bound, so an unsaved template passes its local
  ''' creation stamp and Id 0.
  ''' </summary>
  Public ReadOnly Property LabourTemplateRoles() As List(Of LabourTemplateRole)
    Get
      Dim role As New LabourTemplateRole(mSysArgs, mDbTransaction)
      Return role.ListAsLabourTemplateRolesByLabourTemplateId(ID, CreatedDateTime)
    End Get
  End Property

  ''' <summary>
  ''' Prepares the object for an insert. mbIsNew makes SaveRecord choose INSERT, and OldId 0 means
  ''' no update WHERE could match an earlier row. DeletedDate is set to EmptyDateValue so the new
  ''' record counts as active. The order matters: the row must exist before its columns can be
  ''' assigned.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow("CreatedDateTime") = DateTime.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every field of the loaded row but zeroes Id and OldId and flags the object as new, so
  ''' the next SaveRecord inserts a copy with a fresh identity. While the code still equals the
  ''' source record's code, ValidateRecordUsingDatabase rejects the copy as a duplicate.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0  'Tag as New Record
    mDataRow("LabourTemplateId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull returns False without a query. Any other value, including 0 or Nothing, is sent as an
  ''' Id equality filter after ClearFilterParameters, so only the Id condition set here is meant to
  ''' apply.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
    If IsDBNull(Value) Then Return False
    Dim filterArg As New FilterArguments
    With filterArg
      .ClearFilterParameters()
      .Id("=") = Value
    End With
    Return RecordExists(filterArg)
  End Function

  ''' <summary>
  ''' A throwaway instance's table supplies a new row that holds the defaults from mDataTableInit.
  ''' That row and the field list go to the base overload, which does the actual initialisation of
  ''' dataRow.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim dataZero As DataRow = New LabourTemplate(mSysArgs, mDbTransaction).mDataTable.NewRow
    MyBase.InitDataRow(dataRow, dataZero, FieldNames.ToArray)
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

  ''' <summary>
  ''' CInt(Nothing) is 0 in Visual Basic, so both 0 and Nothing return Failed without touching the
  ''' database. A non-numeric string makes CInt throw instead of returning a result.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      OpenRecord = New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArg As New FilterArguments
      With filterArg
        .ClearFilterParameters()
        .Id("=") = value
      End With
      OpenRecord = OpenRecordByFilterArguments(filterArg)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  '''<summary>
  ''' Open Record By Labour Template Code
  '''</summary>
  Public Function OpenRecordByLabourTemplateCode(ByVal labourTemplateCode As String) As IMethodResult
    ' Filters on the code alone after clearing the default parameters. Because saves through this
    ' class refuse a second record with the same code, a match here normally identifies one row.
    Dim filterArg As New FilterArguments
    With filterArg
      .ClearFilterParameters()
      .LabourTemplateCode("=") = labourTemplateCode
    End With
    OpenRecordByLabourTemplateCode = OpenRecordByFilterArguments(filterArg)
  End Function

  '''<summary>
  ''' Exists For Labour Template Code
  '''</summary>
  Public Function RecordExistsForLabourTemplateCode(ByVal labourTemplateCode As String) As Boolean
    ' Same code filter as OpenRecordByLabourTemplateCode, but it returns only whether any row
    ' matches and does not load it into mDataRow.
    Dim filterArg As New FilterArguments
    With filterArg
      .ClearFilterParameters()
      .LabourTemplateCode("=") = labourTemplateCode
    End With
    RecordExistsForLabourTemplateCode = RecordExists(filterArg)
  End Function


  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Save pipeline. For the SOA client types the provider saves and only the outcome is mapped.
  ''' Otherwise the steps are: in-memory validation, database validation, an unchanged-record
  ''' shortcut, the INSERT or UPDATE, then copying back the id and timestamp, auditing, committing
  ''' the row, broadcasting and updating OldId. Any validation error returns before SQL runs,
  ''' listing every error found.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim saveResult As IMethodResult = New MethodResult
    Dim act As IObjectEvents.zalbeRexAction
    ' The action is taken from mbIsNew before the save clears it, so the audit and broadcast of a
    ' first save report Insert rather than Update.
    If mbIsNew Then
      act = zalbeRexAction.Insert
    Else
      act = zalbeRexAction.Update
    End If
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SOAThinClient, ISystemArguments.ClientTypeIndex.SOAAdmin
        Dim result As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
          If broadCastEvents Then Broadcast(act, ID)
          result.Result = IMethodResult.MethodResultStatus.Passed
        Else
          result.Result = IMethodResult.MethodResultStatus.ServerError
        End If
        Return result
      Case Else
        ' Reset on every local save, so the flag reflects only this attempt.
        ReOpenRequired = False
        ' Get all errors, save data, broad cast messages and return.
        Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()
        ' Validate record using database.
        ValidateRecordUsingDatabase(errorList)
        ' If there are errors exit.
        If errorList.Count > 0 Then Return New MethodResult(errorList)
        ' If no changes, just pass and exit.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
        ' Save record in current transaction.
        Try
          ' The command type follows mbIsNew, and passing mbIsNew as bIsInsert keeps the timestamp
          ' parameter's direction consistent with the command. Mixing the two would send an INSERT
          ' expecting an input timestamp, or an UPDATE with no input timestamp.
          Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' Zero affected rows means the UPDATE's WHERE found no row with OldId and the held
          ' timestamp, because another user saved after validation or the row is gone. The method
          ' then returns ConcurrencyIssue with ReOpenRequired set; the row keeps its edits and
          ' nothing is audited or broadcast.
          If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
            ' RECORD IS NOT CURRENT - RE OPEN
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyIssue)
          End If
          ' For an insert, ReturnId carries SCOPE_IDENTITY from the same batch and becomes the new
          ' Id. An update also sets ReturnId, but it is not read because the id is unchanged.
          If mbIsNew Then mDataRow("LabourTemplateId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
          If FieldNames.ConcurTimeStamp.Length > 0 Then
            ' Copying the new timestamp back is what lets a second save from the same object pass.
            ' Without it the next UPDATE would compare against the old value, match zero rows and
            ' report a concurrency issue.
            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
          End If
          SaveRecordAudit(act)
          ' DataRow.AcceptChanges commits the current values as the row's original values and sets
          ' its RowState to Unchanged. It runs after the audit, so SaveRecordAudit still sees the
          ' pending change state.
          mDataRow.AcceptChanges()
          If broadCastEvents Then Broadcast(act, ID)
          ' OldId takes the new Id, so the next update's WhereId targets this row. mbIsNew is
          ' cleared only at the end, so a failure earlier leaves the object flagged new and a
          ' retry inserts again.
          OldId = ID
          mbIsNew = False
          saveResult.Result = IMethodResult.MethodResultStatus.Passed
        Catch ex As Exception
          ' Any exception during command building, execution or audit becomes a failed
          ' MethodResult carrying the exception. mbIsNew, OldId and the row's pending changes stay
          ' as they were before the attempt.
          saveResult = New MethodResult("Error Saving Labour Template", ex)
        End Try
        Return saveResult
    End Select
  End Function

  ''' <summary>
  ''' Local path: for each checked value whose Id is not found, a new record is started with AddNew
  ''' and saved without broadcasting. For each unchecked value that exists, an enforced delete runs
  ''' with warnings ignored. The first failed save or delete is returned at once, and this method
  ''' does not undo steps that already succeeded.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SOAThinClient, ISystemArguments.ClientTypeIndex.SOAAdmin
        Dim result As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
          result.Result = IMethodResult.MethodResultStatus.Passed
        Else
          result.Result = IMethodResult.MethodResultStatus.ServerError
        End If
        Return result
      Case Else
        Dim iParentId As Integer = parentId
        Dim arg As New FilterArguments()

        With arg
          Dim i As Integer
          For i = 0 To checkedValues.Length - 1
            Dim iValue As Integer = checkedValues(i)
            'Check exists...
            .ClearFilterParameters()
            .Id("=") = iValue

            If Not RecordExists(arg) Then
              AddNew()

              Dim result As IMethodResult = SaveRecord(False)
              If result.Result <> IMethodResult.MethodResultStatus.Passed Then
                Return result
              End If
            End If
          Next
          For i = 0 To unCheckedValues.Length - 1
            Dim iValue As Integer = unCheckedValues(i)
            .ClearFilterParameters()
            .Id("=") = iValue

            If RecordExists(arg) Then
              ' EnforceDelete stays True on this object after the method returns, so later
              ' DeleteRecord and GetDeleteFilterArguments calls on the same instance also behave
              ' as enforced.
              EnforceDelete = True
              Dim result As IMethodResult = DeleteRecordsByFilterArguments(arg, False, True)
              If result.Result <> IMethodResult.MethodResultStatus.Passed Then
                Return result
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
    End Select
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' Chooses the command text from mbIsNew and then adds the shared parameters. SaveRecord passes
  ''' mbIsNew as bIsInsert, so both decisions agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim myDbCommand As DbCommand
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim sql As New System.Text.StringBuilder
    ' Only the six editable columns are written. LabourTemplateId, CreatedDateTime and
    ' ConcurTimeStamp are not set by this statement.
    sql.Append("INSERT INTO [dbo].[LabourTemplate](")
    sql.Append(FieldNames.LabourTemplateCode)
    sql.Append(", " & FieldNames.LabourTemplateDescription)
    sql.Append(", " & FieldNames.LabourTemplateTypeId)
    sql.Append(", " & FieldNames.FacilityId)
    sql.Append(", " & FieldNames.GraderId)
    sql.Append(", " & FieldNames.DeletedDate)
    sql.Append(") VALUES(")
    sql.Append(" @LabourTemplateCode")
    sql.Append(", @LabourTemplateDescription")
    sql.Append(", @LabourTemplateTypeId")
    sql.Append(", @FacilityId")
    sql.Append(", @GraderId")
    sql.Append(", @DeletedDate")
    ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY returns the id just inserted.
    ' It also reads that row's ConcurTimeStamp into the output parameters that SaveRecord copies
    ' back.
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabourTemplate] WHERE LabourTemplateId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sql.ToString)
  End Function

  ''' <summary>
  ''' The SET list comes from the base class. The WHERE requires both the original id and the held
  ''' timestamp. Example: loaded with timestamp T1, another user saves so the row holds T2, and this
  ''' UPDATE then matches zero rows, which SaveRecord reports as ConcurrencyIssue. The trailing
  ''' SELECT returns the new timestamp after a successful update.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim sql As New System.Text.StringBuilder
    sql.Append("UPDATE [dbo].[LabourTemplate] SET ")
    sql.Append(SaveRecordUpdateSQLGet())
    sql.Append(" WHERE LabourTemplateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabourTemplate] WHERE LabourTemplateId=@WhereId")
    Dim myDbCommand = myDb.GetSqlStringCommand(sql.ToString)
    ' Uses OldId, the id this object was loaded or last saved with, rather than the current ID.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, FieldNames.LabourTemplateCode, DbType.String, LabourTemplateCode)
    myDb.AddInParameter(myDbCommand, FieldNames.LabourTemplateDescription, DbType.String, LabourTemplateDescription)
    myDb.AddInParameter(myDbCommand, FieldNames.LabourTemplateTypeId, DbType.Int32, LabourTemplateTypeId)
    myDb.AddInParameter(myDbCommand, FieldNames.FacilityId, DbType.Int32, FacilityId)
    myDb.AddInParameter(myDbCommand, FieldNames.GraderId, DbType.Int32, GraderId)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
    ' Added through SqlCommand directly, so the cast throws InvalidCastException if the Database
    ' yields another command type. For an insert it is output only; for an update it carries the
    ' held timestamp into the WHERE and brings back the new one.
    Dim myParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
    If bIsInsert Then
      myParam.Direction = ParameterDirection.Output
    Else
      myParam.Direction = ParameterDirection.InputOutput
      myParam.Value = ConcurTimeStamp
    End If
    ' Output for both inserts and updates; SaveRecord reads it only after an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Checks are collected, not stopped at the first failure. Example: code "A1", description "" and
  ''' LabourTemplateTypeId 0 give two errors, one for the description and one for the type. Errors
  ''' are keyed by field name so callers can attach them to fields.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim ErrorList As New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(LabourTemplateCode) Then
      ErrorList.Add(New ValidateRecordResult(FieldNames.LabourTemplateCode, "Code must be specified."))
    End If
    If String.IsNullOrEmpty(LabourTemplateDescription) Then
      ErrorList.Add(New ValidateRecordResult(FieldNames.LabourTemplateDescription, "Description must be specified."))
    End If
    If LabourTemplateTypeId = 0 Then
      ErrorList.Add(New ValidateRecordResult(FieldNames.LabourTemplateTypeId, "Type must be specified."))
    End If
    If FacilityId = 0 Then
      ErrorList.Add(New ValidateRecordResult(FieldNames.FacilityId, "Facility must be specified."))
    End If
    If GraderId = 0 Then
      ErrorList.Add(New ValidateRecordResult(FieldNames.GraderId, "Grader must be specified."))
    End If
    Return ErrorList
  End Function

  ''' <summary>
  ''' Appends database checks to the same list after the in-memory errors. The code must not be used
  ''' by any row with a different Id; a new record has ID 0, so every row carrying that code counts.
  ''' The parameters are cleared first, which is why the message points to deleted records as
  ''' possible conflicts. The stale-timestamp check follows.
  ''' </summary>
  Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .LabourTemplateCode("=") = LabourTemplateCode
      .Id("<>") = ID
      ' Check for unique record
      If RecordCount(filterArgs) > 0 Then
        errors.Add(New ValidateRecordResult(FieldNames.LabourTemplateCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End With
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Looks for the row at OldId whose timestamp equals the one held. The base overload decides from
  ''' that filter whether the timestamp is still current.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
    Dim arg As New FilterArguments
    With arg
      .ClearFilterParameters()
      .Id("=") = OldId
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(arg)
  End Function


  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' value.Equals(0) compares with a boxed Integer, so an Integer 0 is rejected here, but a Long
    ' 0 or the string "0" is not equal and goes on to OpenRecord. A value of Nothing raises
    ' NullReferenceException at this call.
    If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where LabourTemplateId has not been specified.")
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SOAThinClient, ISystemArguments.ClientTypeIndex.SOAAdmin
        Dim result As New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          result.Result = IMethodResult.MethodResultStatus.Passed
        Else
          result.Result = IMethodResult.MethodResultStatus.ServerError
        End If
        Return result
      Case Else
        Try
          Dim result As IMethodResult = OpenRecord(value)
          ' If the record opens and its stored DeletedDate is earlier than the server's date, it
          ' counts as already deleted and Passed is returned without SQL, unless EnforceDelete is
          ' set. Example: a record deleted yesterday, with EnforceDelete False, returns Passed
          ' immediately.
          If result.Result = IMethodResult.MethodResultStatus.Passed AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
          If result.Result <> IMethodResult.MethodResultStatus.Passed Then Return result
          ' Warnings are ignored at this step whatever ignoreWarnings was passed, so only errors
          ' such as assigned roles stop the delete.
          result = DeleteRecordOK(value, True)
          If result.Result <> IMethodResult.MethodResultStatus.Passed Then Return result
          'DELETE CHILDREN
          result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.Passed Then Return result

          Dim filterArgs = New FilterArguments()

          With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
          End With

          ' The command comes from the base class using the Id filter, and the base decides the
          ' exact SQL. RecordIsDeleted, the audit and the broadcast follow only if no exception is
          ' raised.
          Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
          End Using

          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.Passed)

        Catch ex As Exception
          ' SQL Server error number 547 is a constraint conflict, such as the row still being
          ' referenced. Its text is rewritten by
          ' CoreApplication.CreateForeignKeyConstraintErrorMessage; other exceptions get a generic
          ' message. Exceptions are returned as results, not rethrown.
          If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting 'Labour Template' Record: " & ex.Message, ex)
          End If
        End Try
    End Select
  End Function

  ''' <summary>
  ''' The result starts as Failed, so returning it early reports failure. Locally, roles still
  ''' linked to this template with DateTime.Now as the date bound block deletion. Example: a count
  ''' of 3 adds "Labour Template is currently assigned to 3 …record(s), cannot delete". Errors are
  ''' tested before ignoreWarnings, so ignoring warnings never overrides an error.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SOAThinClient, ISystemArguments.ClientTypeIndex.SOAAdmin
        ' A False answer from the provider becomes Failed here, unlike the save and delete
        ' delegations, which report ServerError.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Passed
        Else
          result.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return result
      Case Else
        Dim self As String = ClassNameAsWords
        Dim templateRole As New LabourTemplateRole(mSysArgs, mDbTransaction)
        Dim labourTemplateRoleCount As Integer = templateRole.RecordCountByLabourTemplateId(value, DateTime.Now)
        If labourTemplateRoleCount > 0 Then
          result.ErrorMessage += self & " is currently assigned to " & labourTemplateRoleCount & " " & templateRole.ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
        End If
        ' Continue build of error messages.....
        If Len(result.ErrorMessage) > 0 Then
          Return result
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
        ElseIf Len(result.WarningMessage) > 0 Then
          Return result
        End If
        result.Result = IMethodResult.MethodResultStatus.Passed
        Return result
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' Passes a fresh instance built from mSysArgs alone as the object that performs the deletes,
    ' along with the flags unchanged.
    Return MyBase.DeleteRecordsByIds(New LabourTemplate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' A new FilterArguments still carries the default deleted-date parameter from its constructor,
    ' so the scope is whatever that parameter selects. Events are not broadcast and warnings are
    ' not ignored.
    Dim argSearch As New FilterArguments
    Return DeleteRecordsByFilterArguments(argSearch, False, False)
  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Labour Template", ex)
    End Try
  End Function

  ''' <summary>
  ''' Used by the three DeleteRecordsBy methods below. They add their key condition after this
  ''' returns, so clearing the parameters here never removes that condition.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim args As New FilterArguments()
    If EnforceDelete Then
      args.ClearFilterParameters()  'If enforcing delete then remove default deleteDate filter.
    End If
    Return args
  End Function

  ''' <summary>
  ''' Deletes every template with the given type id; the rules for which rows are included come from
  ''' GetDeleteFilterArguments and the current EnforceDelete.
  ''' </summary>
  Public Function DeleteRecordsByLabourTemplateTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As FilterArguments = GetDeleteFilterArguments()
    With args
      .LabourTemplateTypeId("=") = value
    End With
    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ''' <summary>
  ''' Same pattern keyed on FacilityId.
  ''' </summary>
  Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As FilterArguments = GetDeleteFilterArguments()
    With args
      .FacilityId("=") = value
    End With
    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ''' <summary>
  ''' Same pattern keyed on GraderId.
  ''' </summary>
  Public Function DeleteRecordsByGraderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As FilterArguments = GetDeleteFilterArguments()
    With args
      .GraderId("=") = value
    End With
    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub 'Cannot Re Activate if no DeletedDate Column
    ' Works on a separate instance, so this object's own row and flags are not changed. A failed
    ' open or save is raised as ApplicationException with the result's message.
    Dim template As New LabourTemplate(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = template.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Passed Then
      Throw New ApplicationException(result.ErrorMessage)
    End If
    ' The cutoff is taken before DeletedDate is cleared, because clearing overwrites the only
    ' copy. Example: deleted at 10:30 gives a cutoff of 10:29, so children deleted in the same
    ' operation at 10:30 fall on or after it.
    Dim dtOriginalDeletedDate As DateTime = template.DeletedDate.AddMinutes(-1)
    template.DeletedDate = Constants.EmptyDateValue
    ' Uses the full save path, so validation runs: another record already holding the same code
    ' blocks reactivation with an exception, and children are then not reactivated.
    result = template.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.Passed Then
      Throw New ApplicationException(result.ErrorMessage)
    End If
    ReActivateChildRecords(value, dtOriginalDeletedDate)
  End Sub

  ''' <summary>
  ''' Each role that the list query returns for the cutoff date is reactivated by its own ID. An
  ''' exception from one role stops the loop, and the roles after it are left as they are.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    Dim roleObject As New LabourTemplateRole(mSysArgs, mDbTransaction)
    Dim list As List(Of LabourTemplateRole) = roleObject.ListAsLabourTemplateRolesByLabourTemplateId(value, originalDeletedDate)
    For Each r As LabourTemplateRole In list
      r.ReActivateRecord(r.ID)
    Next
  End Sub


  Public Function LabourTemplates() As IQueryable(Of LabourTemplate)
    ' Passes a new FilterArguments, so the constructor's default deleted-date parameter applies.
    Return LabourTemplates(New FilterArguments)
  End Function

  ''' <summary>
  ''' Each row becomes its own LabourTemplate through OpenRecordByDataRow, sharing this object's
  ''' transaction. The order-by is empty, so row order is whatever the database returns. The list is
  ''' wrapped with AsQueryable, so LINQ operators applied by callers run in memory, not as SQL.
  ''' </summary>
  Private Function LabourTemplates(ByVal filterArgs As IFilterArguments) As IQueryable(Of LabourTemplate)
    Dim list As New List(Of LabourTemplate)
    Dim datTable As DataTable
    Dim datRow As DataRow
    Const sql As String = "SELECT  LabourTemplateId, LabourTemplateCode, LabourTemplateDescription, LabourTemplateTypeId, FacilityId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourTemplate]"
    Const orderBy As String = ""
    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Dim BusObj As LabourTemplate
    For Each datRow In datTable.Rows
      BusObj = New LabourTemplate(mSysArgs, mDbTransaction)
      BusObj.OpenRecordByDataRow(datRow)
      list.Add(BusObj)
    Next
    Return list.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' The SOA client types return the provider's table before any local SQL is built. A Nothing
  ''' filterArgs raises NullReferenceException when OptionalStringArgument is read, since no
  ''' substitute is made here.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    ' Have to cater for calling method which is not derived!
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SOAThinClient, ISystemArguments.ClientTypeIndex.SOAAdmin
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select
    Dim thisSql As String
    Dim orderBySql As String
    ' Convert optional string argument to that actually required for this class!
    Dim optionalStringArgument As String = filterArgs.OptionalStringArgument
    ' Visual Basic string comparison treats Nothing as "", so a Nothing OptionalStringArgument
    ' also selects the default query; any other value throws SystemException.
    Select Case optionalStringArgument
      Case ""
        thisSql = LIST_SQL
        orderBySql = LIST_SQL_ORDER_BY
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' Create where clause based on filterArgs
    Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
    ' Get instance of sql command which has been correctly configured for current filterargs.
    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, thisSql, whereSql, orderBySql, "")
      ListAsDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' Returns the two columns ID and Code ordered by code, for use as combo items. Only the empty
  ''' optional argument is accepted, with the same Nothing-equals-"" rule as ListAsDataTable.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    ' Convert optional string argument to that actually required for this class!
    Dim sql, orderBySql As String
    Dim searchFields As String
    Dim optionalStringArgument As String = filterArgs.OptionalStringArgument
    Select Case optionalStringArgument
      Case ""
        searchFields = ""
        orderBySql = ""
        sql = "SELECT  [dbo].[LabourTemplate].LabourTemplateId As [ID], [dbo].[LabourTemplate].LabourTemplateCode AS [Code] " &
        "FROM [dbo].[LabourTemplate]"
        orderBySql = " ORDER BY [dbo].[LabourTemplate].LabourTemplateCode ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' Create where clause based on filterArgs
    Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
    Return MyBase.FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, searchFields)
  End Function

  ''' <summary>
  ''' Names are passed through GetMappedFieldNames first, so a table whose columns use other
  ''' captions is still checked on the code column. Uniqueness is judged on the code alone.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim searchColNames() As String = New String() {"LabourTemplateCode"}
    searchColNames = GetMappedFieldNames(searchColNames)
    FetchListTestUnique = IsRecordUniqueInDataTable(datTable, row, searchColNames)
  End Function


  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    ' Passes an empty order-by, so rows come back in database order.
    Return FetchList(filterArgs, orderBySql)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter is replaced by a new FilterArguments, so the default deleted-date parameter
    ' still applies.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim thisSql As String
    Dim beforeWhere As String
    ' Convert optional string argument to that actually required for this class!
    Dim optionalStringArgument As String = filterArgs.OptionalStringArgument
    Select Case optionalStringArgument
      Case ""
        ' INNER JOINs mean a template whose type, facility or grader id has no matching row in its
        ' table does not appear in the result, even if it matches the filter.
        thisSql = "SELECT [dbo].[LabourTemplate].LabourTemplateId AS [ID], [dbo].[LabourTemplate].LabourTemplateCode AS [Code], [dbo].[LabourTemplate].LabourTemplateDescription AS [Description], [dbo].[LabourTemplateType].LabourTemplateTypeId, [dbo].[LabourTemplateType].LabourTemplateTypeDescription AS [Type], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[Grader].GraderId, [dbo].[Grader].GraderDescription AS [Grader], [dbo].[LabourTemplate].DeletedDate AS [Deleted Date], [dbo].[LabourTemplate].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[LabourTemplate]  INNER JOIN dbo.[LabourTemplateType] ON [dbo].[LabourTemplate].[LabourTemplateTypeId] = dbo.[LabourTemplateType].[LabourTemplateTypeId] INNER JOIN dbo.[Facility] ON [dbo].[LabourTemplate].[FacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[Grader] ON [dbo].[LabourTemplate].[GraderId] = dbo.[Grader].[GraderId]"
        beforeWhere = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' Create where clause based on filterArgs
    Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, thisSql, whereSql, orderBySql, beforeWhere)
  End Function

  ''' <summary>
  ''' Locally no fetch names are defined, so every name throws SystemException naming the fetch and
  ''' this type.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SOAThinClient, ISystemArguments.ClientTypeIndex.SOAAdmin
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Select
  End Function


  ''' <summary>
  ''' Locally every method name fails: errmsg names the method and type, and False is returned
  ''' without an exception.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SOAThinClient, ISystemArguments.ClientTypeIndex.SOAAdmin
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' DataSet overload with the same rule: only the SOA client types reach a handler, and locally
  ''' every fetch name returns False with errMsg set.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SOAThinClient, ISystemArguments.ClientTypeIndex.SOAAdmin
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Function ListAsLabourTemplates() As List(Of LabourTemplate)
    ' Passes Nothing, unlike LabourTemplates(), which passes a new FilterArguments with its
    ' default deleted-date parameter; CreateCommand decides what a Nothing filter selects.
    Return ListAsLabourTemplates(Nothing)
  End Function

  ''' <summary>
  ''' Same query and per-row loading as LabourTemplates, but it returns the List itself rather than
  ''' an in-memory IQueryable.
  ''' </summary>
  Private Function ListAsLabourTemplates(ByVal filterArgs As IFilterArguments) As List(Of LabourTemplate)
    Dim list As New List(Of LabourTemplate)
    Dim datTable As DataTable
    Dim datRow As DataRow
    Const sql As String = "SELECT  LabourTemplateId, LabourTemplateCode, LabourTemplateDescription, LabourTemplateTypeId, FacilityId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourTemplate]"
    Const orderBy As String = ""
    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    Dim BusObj As LabourTemplate
    For Each datRow In datTable.Rows
      BusObj = New LabourTemplate(mSysArgs, mDbTransaction)
      BusObj.OpenRecordByDataRow(datRow)
      list.Add(BusObj)
    Next
    Return list
  End Function

  '''<summary>
  ''' Labour Templates By Labour Template Type Id
  '''</summary>
  Public Function LabourTemplatesByLabourTemplateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LabourTemplate)
    ' The date and key conditions are set on a new FilterArguments without ClearFilterParameters,
    ' so they sit alongside whatever the constructor's default deleted-date parameter contributes.
    ' Example: type 4 with today's date selects templates of type 4 whose DeletedDate is today or
    ' later.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .LabourTemplateTypeId("=") = value
    End With
    LabourTemplatesByLabourTemplateTypeId = LabourTemplates(filterArg)
  End Function

  '''<summary>
  ''' List As Data Table By Labour Template Type Id
  '''</summary>
  Public Function ListAsDataTableByLabourTemplateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    ' Same two conditions, returned through ListAsDataTable with its display captions and
    ' description ordering.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .LabourTemplateTypeId("=") = value
    End With
    ListAsDataTableByLabourTemplateTypeId = ListAsDataTable(filterArg)
  End Function

  '''<summary>
  ''' List As Labour Templates By Labour Template Type Id
  '''</summary>
  Public Function ListAsLabourTemplatesByLabourTemplateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LabourTemplate)
    ' Same two conditions, loaded into a List of LabourTemplate objects.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .LabourTemplateTypeId("=") = value
    End With
    ListAsLabourTemplatesByLabourTemplateTypeId = ListAsLabourTemplates(filterArg)
  End Function

  Public Function FetchListForComboControlByLabourTemplateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    ' Same two conditions, returned as ID and Code columns for a combo.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .LabourTemplateTypeId("=") = value
    End With
    FetchListForComboControlByLabourTemplateTypeId = FetchListForComboControl(filterArg)
  End Function

  '''<summary>
  ''' Labour Templates By Facility Id
  '''</summary>
  Public Function LabourTemplatesByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LabourTemplate)
    ' Facility variant of the by-type family: DeletedDate on or after the given date, plus
    ' FacilityId equality, returned as an in-memory IQueryable.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .FacilityId("=") = value
    End With
    LabourTemplatesByFacilityId = LabourTemplates(filterArg)
  End Function

  '''<summary>
  ''' List As Data Table By Facility Id
  '''</summary>
  Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    ' Facility conditions, returned as a DataTable through ListAsDataTable.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .FacilityId("=") = value
    End With
    ListAsDataTableByFacilityId = ListAsDataTable(filterArg)
  End Function

  '''<summary>
  ''' List As Labour Templates By Facility Id
  '''</summary>
  Public Function ListAsLabourTemplatesByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LabourTemplate)
    ' Facility conditions, returned as a List of loaded objects.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .FacilityId("=") = value
    End With
    ListAsLabourTemplatesByFacilityId = ListAsLabourTemplates(filterArg)
  End Function

  Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    ' Facility conditions, returned as combo rows.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .FacilityId("=") = value
    End With
    FetchListForComboControlByFacilityId = FetchListForComboControl(filterArg)
  End Function

  '''<summary>
  ''' Labour Templates By Grader Id
  '''</summary>
  Public Function LabourTemplatesByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LabourTemplate)
    ' Grader variant: DeletedDate on or after the given date, plus GraderId equality.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .GraderId("=") = value
    End With
    LabourTemplatesByGraderId = LabourTemplates(filterArg)
  End Function

  '''<summary>
  ''' List As Data Table By Grader Id
  '''</summary>
  Public Function ListAsDataTableByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    ' Grader conditions, returned as a DataTable.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .GraderId("=") = value
    End With
    ListAsDataTableByGraderId = ListAsDataTable(filterArg)
  End Function

  '''<summary>
  ''' List As Labour Templates By Grader Id
  '''</summary>
  Public Function ListAsLabourTemplatesByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LabourTemplate)
    ' Grader conditions, returned as a List of loaded objects.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .GraderId("=") = value
    End With
    ListAsLabourTemplatesByGraderId = ListAsLabourTemplates(filterArg)
  End Function

  Public Function FetchListForComboControlByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    ' Grader conditions, returned as combo rows.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .GraderId("=") = value
    End With
    FetchListForComboControlByGraderId = FetchListForComboControl(filterArg)
  End Function

  '''<summary>
  ''' Labour Templates By Deleted Date
  '''</summary>
  Public Function LabourTemplatesByDeletedDate(ByVal value As Date) As IQueryable(Of LabourTemplate)
    ' Filters only on DeletedDate being on or after value; no key condition is added.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = value
    End With
    LabourTemplatesByDeletedDate = LabourTemplates(filterArg)
  End Function

  '''<summary>
  ''' List As Data Table By Deleted Date
  '''</summary>
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    ' Date-only filter, returned through ListAsDataTable.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = value
    End With
    ListAsDataTableByDeletedDate = ListAsDataTable(filterArg)
  End Function

  '''<summary>
  ''' List As Labour Templates By Deleted Date
  '''</summary>
  Public Function ListAsLabourTemplatesByDeletedDate(ByVal value As Date) As List(Of LabourTemplate)
    ' Date-only filter, returned as loaded objects.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = value
    End With
    ListAsLabourTemplatesByDeletedDate = ListAsLabourTemplates(filterArg)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    ' Date-only filter, returned as combo rows.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = value
    End With
    FetchListForComboControlByDeletedDate = FetchListForComboControl(filterArg)
  End Function

  Public Function RecordCountByLabourTemplateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    ' Counts with the same type and date pair as the by-type lists, without loading rows.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .LabourTemplateTypeId("=") = value
    End With
    RecordCountByLabourTemplateTypeId = RecordCount(filterArg)
  End Function

  Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    ' Counts by facility and date.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .FacilityId("=") = value
    End With
    RecordCountByFacilityId = RecordCount(filterArg)
  End Function

  Public Function RecordCountByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    ' Counts by grader and date.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = deletedDate
      .GraderId("=") = value
    End With
    RecordCountByGraderId = RecordCount(filterArg)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    ' Counts by date only.
    Dim filterArg As New FilterArguments
    With filterArg
      .DeletedDate(">=") = value
    End With
    RecordCountByDeletedDate = RecordCount(filterArg)
  End Function


  Public Sub New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  ''' <summary>
  ''' The transaction given here is passed on to every helper this object creates, such as the
  ''' extended properties, role lookups and list items, so their reads and writes share it.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' The base runs first, then ClassNameAsWords supplies the text used in delete messages, and
  ''' UsesDeletedDate marks the class as using soft-delete dates.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    ' The same column list, in the same order, as FieldNames.ToArray and mDataTableInit, so rows
    ' loaded by it line up with the table layout.
    Return FieldNames.OpenRecordSelect
  End Function

  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' Creates a row if none exists yet, then copies the dictionary into it and derives the state
      ' flags. Example: LabourTemplateId 12 with DeletedDate EmptyDateValue gives OldId 12,
      ' mbIsNew False and RecordIsDeleted False, while Id 0 marks the object new. CType of a
      ' DBNull id throws InvalidCastException.
      If mDataRow Is Nothing Then NewData()
      RecordDataToDataRow(value, mDataRow)
      OldId = ID
      mbIsNew = (CType(mDataRow("LabourTemplateId"), Integer) = 0)
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property

  ''' <summary>
  ''' Defines the in-memory layout. TypeId defaults to 0, which ValidateRecord rejects, while
  ''' FacilityId and GraderId default to -1, which their extended properties treat as "reset to
  ''' blank". CreatedDateTime has no default, so it stays DBNull until AddNew sets it. The column
  ''' order matches FieldNames.ToArray.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    Dim col As DataColumn
    mDataTable = New DataTable
    With mDataTable
      col = New DataColumn("LabourTemplateId", GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)

      col = New DataColumn("LabourTemplateCode", GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn("LabourTemplateTypeId", GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)

      col = New DataColumn("FacilityId", GetType(Integer))
      col.DefaultValue = -1
      .Columns.Add(col)

      col = New DataColumn("GraderId", GetType(Integer))
      col.DefaultValue = -1
      .Columns.Add(col)

      col = New DataColumn("DeletedDate", GetType(Date))
      col.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(col)

      col = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(col)

      col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)

    End With
  End Sub


  ''' <summary>
  ''' Each property records one condition through SetFilter, with the column, DbType and an operator
  ''' that defaults to "=", so .Id("&lt;&gt;") = 5 stores "Id not equal to 5". Getters read the
  ''' value back, ignoring the operator, and return 0, "" or Nothing when no condition is set.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Every new instance therefore starts with a deleted-date parameter. Methods that call
    ''' ClearFilterParameters first clear that default before adding their own conditions.
    ''' </summary>
    Public Sub New()
      'Constructor - Call AddFilterArgument for DeletedDate if UsesDeletedDate = True
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, LabourTemplate.FieldNames.DeletedDate)
    End Sub

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, LabourTemplate.FieldNames.LabourTemplateId, DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, LabourTemplate.FieldNames.LabourTemplateId, 0)
      End Get
    End Property

    Public Property LabourTemplateCode(Optional ByVal arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, LabourTemplate.FieldNames.LabourTemplateCode, DbType.String, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, LabourTemplate.FieldNames.LabourTemplateCode, "")
      End Get
    End Property

    Public Property LabourTemplateDescription(Optional ByVal arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, LabourTemplate.FieldNames.LabourTemplateDescription, DbType.String, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, LabourTemplate.FieldNames.LabourTemplateDescription, "")
      End Get
    End Property

    Public Property LabourTemplateTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, LabourTemplate.FieldNames.LabourTemplateTypeId, DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, LabourTemplate.FieldNames.LabourTemplateTypeId, 0)
      End Get
    End Property

    Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, LabourTemplate.FieldNames.FacilityId, DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, LabourTemplate.FieldNames.FacilityId, 0)
      End Get
    End Property

    Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, LabourTemplate.FieldNames.GraderId, DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, LabourTemplate.FieldNames.GraderId, 0)
      End Get
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, LabourTemplate.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, LabourTemplate.FieldNames.DeletedDate, Nothing)
      End Get
    End Property

    ''' <summary>
    ''' Stores one from/to range on DeletedDate through the base SetDateRange, which decides whether
    ''' the bounds are inclusive.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, LabourTemplate.FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, LabourTemplate.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, LabourTemplate.FieldNames.CreatedDateTime, Nothing)
      End Get
    End Property

    ''' <summary>
    ''' Same range helper for CreatedDateTime.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, LabourTemplate.FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Binary condition used by IsTimeStampCurrent to match the row's stored timestamp against the
    ''' one this object holds.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, LabourTemplate.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, LabourTemplate.FieldNames.ConcurTimeStamp, Nothing)
      End Get
    End Property

  End Class 'FilterArguments

  ''' <summary>
  ''' Column-name constants. Id and LabourTemplateId name the same column. ToArray lists the nine
  ''' columns in the order used by mDataTableInit and OpenRecordSelect, and InitDataRow and
  ''' GetFieldNames rely on that list.
  ''' </summary>
  Public Class FieldNames

    Public Const Id = "LabourTemplateId"
    Public Const LabourTemplateId = "LabourTemplateId"
    Public Const LabourTemplateCode = "LabourTemplateCode"
    Public Const LabourTemplateDescription = "LabourTemplateDescription"
    Public Const LabourTemplateTypeId = "LabourTemplateTypeId"
    Public Const FacilityId = "FacilityId"
    Public Const GraderId = "GraderId"
    Public Const DeletedDate = "DeletedDate"
    Public Const CreatedDateTime = "CreatedDateTime"
    Public Const ConcurTimeStamp = "ConcurTimeStamp"

    ''' <summary>
    ''' Contains no WHERE or ORDER BY; the caller adds the filter built from FilterArguments.
    ''' </summary>
    Public Const OpenRecordSelect = "SELECT  LabourTemplateId, LabourTemplateCode, LabourTemplateDescription, LabourTemplateTypeId, FacilityId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourTemplate]"

    Public Shared Function ToArray() As String()
      Return New String() {LabourTemplateId, LabourTemplateCode, LabourTemplateDescription, LabourTemplateTypeId, FacilityId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function

  End Class 'FieldNames

End Class
