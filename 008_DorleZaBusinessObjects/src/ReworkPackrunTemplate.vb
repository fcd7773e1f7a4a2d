' Wraps one ReworkPackrunTemplate row, held in mDataRow, as typed properties, cached
' PackrunInstructions and GrowingMethod lookups and freshly queried child lists. Queries are
' driven by the nested FilterArguments, whose constructor adds a DeletedDate filter that methods
' clear when deleted rows must count as well. Saving runs field checks, a duplicate-code and
' timestamp check, then an INSERT or a timestamp-guarded UPDATE, copying the key and
' ConcurTimeStamp back and resetting OldId and mbIsNew. Deleting checks for linked Packruns,
' removes five child types, then this row; ReActivateRecord reverses it by resetting DeletedDate
' to the empty marker. WinApplication and WebService clients hand these operations to
' DalvaVanProvider.
Option Explicit On
Option Strict On

Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.Common
Imports System.Data.Linq.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()>
Public Class ReworkPackrunTemplate
    Inherits BaseBusinessClass

    ''' <summary>
    ''' DisplayMember, GetPropertysFieldName, the description property and the parameter name in
    ''' SaveRecordDbCommandCreateAddParameters all use this constant, so it must stay equal to the
    ''' real description column name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ReworkPackrunTemplateDescription" ' Please select the field that should be used as the DisplayMember for this table
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which is what DeleteRecordOK puts at the
    ''' start of its "currently assigned to" message.
    ''' </summary>
    Public Const ClassNameToText As String = "Rework Packrun Template" ' this is the text that is will appear in error or warning messages.
    ''' <summary>
    ''' Every FilterArguments property and the default DeletedDate filter are keyed by this
    ''' bracketed table name, so it has to match the table named in the SQL strings below.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ReworkPackrunTemplate]"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The aliased names become the column headers of the table ListAsDataTable returns. The ORDER
    ''' BY is kept in its own constant so CreateCommand can place the WHERE clause between the two
    ''' parts.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ReworkPackrunTemplateId, ReworkPackrunTemplateCode As [Rework Packrun Template Code], ReworkPackrunTemplateDescription As [Rework Packrun Template Description] FROM [dbo].[ReworkPackrunTemplate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReworkPackrunTemplateDescription"
    Public SkipDbUniquesness As Boolean

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Lookup object reused across reads of PackrunInstructionsTemplate. It is built with this
    ''' object's mSysArgs and transaction and is set back to Nothing when an open fails.
    ''' </summary>
    Private _packrunInstructionsTemplate As PackrunInstructions
    ''' <summary>
    ''' Cache behind the GrowingMethod property, managed the same way as
    ''' _packrunInstructionsTemplate.
    ''' </summary>
    Private _growingMethod As GrowingMethod

    ''' <summary>
    ''' Only these property names can be used in filter expressions; any other throws
    ''' NotSupportedException. Each maps to a column of the same name except ID.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "ReworkPackrunTemplateId"
            Case "ReworkPackrunTemplateCode" : Return "ReworkPackrunTemplateCode"
            ' DISPLAY_FIELDNAME serves as both the case label and the result, so the description
            ' property and column stay linked through that one constant.
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PackrunInstructionsTemplateId" : Return "PackrunInstructionsTemplateId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "GrowingMethodId" : Return "GrowingMethodId"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " Properties "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so wherever this object is shown as text, the trimmed code is
    ''' what appears.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text is built from ReworkPackrunTemplateCode alone, the same field
    ''' ValidateRecordUsingDatabase and FetchListTestUnique treat as unique.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(ReworkPackrunTemplateCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the code column, the same one OpenRecordByReworkPackrunTemplateCode and
    ''' RecordExistsForReworkPackrunTemplateCode filter on.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "ReworkPackrunTemplateCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ReworkPackrunTemplateId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ReworkPackrunTemplateId"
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
            Return MyBase.ObjectHasBeenUpdated 'get updated status
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A row without a key reports 0, the same value AddNew and Clone use for an unsaved
            ' record.
            If IsDBNull(mDataRow("ReworkPackrunTemplateId")) Then Return 0
            Return mDataRow("ReworkPackrunTemplateId")
        End Get
        Set(ByVal Value As Object)
            ' Nothing or DBNull stores DBNull, which the getter above then reports as 0, the same
            ' as an unsaved row.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ReworkPackrunTemplateId") = DBNull.Value
            Else
                mDataRow("ReworkPackrunTemplateId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The DataAnnotations attributes require the code and cap it at 10 characters for any
    ''' validator that reads them. ValidateRecord runs its own presence check separately.
    ''' </summary>
    <DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, "ReworkPackrunTemplateCode"),
    StringLength(10),
    Required(ErrorMessage:="Code is required")>
    Public Property ReworkPackrunTemplateCode() As String
        Get
            ' CStr needs a non-null value. The column defaults to "", so a row from AddNew reads
            ' as an empty string, not DBNull.
            Return CStr(mDataRow("ReworkPackrunTemplateCode"))
        End Get
        Set(ByVal Value As String)
            ' Values are trimmed before storing, so the duplicate-code check and the 10-character
            ' limit apply to the trimmed text.
            mDataRow("ReworkPackrunTemplateCode") = Trim(Value)
        End Set
    End Property
    <DisplayName("Description"),
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    StringLength(50),
    Required(ErrorMessage:="Description is required")>
    Public Property ReworkPackrunTemplateDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Trimmed the same way as the code, so the stored description and the value
            ' ValidateRecord checks never carry leading or trailing spaces.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    <DisplayName("Packrun Instructions Template"),
    RadPropertyKey(TABLE_NAME, "PackrunInstructionsTemplateId"),
    Required(ErrorMessage:="Packrun Instructions Template is required"),
    UIHint("DDLPackrunInstructionss"), RadListFilterAttribute(True, 0)>
    Public Property PackrunInstructionsTemplateId() As Integer
        Get
            ' CInt assumes the column is not DBNull. AddNew rows hold the column default of -1,
            ' and loaded rows hold the stored id.
            Return CInt(mDataRow("PackrunInstructionsTemplateId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackrunInstructionsTemplateId") = Value
        End Set
    End Property
    Public ReadOnly Property PackrunInstructionsTemplate() As PackrunInstructions
        Get
            ' The related object is created once and cached. It is re-read only when the cached ID
            ' differs from PackrunInstructionsTemplateId.
            If _packrunInstructionsTemplate Is Nothing Then
                ' The lookup shares this object's transaction, so it can see rows written earlier
                ' in that transaction.
                _packrunInstructionsTemplate = New PackrunInstructions(mSysArgs, Me.mDbTransaction)
                _packrunInstructionsTemplate.AddNew()
            End If

            With _packrunInstructionsTemplate
                ' Example: a new cache has ID 0. With PackrunInstructionsTemplateId 12, 0 <> 12,
                ' so record 12 is opened, and later reads with 12 skip the query. An id of 0
                ' matches the blank cache and returns it, but once a real record is cached, 0
                ' leads to OpenRecord(0), which fails, so the getter throws.
                If CInt(.ID) <> Me.PackrunInstructionsTemplateId Then
                    If Me.PackrunInstructionsTemplateId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PackrunInstructionsTemplateId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next access retries the
                            ' open instead of returning a half-loaded object.
                            _packrunInstructionsTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunInstructionsTemplate
        End Get
    End Property
    ''' <summary>
    ''' The display format shows day, month and two-digit year only.
    ''' </summary>
    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' Both AddNew and the column default put Constants.EmptyDateValue here, so a live
            ' record reads as that marker and CDate does not meet DBNull.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' An unset date (Nothing) is stored as Constants.EmptyDateValue, the "not deleted"
            ' marker. RecordIsDeleted is kept in step with every assignment.
            If Value = CDate(Nothing) Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the date part is shown by this format, although AddNew stores the full Date.Now.
    ''' </summary>
    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull value comes back as the default Date. Used as the child-list cutoff in
            ' Packruns and the similar properties, that value leaves no deleted child out by date.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return CDate(Nothing)
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

  ''' <summary>
  ''' The HiddenInput hint keeps the stamp out of view but carries it with the record, so the value
  ''' an edit started from reaches the UPDATE's WHERE clause.
  ''' </summary>
  <DisplayName("Concur Time Stamp"),
  RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
  UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new row has no stamp until SaveRecord copies back the one read after the INSERT.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    <DisplayName("Growing Method"),
    RadPropertyKey(TABLE_NAME, "GrowingMethodId"),
    Required(ErrorMessage:="Growing Method is required"),
    UIHint("DDLGrowingMethods")>
    Public Property GrowingMethodId() As Integer
        Get
            Return CInt(mDataRow("GrowingMethodId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("GrowingMethodId") = Value
        End Set
    End Property
    Public ReadOnly Property GrowingMethod() As GrowingMethod
        Get
            ' Same caching rules as PackrunInstructionsTemplate: -1 gives a blank object, a
            ' changed id forces a reload, and a failed open clears the cache and throws.
            If _growingMethod Is Nothing Then
                _growingMethod = New GrowingMethod(mSysArgs, Me.mDbTransaction)
                _growingMethod.AddNew()
            End If

            With _growingMethod
                ' Example: with cached ID 3, changing GrowingMethodId to 7 opens record 7 into the
                ' same cached object, and setting it back to 3 opens 3 again. Each change of id
                ' costs one query.
                If CInt(.ID) <> Me.GrowingMethodId Then
                    If Me.GrowingMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.GrowingMethodId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _growingMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _growingMethod
        End Get
    End Property
    Public ReadOnly Property Packruns() As System.Collections.Generic.List(Of Packrun)
        Get
            ' Each read builds a new Packrun object and runs a fresh query. Nothing is cached, so
            ' callers that use the list more than once should keep the returned value.
            Dim obj As New Packrun(mSysArgs, Me.mDbTransaction)
            ' CreatedDateTime is the deletedDate cutoff, so child rows deleted before this
            ' template was created are left out.
            Return obj.ListAsPackrunsByReworkPackrunTemplateId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ReworkPackrunTemplateGrades() As System.Collections.Generic.List(Of ReworkPackrunTemplateGrade)
        Get
            ' Same pattern as Packruns, keyed by CInt(Me.ID). For an unsaved record that is 0, so
            ' the query is for template id 0.
            Dim obj As New ReworkPackrunTemplateGrade(mSysArgs, Me.mDbTransaction)
            Return obj.ListAsReworkPackrunTemplateGradesByReworkPackrunTemplateId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ReworkPackrunTemplateHandlingUnits() As System.Collections.Generic.List(Of ReworkPackrunTemplateHandlingUnit)
        Get
            ' A fresh query on every read, with the same id and CreatedDateTime cutoff as the
            ' other child lists.
            Dim obj As New ReworkPackrunTemplateHandlingUnit(mSysArgs, Me.mDbTransaction)
            Return obj.ListAsReworkPackrunTemplateHandlingUnitsByReworkPackrunTemplateId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ReworkPackrunTemplateOperationalCostTemplates() As System.Collections.Generic.List(Of ReworkPackrunTemplateOperationalCostTemplate)
        Get
            Dim obj As New ReworkPackrunTemplateOperationalCostTemplate(mSysArgs, Me.mDbTransaction)
            Return obj.ListAsReworkPackrunTemplateOperationalCostTemplatesByReworkPackrunTemplateId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ReworkPackrunTemplateProduces() As System.Collections.Generic.List(Of ReworkPackrunTemplateProduce)
        Get
            Dim obj As New ReworkPackrunTemplateProduce(mSysArgs, Me.mDbTransaction)
            Return obj.ListAsReworkPackrunTemplateProducesByReworkPackrunTemplateId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ReworkPackrunTemplateVarietys() As System.Collections.Generic.List(Of ReworkPackrunTemplateVariety)
        Get
            Dim obj As New ReworkPackrunTemplateVariety(mSysArgs, Me.mDbTransaction)
            Return obj.ListAsReworkPackrunTemplateVarietysByReworkPackrunTemplateId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

#End Region 'Properties"

#Region " Manually Modified Code "

#End Region ' Manually Modified Code

#Region " Data Record Methods "

    Public Overrides Sub AddNew()
        ' mbIsNew True makes the next SaveRecord choose the INSERT command and the ObjectCreated
        ' action. OldId 0 stands as the UPDATE key until a save stores the real one.
        mbIsNew = True
        OldId = 0 'default to integer
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list, so this client-side time is never
        ' written by SaveRecord.
        mDataRow("CreatedDateTime") = Date.Now
        ' Setting the marker directly, rather than through the DeletedDate property, leaves
        ' RecordIsDeleted as set above.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' The old ConcurTimeStamp stays in the row, but on an INSERT the stamp parameter is Output
        ' only, so the stored value is replaced, not sent.
        mbIsNew = True
        OldId = 0 ' default to integer
        ' Only the key and the new flag are reset. Code, description and links are kept, so saving
        ' the clone inserts a copy, and the copy fails the duplicate-code check unless the code is
        ' changed.
        mDataRow("ReworkPackrunTemplateId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False with no query. Other values go through CInt, so Nothing becomes 0
        ' and a non-numeric string throws. Clearing the parameters drops the DeletedDate default,
        ' so a soft-deleted row also counts as existing.
        If IsDBNull(value) Then Return False
        Dim iValue As New ReworkPackrunTemplate.FilterArguments
        With iValue
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(iValue)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A fresh instance supplies a row carrying the column defaults from mDataTableInit, such
        ' as -1 foreign keys and EmptyDateValue.
        Dim emptyRow As System.Data.DataRow = New BusinessObjects.ReworkPackrunTemplate(mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, emptyRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return ReworkPackrunTemplate.FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' An id of 0 is rejected without a query. The id filter replaces the default DeletedDate
        ' filter, so deleted records can still be opened.
        If CInt(value) = 0 Then
            ' A Nothing id lands here too, because CInt(Nothing) is 0. DBNull is not convertible
            ' by CInt and throws before this point.
            Dim result As New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
            Return result
        End If
        Dim iValue As New ReworkPackrunTemplate.FilterArguments
        With iValue
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(iValue)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByReworkPackrunTemplateCode(ByVal reworkPackrunTemplateCode As String) As IMethodResult
        ' Clearing first drops the DeletedDate default, so a soft-deleted template with this code
        ' can be opened. This matches ValidateRecordUsingDatabase, which also counts deleted rows
        ' as duplicates.
        Dim filterArgs As New ReworkPackrunTemplate.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ReworkPackrunTemplateCode("=") = reworkPackrunTemplateCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForReworkPackrunTemplateCode(ByVal reworkPackrunTemplateCode As String) As Boolean
        ' Same filter as OpenRecordByReworkPackrunTemplateCode, so a deleted record with this code
        ' also returns True.
        Dim filterArgs As New ReworkPackrunTemplate.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ReworkPackrunTemplateCode("=") = reworkPackrunTemplateCode
        End With
        Return RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult

        ' Delegates to the base class. The Boolean overload below holds this class's own save
        ' steps.
        Return MyBase.SaveRecord()

    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim recordAction As IObjectEvents.zalbeRexAction
        result = New MethodResult
        ' The action is fixed before saving because a successful save sets mbIsNew to False.
        ' SaveRecordAudit and Broadcast still need to know whether the row was created or updated.
        If mbIsNew Then
            recordAction = IObjectEvents.zalbeRexAction.ObjectCreated
        Else
            recordAction = IObjectEvents.zalbeRexAction.ObjectUpdated
        End If

        'Validate data based on business rules
        Dim validateResults As List(Of IValidateRecordResult)
        ' WinApplication and WebService clients hand the whole save to DalvaVanProvider. Local
        ' validation, duplicate checks, SQL and audit only run for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinApplication, ISystemArguments.ClientTypeIndex.WebService
                Dim result2 As New MethodResult
                ' The provider fills result2.ErrorMessage by reference. Any failure is reported as
                ' FatalException, whatever kind of error it was.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(recordAction, ID)
                    result2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result2.Result = IMethodResult.MethodResultStatus.FatalException
                End If
                Return result2
            Case Else
                ' Reset at the start so a flag left by an earlier concurrency failure does not
                ' carry over into this attempt.
                ReOpenRequired = False
                validateResults = ValidateRecord()
                ' Database checks append to the same list as the field checks, so missing fields,
                ' a duplicate code and a stale timestamp are all reported together in one result.
                ValidateRecordUsingDatabase(validateResults)
                ' Any entry at all stops the save, and the MethodResult built from the list
                ' carries every entry back to the caller.
                If validateResults.Count > 0 Then
                    result = New MethodResult(validateResults)
                Else
                    ' With no pending changes, Success is returned with no SQL, no audit and no
                    ' broadcast.
                    If Not HasChanges Then
                        result = New MethodResult(IMethodResult.MethodResultStatus.Success) 'skip save
                        Return result
                    End If
                    'validation was ok so continue with saving the record to the database
                    Try
                        ' mbIsNew is passed as bIsInsert, so the INSERT or UPDATE text and the
                        ' direction of the stamp parameter always agree.
                        Using cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, Me.mDbTransaction, cmd)
                        ' A zero row count is treated as another user's change. ReOpenRequired
                        ' tells the caller to reload before retrying, and nothing after this point
                        ' (id, timestamp, audit, broadcast) runs.
                        If rowsAffected = 0 Then ' There was an update concurrency error
                            ReOpenRequired = True
                            result = New MethodResult(IMethodResult.MethodResultStatus.UpdateConcurrencyError)
                            Return result
                        End If
                        ' A new row's key is known only after the INSERT, so it must be copied in
                        ' before Broadcast and OldId below use ID.
                        If mbIsNew Then mDataRow("ReworkPackrunTemplateId") = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
                        ' The condition tests a non-empty literal, so the returned stamp is copied
                        ' on every successful save. After an UPDATE this is the new stamp, which
                        ' the next save's WHERE clause must match.
                        If "ConcurTimeStamp".Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        ' The audit is written while the row still holds its pending changes.
                        ' AcceptChanges runs only afterwards.
                        SaveRecordAudit(recordAction)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(recordAction, ID)
                        ' From here on, UPDATEs locate this row by the key just saved. mbIsNew =
                        ' False makes the next save issue an UPDATE instead of another INSERT.
                        OldId = ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Success
                        End Using
                    Catch ex As Exception
                        ' Exceptions become a failed result instead of being thrown. Changes made
                        ' to this object before the failing step, such as a copied key, are left
                        ' in place.
                        result = New MethodResult("Error Saving Rework Packrun Template", ex)
                    End Try
                End If
                Return result

        End Select
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, _
      parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Dim result As IMethodResult
        Dim filterArgs As ReworkPackrunTemplate.FilterArguments
        Select Case mSysArgs.ClientType
            ' As in SaveRecord, the provider does the whole job and any failure becomes
            ' FatalException.
            Case ISystemArguments.ClientTypeIndex.WinApplication, ISystemArguments.ClientTypeIndex.WebService
                Dim result2 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, _
                  parentId, checkedValues, unCheckedValues, optionalArgument, result2.ErrorMessage) Then
                    result2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result2.Result = IMethodResult.MethodResultStatus.FatalException
                End If
                Return result2

            Case Else
                Dim parentValue As Integer = CInt(parentId)
                filterArgs = New ReworkPackrunTemplate.FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim childValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                    ' Each unchecked value is treated as a template id. If a row with that id
                    ' exists, EnforceDelete is set and the row is deleted through the filter. The
                    ' first failure is returned at once, and EnforceDelete stays True on this
                    ' object afterwards.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim childValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = childValue
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With
        End Select

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function


#Region " Saving Specific Methods "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        'Insert or Update record
        Dim result As System.Data.Common.DbCommand
        ' The choice follows mbIsNew, not the bIsInsert argument. SaveRecord passes mbIsNew for
        ' both, so they agree.
        If mbIsNew Then
            result = CreateInsertDbCommand(myDb)
        Else
            result = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, result, bIsInsert)
        Return result
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As New System.Text.StringBuilder
        ' The key and ConcurTimeStamp are not in the column list, so the database must generate
        ' both for each new row.
        sSQL.Append("INSERT INTO [dbo].[ReworkPackrunTemplate](")
        sSQL.Append("ReworkPackrunTemplateCode")
        sSQL.Append(", ReworkPackrunTemplateDescription")
        sSQL.Append(", PackrunInstructionsTemplateId")
        sSQL.Append(", DeletedDate")
        sSQL.Append(", GrowingMethodId")
        sSQL.Append(") VALUES(")
        sSQL.Append(" @ReworkPackrunTemplateCode")
        sSQL.Append(", @ReworkPackrunTemplateDescription")
        sSQL.Append(", @PackrunInstructionsTemplateId")
        sSQL.Append(", @DeletedDate")
        sSQL.Append(", @GrowingMethodId")
        ' After the insert, SCOPE_IDENTITY() fills @ReturnId with the new key and reads back the
        ' stored ConcurTimeStamp of that row. SaveRecord copies both output values into mDataRow.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplate] WHERE ReworkPackrunTemplateId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL.ToString())
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As New System.Text.StringBuilder
        sSQL.Append("UPDATE [dbo].[ReworkPackrunTemplate] SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet. Its @ names have to match the parameters
        ' added in SaveRecordDbCommandCreateAddParameters.
        sSQL.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the row is only updated while its ConcurTimeStamp still equals
        ' the value read when it was opened. If another user saved in between, no row is affected
        ' and SaveRecord reports UpdateConcurrencyError.
        sSQL.Append(" WHERE ReworkPackrunTemplateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reads the row's current ConcurTimeStamp back through the InputOutput
        ' parameter, so this object can hold the new value for its next save.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplate] WHERE ReworkPackrunTemplateId=@WhereId")
        Dim DbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString())
        ' The row is located by OldId, not ID. OldId is set when record data is loaded and again
        ' after each successful save, so an UPDATE always targets the row this object was read
        ' from.
        myDb.AddInParameter(DbCommand, "WhereId", DbType.Int32, OldId)
        Return DbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        With Me
            ' Values are read through the typed properties, so the trimmed code and description
            ' are sent. A live record sends Constants.EmptyDateValue as its DeletedDate.
            myDb.AddInParameter(myDbCommand, "ReworkPackrunTemplateCode", DbType.String, .ReworkPackrunTemplateCode)
            myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, .ReworkPackrunTemplateDescription)
            myDb.AddInParameter(myDbCommand, "PackrunInstructionsTemplateId", DbType.Int32, .PackrunInstructionsTemplateId)
            myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, .DeletedDate)
            myDb.AddInParameter(myDbCommand, "GrowingMethodId", DbType.Int32, .GrowingMethodId)

            ' This parameter is added through SqlCommand, so the command created by myDb must be a
            ' SqlCommand. For an insert it only receives the stored timestamp. For an update it
            ' carries the current timestamp into the WHERE clause and receives the new one.
            Dim TimeStampParam As SqlClient.SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                TimeStampParam.Direction = ParameterDirection.Output
            Else
                TimeStampParam.Direction = ParameterDirection.InputOutput
                TimeStampParam.Value = .ConcurTimeStamp
            End If
            ' ReturnId is read after every save but only copied into the row for an insert; the
            ' update SQL just echoes @WhereId.
            myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
        End With
    End Sub

    ''' <summary>
    ''' Checks presence only. Each failure adds one entry keyed by its field name, so every missing
    ''' field is reported in a single result.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        'place the code necessary to validate the data in the object
        Dim validateResults As New List(Of IValidateRecordResult)
        With Me
            ' Because the setters trim, a code or description made only of spaces arrives here as
            ' "" and is reported as missing.
            If String.IsNullOrEmpty(ReworkPackrunTemplateCode) Then
                validateResults.Add(New ValidateRecordResult("ReworkPackrunTemplateCode", "Code must be specified."))
            End If
            If String.IsNullOrEmpty(ReworkPackrunTemplateDescription) Then
                validateResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
            End If
            ' CInt(Nothing) is 0, so only an id of 0 is reported. The -1 column default that
            ' AddNew leaves in place is not equal to 0 and passes this check.
            If PackrunInstructionsTemplateId = CInt(Nothing) Then
                validateResults.Add(New ValidateRecordResult("PackrunInstructionsTemplateId", "Packrun Instructions Template must be specified."))
            End If
            ' Same rule as the instruction template id: 0 is reported and -1 is not.
            If GrowingMethodId = CInt(Nothing) Then
                validateResults.Add(New ValidateRecordResult("GrowingMethodId", "Growing Method must be specified."))
            End If

        End With
        Return validateResults
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'This code checks to see if a record exists with the same values as the current object.
        'If no rows are returned, there are no problems with duplicate indexs, so continue to save the record.
        Dim iValue As New ReworkPackrunTemplate.FilterArguments
        With iValue
            ' Clearing the parameters also removes the default DeletedDate filter added by the
            ' FilterArguments constructor. Soft-deleted rows therefore count as duplicates too,
            ' which is why the message suggests reactivating.
            .ClearFilterParameters()
            ' The current trimmed code is compared as an exact match.
            .ReworkPackrunTemplateCode("=") = ReworkPackrunTemplateCode
            ' A new record has ID 0, so no existing row is excluded and every row with the same
            ' code is a duplicate.
            .Id("<>") = CInt(ID) 'When records is existing, do not include current record as a duplicate
        End With
        ' Example: while editing record 5 with code A1, rows with code A1 and id other than 5 are
        ' counted. Another row 9 with A1, even a deleted one, makes the count 1 and adds this
        ' error.
        If RecordCount(iValue) > 0 Then
            errors.Add(New ValidateRecordResult("ReworkPackrunTemplateCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' A stale stamp is caught here, before any SQL runs. The UPDATE's WHERE clause still
        ' covers a change made between this check and the write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim iValue As New ReworkPackrunTemplate.FilterArguments
        With iValue
            .ClearFilterParameters()
            ' The row is matched on OldId together with the stamp held since loading, and the base
            ' overload decides whether that row still carries it.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(iValue)
    End Function

#End Region ' Saving

#Region " Deleting "

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        ' Only an Integer 0 matches here; any other id goes on to the client-type checks.
        If value.Equals(CInt(Nothing)) Then
            result = New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " record where ReworkPackrunTemplateId has not been specified.")
            Return result
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinApplication, ISystemArguments.ClientTypeIndex.WebService
                Dim result2 As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result2.ErrorMessage) Then   'mark as deleted but don't actually remove from database
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
                    result2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result2.Result = IMethodResult.MethodResultStatus.FatalException
                End If
                Return result2

            Case Else
                ' if an initial open record was done and it was unsuccessful, simply exit
                Try
                    ' This opens the record into this same object, so any unsaved edits in
                    ' mDataRow are replaced by the stored row. A record whose DeletedDate is
                    ' earlier than the server date counts as already deleted and returns Success
                    ' unless EnforceDelete is set. A live record therefore depends on
                    ' Constants.EmptyDateValue not being earlier than the server date.
                    result = OpenRecord(value)
                    'check if business class already deleted
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                        ' record already deleted, therefore nothing to do
                        result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                        Return result
                    End If

                    ' An open failure, such as an id with no row, is returned as it is. The
                    ' already-deleted shortcut above only applies after a successful open.
                    If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    ' attempt to delete record if OK
                    ' Check with business rules to ensure record OK
                    result = Me.DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result ' not successful
                    End If

                    ' attempt to delete all related children
                    ' named DeleteChildren
                    result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result ' not successful
                    End If

                    Dim filterArgs As New ReworkPackrunTemplate.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        ' Clearing the parameters lets the command reach this id even when the row
                        ' is already soft-deleted, which an enforced delete needs.
                        .Id("=") = CInt(value)
                    End With
                    Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, Me.mDbTransaction, cmd)
                    End Using
                    ' Only the flag changes here. The DeletedDate in mDataRow still holds the
                    ' value read by OpenRecord above.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
                    result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SqlExceptions with this Number get a foreign-key message built by
                    ' CoreApplication; any other exception reports its raw message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Dim message As String = CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message)
                        result = New MethodResult(message, ex)
                    Else
                        result = New MethodResult("Error Deleting 'Rework Packrun Template' Record: " & ex.Message, ex)
                    End If
                End Try
                Return result

        End Select
    End Function
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult
        ' The result starts as Error. Only the provider, or the final branch below, sets Success.
        Dim deleteOK As New MethodResult(IMethodResult.MethodResultStatus.Error)

        'Check business rules to confirm deletion is OK.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinApplication, ISystemArguments.ClientTypeIndex.WebService
                ' The provider fills the error and warning messages by reference, and only its
                ' Boolean return decides the status.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOK.ErrorMessage, deleteOK.WarningMessage, ignoreWarnings) Then
                    deleteOK.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteOK.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return deleteOK

            Case Else
                Dim ClassName As String = ClassNameAsWords
                Dim ObjChild As New Packrun(mSysArgs, Me.mDbTransaction)
                ' Date.Now as the cutoff counts only Packruns not deleted before now. Any such
                ' Packrun blocks the delete, whatever ignoreWarnings is.
                Dim iDeletedByWhoeverCount As Integer = ObjChild.RecordCountByReworkPackrunTemplateId(CInt(value), Date.Now)
                If iDeletedByWhoeverCount > 0 Then
                    ' Example: with 3 linked Packruns the message reads "Rework Packrun Template
                    ' is currently assigned to 3", then the Packrun class name, then "record(s),
                    ' cannot delete".
                    deleteOK.ErrorMessage &= ClassName & " is currently assigned to " & iDeletedByWhoeverCount.ToString
                    deleteOK.ErrorMessage &= " " & ObjChild.ClassNameAsWords
                    deleteOK.ErrorMessage &= " record(s), cannot delete" & vbNewLine
                End If

                ' Errors always win. ignoreWarnings then turns the result into Success, and only
                ' otherwise does a warning message make the result fail.
                If Len(deleteOK.ErrorMessage) > 0 Then
                    result = deleteOK
                ElseIf ignoreWarnings Then
                    result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(deleteOK.WarningMessage) > 0 Then
                    result = deleteOK
                Else
                    deleteOK.Result = IMethodResult.MethodResultStatus.Success
                    result = deleteOK
                End If
                Return result


        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The prototype instance is built from mSysArgs only, without this object's transaction.
        Return DeleteRecordsByIds(New BusinessObjects.ReworkPackrunTemplate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New ReworkPackrunTemplate.FilterArguments
        ' No parameters are cleared, so the default DeletedDate filter limits this to records not
        ' already deleted.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Try

            ' EnforceDelete is copied to each child object so a forced delete cascades. The
            ' children are deleted in order: grades, handling units, cost templates, produce,
            ' varieties. The first failure stops the sequence, and children already deleted are
            ' not restored here.
            result = New ReworkPackrunTemplateGrade(mSysArgs, Me.mDbTransaction) With {.EnforceDelete = EnforceDelete}.DeleteRecordsByReworkPackrunTemplateId(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If


            result = New ReworkPackrunTemplateHandlingUnit(mSysArgs, Me.mDbTransaction) With {.EnforceDelete = EnforceDelete}.DeleteRecordsByReworkPackrunTemplateId(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If


            result = New ReworkPackrunTemplateOperationalCostTemplate(mSysArgs, Me.mDbTransaction) With {.EnforceDelete = EnforceDelete}.DeleteRecordsByReworkPackrunTemplateId(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If


            result = New ReworkPackrunTemplateProduce(mSysArgs, Me.mDbTransaction) With {.EnforceDelete = EnforceDelete}.DeleteRecordsByReworkPackrunTemplateId(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If


            result = New ReworkPackrunTemplateVariety(mSysArgs, Me.mDbTransaction) With {.EnforceDelete = EnforceDelete}.DeleteRecordsByReworkPackrunTemplateId(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Rework Packrun Template", ex)
        End Try
        Return result
    End Function

    Private Function GetDeleteFilterArguments() As ReworkPackrunTemplate.FilterArguments
        Dim filterArgs As New ReworkPackrunTemplate.FilterArguments
        ' Without EnforceDelete the constructor's default DeletedDate filter stays, so rows
        ' already deleted are left out of the delete.
        If EnforceDelete Then filterArgs.ClearFilterParameters() 'Clear all filter parameters, including IsDeleted, when an update is to be forced
        Return filterArgs
    End Function


    Public Function DeleteRecordsByPackrunInstructionsTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As ReworkPackrunTemplate.FilterArguments = GetDeleteFilterArguments()
        ' The parent id is added on top of whatever GetDeleteFilterArguments left, so without
        ' EnforceDelete only templates not yet deleted under that instruction template are
        ' removed.
        filterArgs.PackrunInstructionsTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByGrowingMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As ReworkPackrunTemplate.FilterArguments = GetDeleteFilterArguments()
        ' Same as the method above, filtered by growing method instead.
        filterArgs.GrowingMethodId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate instance is opened and saved, so this object's own row and state are not
        ' changed by reactivation.
        Dim obj As New ReworkPackrunTemplate(mSysArgs, Me.mDbTransaction)
        Dim result As IMethodResult = obj.OpenRecord(value)
        ' Failures here throw InvalidOperationException with the open's message, while the delete
        ' methods return results instead.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)
        ' Children are reactivated from one minute before the parent's DeletedDate. This picks up
        ' rows deleted in the same cascade even if their timestamps differ slightly. Example:
        ' parent deleted at 10:30:00 gives a cutoff of 10:29:00.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Constants.EmptyDateValue
        ' Reactivation goes through full validation. It fails if another record now holds the same
        ' code, and the error is thrown as InvalidOperationException.
        result = obj.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)
        ' Children are reactivated only after the parent save succeeds. If a child step then
        ' throws, the parent stays active.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' Each child type is listed by template id with the cutoff as a DeletedDate >= filter.
        ' With a cutoff of 10:29:00, a child deleted at 10:29:30 is reactivated, while one deleted
        ' at 09:00 by an earlier, separate action stays deleted.
        Dim objPackrun As New Packrun(mSysArgs, Me.mDbTransaction)
        ' Packruns are reactivated here even though DeleteChildren never deletes them; deletion is
        ' refused while active Packruns exist.
        Dim listPackrun As List(Of Packrun) = objPackrun.ListAsPackrunsByReworkPackrunTemplateId(CInt(value), originalDeletedDate)
        For Each child As Packrun In listPackrun
            child.ReActivateRecord(child.ID)
        Next

        Dim objReworkPackrunTemplateGrade As New ReworkPackrunTemplateGrade(mSysArgs, Me.mDbTransaction)
        Dim listReworkPackrunTemplateGrade As List(Of ReworkPackrunTemplateGrade) = objReworkPackrunTemplateGrade.ListAsReworkPackrunTemplateGradesByReworkPackrunTemplateId(CInt(value), originalDeletedDate)
        For Each child As ReworkPackrunTemplateGrade In listReworkPackrunTemplateGrade
            child.ReActivateRecord(child.ID)
        Next

        Dim objReworkPackrunTemplateHandlingUnit As New ReworkPackrunTemplateHandlingUnit(mSysArgs, Me.mDbTransaction)
        Dim listReworkPackrunTemplateHandlingUnit As List(Of ReworkPackrunTemplateHandlingUnit) = objReworkPackrunTemplateHandlingUnit.ListAsReworkPackrunTemplateHandlingUnitsByReworkPackrunTemplateId(CInt(value), originalDeletedDate)
        For Each child As ReworkPackrunTemplateHandlingUnit In listReworkPackrunTemplateHandlingUnit
            child.ReActivateRecord(child.ID)
        Next

        Dim objReworkPackrunTemplateOperationalCostTemplate As New ReworkPackrunTemplateOperationalCostTemplate(mSysArgs, Me.mDbTransaction)
        Dim listReworkPackrunTemplateOperationalCostTemplate As List(Of ReworkPackrunTemplateOperationalCostTemplate) = objReworkPackrunTemplateOperationalCostTemplate.ListAsReworkPackrunTemplateOperationalCostTemplatesByReworkPackrunTemplateId(CInt(value), originalDeletedDate)
        For Each child As ReworkPackrunTemplateOperationalCostTemplate In listReworkPackrunTemplateOperationalCostTemplate
            child.ReActivateRecord(child.ID)
        Next

        Dim objReworkPackrunTemplateProduce As New ReworkPackrunTemplateProduce(mSysArgs, Me.mDbTransaction)
        Dim listReworkPackrunTemplateProduce As List(Of ReworkPackrunTemplateProduce) = objReworkPackrunTemplateProduce.ListAsReworkPackrunTemplateProducesByReworkPackrunTemplateId(CInt(value), originalDeletedDate)
        For Each child As ReworkPackrunTemplateProduce In listReworkPackrunTemplateProduce
            child.ReActivateRecord(child.ID)
        Next

        Dim objReworkPackrunTemplateVariety As New ReworkPackrunTemplateVariety(mSysArgs, Me.mDbTransaction)
        Dim listReworkPackrunTemplateVariety As List(Of ReworkPackrunTemplateVariety) = objReworkPackrunTemplateVariety.ListAsReworkPackrunTemplateVarietysByReworkPackrunTemplateId(CInt(value), originalDeletedDate)
        For Each child As ReworkPackrunTemplateVariety In listReworkPackrunTemplateVariety
            child.ReActivateRecord(child.ID)
        Next

    End Sub

#End Region ' Deleting

#End Region ' Data Record Methods

#Region " Static List Functions "

    Public Function ReworkPackrunTemplates() As IQueryable(Of BusinessObjects.ReworkPackrunTemplate)
        ' A new FilterArguments carries the constructor's DeletedDate filter, so deleted templates
        ' are left out.
        Return ReworkPackrunTemplates(New BusinessObjects.ReworkPackrunTemplate.FilterArguments)
    End Function

    Private Function ReworkPackrunTemplates(ByVal filterArgs As IFilterArguments) As IQueryable(Of BusinessObjects.ReworkPackrunTemplate)
        Dim dt As System.Data.DataTable
        Dim obj As BusinessObjects.ReworkPackrunTemplate
        Dim objColl As New List(Of BusinessObjects.ReworkPackrunTemplate)
        Dim sSql As String = "SELECT  ReworkPackrunTemplateId, ReworkPackrunTemplateCode, ReworkPackrunTemplateDescription, PackrunInstructionsTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GrowingMethodId FROM [dbo].[ReworkPackrunTemplate]"
        Dim sWhere As String = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = CreateCommand(mDb, Me.mDbTransaction, filterArgs, sSql, sWhere)
            dt = ExecuteDataTable(mSysArgs, Me.mDbTransaction, dbCmd)
        End Using

        For Each datRow As System.Data.DataRow In dt.Rows
            obj = New BusinessObjects.ReworkPackrunTemplate(mSysArgs, Me.mDbTransaction)
            ' Each row gets its own object that shares mSysArgs and the transaction, loaded from
            ' the row, so every returned object has its own state.
            obj.OpenRecordByDataRow(datRow)
            objColl.Add(obj)
        Next
        ' The query runs and all rows are loaded here; the IQueryable only wraps the array in
        ' memory.
        Return objColl.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New BusinessObjects.ReworkPackrunTemplate.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim dt As System.Data.DataTable
        Dim sSQL As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinApplication, ISystemArguments.ClientTypeIndex.WebService
                ' For these clients the provider's table is returned as it is, and
                ' OptionalStringArgument is not checked here.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' Only an empty OptionalStringArgument is handled; any other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSQL = Me.LIST_SQL
                        sOrderBy = Me.LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE clause is built from the filter parameters and placed between LIST_SQL
                ' and its ORDER BY.
                Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
                Using dbCmd As DbCommand = CreateCommand(mDb, Me.mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
                    dt = ExecuteDataTable(mSysArgs, Me.mDbTransaction, dbCmd)
                End Using
                Return dt
        End Select

    End Function

#End Region ' Static List Functions

#Region " FetchList "

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New BusinessObjects.ReworkPackrunTemplate.FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSQLColumns As String
        Dim sSQLTables As String
        Dim sOrderBySQL As String
        Dim sWhere As String
        ' There is no client-type branch in this method, so the combo SQL is always built here and
        ' passed to the base overload.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQLTables = ""
                sOrderBySQL = ""

                sSQLColumns = "SELECT " &
                  " [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateId As [ID]," &
                  " [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateCode AS [Code]," &
                  " [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateDescription AS [Description]" &
                  " FROM [dbo].[ReworkPackrunTemplate]"

                ' Sorted by code first. The description only orders rows that share a code.
                sOrderBySQL = " ORDER BY [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateCode ASC, [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQLColumns, sWhere, sOrderBySQL, sSQLTables)
    End Function
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        'select one or more field names that are unique which trigger an error message if another record
        'in the datatable contains the same values as the submitted record
        Dim uniqueFields As String() = {"ReworkPackrunTemplateCode"}
        ' Field names are passed through GetMappedFieldNames before the in-table uniqueness test.
        uniqueFields = GetMappedFieldNames(uniqueFields)
        ' Returns False when another row in datTable has the same mapped code as row, so
        ' duplicates within an in-memory table can be caught before any save.
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' An empty ORDER BY is passed, so rows come back in whatever order the database returns
        ' them.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter is replaced by a new one with its DeletedDate default, so deleted
        ' templates are left out.
        If filterArgs Is Nothing Then filterArgs = New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        Dim sSQLColumns As String
        Dim sSQLTables As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any template whose instruction or growing method id has no
                ' matching row, so such templates never appear in FetchList.
                sSQLColumns = "SELECT [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateId AS [ID], [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateCode AS [Code], [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateDescription AS [Description], dbo.PackrunInstructions.PackrunInstructionsId, dbo.PackrunInstructions.Instructions AS [Packrun Instructions Template], [dbo].[ReworkPackrunTemplate].DeletedDate AS [Deleted Date], [dbo].[ReworkPackrunTemplate].ConcurTimeStamp AS [Concur Time Stamp], dbo.GrowingMethod.GrowingMethodId, dbo.GrowingMethod.Description AS [Growing Method]" &
                    " FROM [dbo].[ReworkPackrunTemplate] " &
                    " INNER JOIN dbo.PackrunInstructions ON [dbo].[ReworkPackrunTemplate].[PackrunInstructionsTemplateId] = dbo.PackrunInstructions.[PackrunInstructionsId]" &
                    " INNER JOIN dbo.GrowingMethod ON [dbo].[ReworkPackrunTemplate].[GrowingMethodId] = dbo.GrowingMethod.[GrowingMethodId]"
                sSQLTables = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSQLColumns, sWhere, orderBySql, sSQLTables)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinApplication, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
            End Select
        End Select
        ' For client types other than WinApplication and WebService no fetch name is handled, so
        ' this always throws.
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        With Me
            Select Case mSysArgs.ClientType

                Case ISystemArguments.ClientTypeIndex.WinApplication, ISystemArguments.ClientTypeIndex.WebService
                    Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

                Case Else
                    Select Case methodName
                    End Select
            End Select
            ' For client types other than WinApplication and WebService no method name is handled,
            ' so errmsg is set and False returned.
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End With
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        With Me
            Select Case mSysArgs.ClientType

                Case ISystemArguments.ClientTypeIndex.WinApplication, ISystemArguments.ClientTypeIndex.WebService
                    Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

                Case Else
                    Select Case fetchName
                    End Select

            End Select

            ' Same outcome as the string overload: no name is handled locally, so errMsg is set
            ' and False is returned.
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End With
    End Function

#End Region ' FetchList

#Region " List Functions "
    Public Function ListAsReworkPackrunTemplates() As System.Collections.Generic.List(Of BusinessObjects.ReworkPackrunTemplate)
        ' Unlike ReworkPackrunTemplates(), this passes Nothing. No FilterArguments is constructed,
        ' so the constructor's DeletedDate default is not part of this call.
        Return ListAsReworkPackrunTemplates(Nothing)
    End Function

    Private Function ListAsReworkPackrunTemplates(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of BusinessObjects.ReworkPackrunTemplate)
        Dim aList As New System.Collections.Generic.List(Of BusinessObjects.ReworkPackrunTemplate)
        Dim dt As System.Data.DataTable
        Dim obj As BusinessObjects.ReworkPackrunTemplate
        Dim sSql As String = "SELECT  ReworkPackrunTemplateId, ReworkPackrunTemplateCode, ReworkPackrunTemplateDescription, PackrunInstructionsTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GrowingMethodId FROM [dbo].[ReworkPackrunTemplate]"
        Dim sWhere As String = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = CreateCommand(mDb, Me.mDbTransaction, filterArgs, sSql, sWhere)
            dt = ExecuteDataTable(mSysArgs, Me.mDbTransaction, dbCmd)
        End Using

        For Each datRow As System.Data.DataRow In dt.Rows
            obj = New BusinessObjects.ReworkPackrunTemplate(mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            aList.Add(obj)
        Next
        Return aList
    End Function

    Public Function ListAsReworkPackrunTemplatesWithProperties(ByVal filterArgs As IFilterArguments, _
      ByVal propertyList As System.Collections.Generic.IEnumerable(Of String)) As System.Collections.Generic.List(Of BusinessObjects.ReworkPackrunTemplate)
        Dim aList As New System.Collections.Generic.List(Of BusinessObjects.ReworkPackrunTemplate)
        ' The base result is cast to DataTable. Each row is then loaded into its own object, as in
        ' ListAsReworkPackrunTemplates.
        Dim dt As System.Data.DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim obj As BusinessObjects.ReworkPackrunTemplate
        For Each datRow As System.Data.DataRow In dt.Rows
            obj = New BusinessObjects.ReworkPackrunTemplate(mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            aList.Add(obj)
        Next
        Return aList
    End Function

    Public Function ReworkPackrunTemplatesByPackrunInstructionsTemplateId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of BusinessObjects.ReworkPackrunTemplate)
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        ' Records deleted before deletedDate are excluded; records deleted on or after it are
        ' included.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInstructionsTemplateId("=") = value
        Return ReworkPackrunTemplates(filterArgs)
    End Function
    ''' <summary>
    ''' Goes through ListAsDataTable, so it returns the aliased LIST_SQL columns, or the provider's
    ''' table for WinApplication and WebService clients.
    ''' </summary>
    Public Function ListAsDataTableByPackrunInstructionsTemplateId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInstructionsTemplateId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Same two filters, but each row is returned as a loaded object instead of a data row.
    ''' </summary>
    Public Function ListAsReworkPackrunTemplatesByPackrunInstructionsTemplateId(ByVal value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of BusinessObjects.ReworkPackrunTemplate)
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInstructionsTemplateId("=") = value
        Return ListAsReworkPackrunTemplates(filterArgs)
    End Function

    ''' <summary>
    ''' Same two filters, returning the ID, Code and Description columns of the combo query.
    ''' </summary>
    Public Function FetchListForComboControlByPackrunInstructionsTemplateId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInstructionsTemplateId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function ReworkPackrunTemplatesByDeletedDate(ByVal value As Date) As IQueryable(Of BusinessObjects.ReworkPackrunTemplate)
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        ' Records deleted on or after value are returned. The constructor's default DeletedDate
        ' filter is also present on this FilterArguments.
        filterArgs.DeletedDate(">=") = value
        Return ReworkPackrunTemplates(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsReworkPackrunTemplatesByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of BusinessObjects.ReworkPackrunTemplate)
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsReworkPackrunTemplates(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function ReworkPackrunTemplatesByGrowingMethodId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of BusinessObjects.ReworkPackrunTemplate)
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId("=") = value
        Return ReworkPackrunTemplates(filterArgs)
    End Function
    Public Function ListAsDataTableByGrowingMethodId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsReworkPackrunTemplatesByGrowingMethodId(ByVal value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of BusinessObjects.ReworkPackrunTemplate)
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId("=") = value
        Return ListAsReworkPackrunTemplates(filterArgs)
    End Function

    Public Function FetchListForComboControlByGrowingMethodId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region ' List Functions
#Region " Record Count Functions "

    ''' <summary>
    ''' Counts rows matching the same pair of filters as the list methods above, without loading
    ''' them.
    ''' </summary>
    Public Function RecordCountByPackrunInstructionsTemplateId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInstructionsTemplateId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByGrowingMethodId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New BusinessObjects.ReworkPackrunTemplate.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId("=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region ' Record Count Functions

#Region " New ReworkPackrunTemplate "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' With a transaction, reads and saves of this object, and the lookups and child objects it
    ''' creates with mDbTransaction, run inside that transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' UsesDeletedDate marks this type as soft-deleted through the DeletedDate column.
        ClassNameAsWords = ClassNameToText ' override the inferred class name and use the variable defined for it
        UsesDeletedDate = True
    End Sub

#End Region ' New ReworkPackrunTemplate

#Region " RecordData Property "

    Public Overrides Function GetOpenRecordSelect() As String
        ' The column list is the same text as FieldNames.OpenRecordSelect and the list queries, so
        ' every loaded row carries each column mDataTableInit defines.
        Return "SELECT  ReworkPackrunTemplateId, ReworkPackrunTemplateCode, ReworkPackrunTemplateDescription, PackrunInstructionsTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GrowingMethodId FROM [dbo].[ReworkPackrunTemplate]"
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            RecordDataToDataRow(value, mDataRow)
            ' Example: a dictionary with key 42 sets OldId to 42 and mbIsNew to False, so the next
            ' save issues an UPDATE whose WHERE clause uses 42.
            OldId = ID
            ' A row whose key is 0 has never been inserted, so the next SaveRecord will INSERT it.
            mbIsNew = (CInt(mDataRow("ReworkPackrunTemplateId")) = 0)
            ' Derived from the incoming date, in the same way the DeletedDate setter sets it.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new FilterArguments starts with a DeletedDate filter. Methods that call
            ' ClearFilterParameters first (open by id or code, exists checks, uniqueness) also see
            ' soft-deleted rows.
            MyBase.AddDefaultDeletedDateParameter(ReworkPackrunTemplate.TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Each filter property is keyed by table and column. The getter returns the stored value
        ''' or its fallback (0, "", the default Date or Nothing), and the setter records the value
        ''' with the given operator. Example: .Id("&lt;&gt;") = 5 adds a condition that the id is
        ''' not 5.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkPackrunTemplate.TABLE_NAME, "ReworkPackrunTemplateId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ReworkPackrunTemplate.TABLE_NAME, "ReworkPackrunTemplateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ReworkPackrunTemplateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ReworkPackrunTemplate.TABLE_NAME, "ReworkPackrunTemplateCode", "")
            End Get
            Set(ByVal value As String)
                ' The code filter is sent as DbType.AnsiString, while SaveRecord sends the code as
                ' DbType.String.
                SetFilter(ReworkPackrunTemplate.TABLE_NAME, "ReworkPackrunTemplateCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReworkPackrunTemplateDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ReworkPackrunTemplate.TABLE_NAME, ReworkPackrunTemplate.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ReworkPackrunTemplate.TABLE_NAME, ReworkPackrunTemplate.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunInstructionsTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkPackrunTemplate.TABLE_NAME, "PackrunInstructionsTemplateId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ReworkPackrunTemplate.TABLE_NAME, "PackrunInstructionsTemplateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ReworkPackrunTemplate.TABLE_NAME, "DeletedDate", CDate(Nothing))
            End Get
            Set(ByVal value As Date)
                SetFilter(ReworkPackrunTemplate.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ReworkPackrunTemplate.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ReworkPackrunTemplate.TABLE_NAME, "CreatedDateTime", CDate(Nothing))
            End Get
            Set(ByVal value As Date)
                SetFilter(ReworkPackrunTemplate.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ReworkPackrunTemplate.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ReworkPackrunTemplate.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(ReworkPackrunTemplate.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkPackrunTemplate.TABLE_NAME, "GrowingMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ReworkPackrunTemplate.TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class
    Public Class FieldNames

        ''' <summary>
        ''' Id and ReworkPackrunTemplateId both name the key column, so either constant can be used
        ''' in filters and lookups.
        ''' </summary>
        Public Const Id As String = "ReworkPackrunTemplateId"
        Public Const ReworkPackrunTemplateId As String = "ReworkPackrunTemplateId"
        Public Const ReworkPackrunTemplateCode As String = "ReworkPackrunTemplateCode"
        Public Const ReworkPackrunTemplateDescription As String = "ReworkPackrunTemplateDescription"
        Public Const PackrunInstructionsTemplateId As String = "PackrunInstructionsTemplateId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        ''' <summary>
        ''' The same text as GetOpenRecordSelect returns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ReworkPackrunTemplateId, ReworkPackrunTemplateCode, ReworkPackrunTemplateDescription, PackrunInstructionsTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GrowingMethodId FROM [dbo].[ReworkPackrunTemplate]"


        Public Shared Function ToArray() As String()
            ' The names follow the column order in mDataTableInit; InitDataRow and GetFieldNames
            ' both rely on this list.
            Return New String() {"ReworkPackrunTemplateId", ReworkPackrunTemplateCode, "ReworkPackrunTemplateDescription", PackrunInstructionsTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GrowingMethodId}
        End Function

        Public Sub New()
        End Sub

    End Class

#End Region ' RecordData Property

    Protected Overrides Sub mDataTableInit()
        ' InitDataRow builds its default row from this table, so the defaults set here are what a
        ' new row holds before any setter runs.
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("ReworkPackrunTemplateId", GetType(System.Int32))
            ' The key defaults to 0, which RecordData treats as a row that has never been
            ' inserted.
            col.DefaultValue = CInt(Nothing)
            .Columns.Add(col)
            col = New DataColumn("ReworkPackrunTemplateCode", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("ReworkPackrunTemplateDescription", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("PackrunInstructionsTemplateId", GetType(System.Int32))
            ' The -1 default is what the PackrunInstructionsTemplate getter treats as "nothing
            ' chosen", giving a blank AddNew object instead of a database lookup.
            col.DefaultValue = -1 ' Due to foreign key link, can not default to nothing
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            ' No default is set, so the value is DBNull until AddNew sets Date.Now or a loaded row
            ' supplies one. The CreatedDateTime getter handles that DBNull case.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn("GrowingMethodId", GetType(System.Int32))
            col.DefaultValue = -1 ' Due to foreign key link, can not default to nothing
            .Columns.Add(col)
        End With
    End Sub
    ''' <summary>
    ''' Returns the ProduceIds linked to the template for one inwards/outwards direction; an empty
    ''' list when none match.
    ''' </summary>
    Public Function GetProducesByReworkRunTemplateId(ByVal reworkPackrunTemplateId As Integer, ByVal inwards As Boolean) As List(Of Integer)
        ' The child object is built without mDbTransaction, so this query runs outside any
        ' transaction this object holds.
        Dim obj As New ReworkPackrunTemplateProduce(mSysArgs)
        Dim filterArgs As New ReworkPackrunTemplateProduce.FilterArguments
        With filterArgs
            .ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            .IsInwards("=") = inwards
            Dim dt As DataTable = CType(obj.FetchList(filterArgs), DataTable)
            If dt.Rows.Count > 0 Then
                ' Only the ProduceId column of the child's FetchList is projected. Row order
                ' follows that query.
                Return (From f In dt.AsEnumerable Select CType(f.NzInt("ProduceId"), Integer)).ToList
            Else
                Return New List(Of Integer)
            End If
        End With
    End Function
    Public Function GetVarietiesByReworkRunTemplateId(ByVal reworkPackrunTemplateId As Integer, ByVal inwards As Boolean) As List(Of Integer)
        Dim obj As New ReworkPackrunTemplateVariety(mSysArgs)
        Dim filterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        With filterArgs
            .ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            .IsInwards("=") = inwards
            Dim dt As DataTable = CType(obj.FetchList(filterArgs), DataTable)
            If dt.Rows.Count > 0 Then
                ' Same shape as GetProducesByReworkRunTemplateId, projecting VarietyId.
                Return (From f In dt.AsEnumerable Select CType(f.NzInt("VarietyId"), Integer)).ToList
            Else
                Return New List(Of Integer)
            End If
        End With
    End Function
    Public Function GetGradesByReworkRunTemplateId(ByVal reworkPackrunTemplateId As Integer, ByVal inwards As Boolean) As List(Of Integer)
        Dim obj As New ReworkPackrunTemplateGrade(mSysArgs)
        Dim filterArgs As New ReworkPackrunTemplateGrade.FilterArguments
        With filterArgs
            .ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            .IsInwards("=") = inwards
            Dim dt As DataTable = CType(obj.FetchList(filterArgs), DataTable)
            If dt.Rows.Count > 0 Then
                ' Same shape again, projecting GradeId for the chosen direction.
                Return (From f In dt.AsEnumerable Select CType(f.NzInt("GradeId"), Integer)).ToList
            Else
                Return New List(Of Integer)
            End If
        End With
    End Function

    Public Function GetHandlingUnitsByReworkRunTemplateId(ByVal reworkPackrunTemplateId As Integer, ByVal inwards As Boolean) As List(Of Integer)
        Dim obj As New ReworkPackrunTemplateHandlingUnit(mSysArgs)
        Dim filterArgs As New ReworkPackrunTemplateHandlingUnit.FilterArguments
        With filterArgs
            .ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            .IsInwards("=") = inwards
            Dim dt As DataTable = CType(obj.FetchList(filterArgs), DataTable)
            If dt.Rows.Count > 0 Then
                ' Same shape, projecting HandlingUnitId.
                Return (From f In dt.AsEnumerable Select CType(f.NzInt("HandlingUnitId"), Integer)).ToList
            Else
                Return New List(Of Integer)
            End If
        End With
    End Function
    ''' <summary>
    ''' Unlike the four methods above, this takes no inwards flag and returns every linked
    ''' OperationalCostTemplateId for the template.
    ''' </summary>
    Public Function GetOperationalCostTemplateIdsByReworkRunTemplateId(ByVal reworkPackrunTemplateId As Integer) As List(Of Integer)
        Dim obj As New ReworkPackrunTemplateOperationalCostTemplate(mSysArgs)
        Dim filterArgs As New ReworkPackrunTemplateOperationalCostTemplate.FilterArguments
        With filterArgs
            .ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            Dim dt As DataTable = CType(obj.FetchList(filterArgs), DataTable)
            If dt.Rows.Count > 0 Then
                Return (From f In dt.AsEnumerable Select CType(f.NzInt("OperationalCostTemplateId"), Integer)).ToList
            Else
                Return New List(Of Integer)
            End If
        End With
    End Function
    ''' <summary>
    ''' Each link set is replaced in full. All existing rows for the template are force-deleted,
    ''' including soft-deleted ones, then one row is inserted per pair, with Key as the linked id
    ''' and Value as the IsInwards flag. An empty list leaves no links of that kind.
    ''' </summary>
    Public Function SaveNewProductDetails(ByVal reworkPackrunTemplateId As Integer, ByVal produceIds As List(Of KeyValuePair(Of Integer, Boolean)), ByVal varietyIds As List(Of KeyValuePair(Of Integer, Boolean)), ByVal gradeIds As List(Of KeyValuePair(Of Integer, Boolean)), ByVal handlingUnitIds As List(Of KeyValuePair(Of Integer, Boolean))) As IMethodResult
        Dim filterArgs As IFilterArguments
        Dim result As IMethodResult
        ' The child objects are created without this object's transaction, so these deletes and
        ' inserts run outside mDbTransaction.
        With New ReworkPackrunTemplateProduce(mSysArgs)
            .EnforceDelete = True
            filterArgs = New ReworkPackrunTemplateProduce.FilterArguments
            CType(filterArgs, ReworkPackrunTemplateProduce.FilterArguments).ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            result = .DeleteRecordsByFilterArguments(filterArgs, False, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
        End With
        ' Example: produceIds of (4, True) and (9, False) insert two rows, ProduceId 4 inwards and
        ' ProduceId 9 outwards. Each pair gets its own object, and the first failing SaveRecord
        ' returns at once, leaving the earlier lists already replaced and the later ones
        ' untouched.
        For Each item In produceIds
            With New ReworkPackrunTemplateProduce(mSysArgs)
                .AddNew()
                .ReworkPackrunTemplateId = reworkPackrunTemplateId
                .ProduceId = item.Key
                .IsInwards = item.Value
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            End With
        Next

        'Save Variety 
        With New ReworkPackrunTemplateVariety(mSysArgs)
            ' The variety links are replaced only after every produce link has been saved.
            .EnforceDelete = True
            filterArgs = New ReworkPackrunTemplateVariety.FilterArguments
            CType(filterArgs, ReworkPackrunTemplateVariety.FilterArguments).ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            result = .DeleteRecordsByFilterArguments(filterArgs, False, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
        End With
        For Each item In varietyIds
            With New ReworkPackrunTemplateVariety(mSysArgs)
                .AddNew()
                .ReworkPackrunTemplateId = reworkPackrunTemplateId
                .VarietyId = item.Key
                .IsInwards = item.Value
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            End With
        Next

        'Save Grade 
        With New ReworkPackrunTemplateGrade(mSysArgs)
            ' The grade links are replaced the same way, after the variety links.
            .EnforceDelete = True
            filterArgs = New ReworkPackrunTemplateGrade.FilterArguments
            CType(filterArgs, ReworkPackrunTemplateGrade.FilterArguments).ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            result = .DeleteRecordsByFilterArguments(filterArgs, False, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
        End With
        For Each item In gradeIds
            With New ReworkPackrunTemplateGrade(mSysArgs)
                .AddNew()
                .ReworkPackrunTemplateId = reworkPackrunTemplateId
                .GradeId = item.Key
                .IsInwards = item.Value
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            End With
        Next

        'Save Handling Unit 
        With New ReworkPackrunTemplateHandlingUnit(mSysArgs)
            ' The handling units come last, so a failure in any earlier list leaves these links as
            ' they were.
            .EnforceDelete = True
            filterArgs = New ReworkPackrunTemplateHandlingUnit.FilterArguments
            CType(filterArgs, ReworkPackrunTemplateHandlingUnit.FilterArguments).ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            result = .DeleteRecordsByFilterArguments(filterArgs, False, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
        End With
        For Each item In handlingUnitIds
            With New ReworkPackrunTemplateHandlingUnit(mSysArgs)
                .AddNew()
                .ReworkPackrunTemplateId = reworkPackrunTemplateId
                .HandlingUnitId = item.Key
                .IsInwards = item.Value
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            End With
        Next
        ' Success is reached only when all four delete-and-insert passes have completed.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
    ''' <summary>
    ''' Same replace-all pattern as SaveNewProductDetails, for operational cost templates only, with
    ''' no inwards flag.
    ''' </summary>
    Public Function SaveNewCostDetails(ByVal reworkPackrunTemplateId As Integer, ByVal operationalCostTemplateIds As List(Of Integer)) As IMethodResult
        'Save ReworkPackrunTemplateOperationalCostTemplate
        Dim filterArgs As IFilterArguments
        Dim result As IMethodResult
        ' EnforceDelete clears the DeletedDate default in the child's filters, so soft-deleted
        ' cost links are removed too, not just live ones.
        With New ReworkPackrunTemplateOperationalCostTemplate(mSysArgs)
            .EnforceDelete = True
            filterArgs = New ReworkPackrunTemplateOperationalCostTemplate.FilterArguments
            CType(filterArgs, ReworkPackrunTemplateOperationalCostTemplate.FilterArguments).ReworkPackrunTemplateId("=") = reworkPackrunTemplateId
            result = .DeleteRecordsByFilterArguments(filterArgs, False, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
        End With
        ' Ids are inserted in list order with one SaveRecord each, so an id that appears twice in
        ' the list is inserted twice.
        For Each operationCostTemplateId In operationalCostTemplateIds
            With New ReworkPackrunTemplateOperationalCostTemplate(mSysArgs)
                .AddNew()
                .ReworkPackrunTemplateId = reworkPackrunTemplateId
                .OperationalCostTemplateId = operationCostTemplateId
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            End With
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

End Class
