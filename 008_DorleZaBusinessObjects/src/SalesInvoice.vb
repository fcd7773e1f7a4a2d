' Maps one row of [dbo].[SalesInvoice] onto the DataRow held in mDataRow, with typed properties
' that read and write that row, and a nested FilterArguments class that builds the WHERE
' conditions used to open, list, count and delete. A local save runs in this order:
' ValidateRecord, then ValidateRecordUsingDatabase for duplicates and a stale ConcurTimeStamp,
' then an INSERT or UPDATE whose output parameters return the ID and the new timestamp. A local
' delete opens the record, asks DeleteRecordOK, removes the child groups in DeleteChildren, then
' deletes the row. OldId, mbIsNew and ConcurTimeStamp are the state shared between these steps.
' ReActivateRecord clears DeletedDate on the row, then calls ReActivateChildRecords with a cut-off
' date.
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.Text
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business object for one row of [dbo].[SalesInvoice]. Rows are soft-deleted through
''' DeletedDate, and ConcurTimeStamp stops one user's save from overwriting another's. For
''' Client and Combined client types, save, delete and list calls go to DalvaVanProvider. For
''' every other client type, this class builds and runs the SQL itself.
''' </summary>
<DataContract()> _
Public Class SalesInvoice
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' The same constant is the DataRow column that DespatchId reads and writes, and the filter
    ''' column behind FilterArguments.DespatchId. Changing it therefore moves data access as well as
    ''' Find and combo display, and it must stay equal to FieldNames.DespatchId.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchID"
    Public Const ClassNameToText As String = "Sales Invoice"
    Public Const TABLE_NAME As String = "[dbo].[SalesInvoice]"
    'define the member variables here
    Private _despatch As Despatch
    ''' <summary>
    ''' Cached related objects (_despatch above and this one) belong to Despatch and AppUser. They
    ''' are created on first access and reopened only when the stored ID no longer matches the
    ''' foreign-key column.
    ''' </summary>
    Private _appUser As AppUser
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False, so the save stops before any SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' When True on a new record, the duplicate-count query in ValidateRecordUsingDatabase is
    ''' skipped; the timestamp check still runs. It defaults to False and has no effect on records
    ''' that have already been saved.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Base-class generic code gets this class's FilterArguments, so any filter it builds starts
    ''' with the default DeletedDate parameter that the nested class's constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sMemberName As String = String.Empty
        sMemberName = m.Name
        ' Property names are matched exactly as written in each Case. "ID" maps to the key column
        ' SalesInvioceID. Any property not listed, such as Despatch, AppUser or the child lists,
        ' throws NotSupportedException, so a new persisted property needs its own Case here before
        ' filter expressions can use it.
        Select Case sMemberName
            'NB. For Dapper Object Framework we need to be able to
            'handle ALL properties. This can be done by extending
            'this method to handle the properties as required.
            Case "ID"
                Return "SalesInvioceID"
            Case "SalesInvoiceDate"
                Return "SalesInvoiceDate"
            Case "DespatchId"
                Return "DespatchID"
            Case "AppUserId"
                Return "AppUserID"
            Case "Exported"
                Return "Exported"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ExportedFileName"
                Return "ExportedFileName"
            Case "ExportedDateTime"
                Return "ExportedDateTime"
            Case Else
                Throw New NotSupportedException("Using the property '" & sMemberName & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Standard Methods and Properties - Override as required"

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Delegates to UniqueDescription, so calling ToString opens the Despatch record and can
        ' throw the ApplicationException raised when that open fails.
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so the first length check never adds a separator. The
            ' result is always "<despatch description>, <DeletedDate short date>"; for example
            ' "D-100" with a DeletedDate gives "D-100, " followed by that date.
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.Despatch.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.DeletedDate.ToShortDateString)
            Return sb.ToString
        End Get
    End Property

    'Return the field that should be used for the search Find
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    'Return the Primary Key Field Name
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' PrimaryKeyFieldName and ValueMember both return the identity column, so combo values
            ' are invoice IDs while DisplayMember shows the despatch column.
            Return FieldNames.SalesInvioceId
        End Get
    End Property

    'Return the ID field which is used for Combo Values. (This would normally be the Primary Key)
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.SalesInvioceId
        End Get
    End Property

    'Return the field to be used for Combo Display
    'NB. In reality this is often the same as the FindMember
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    'Return the table name used by the class
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            'Determine if the object has been updated
            'Override if necessary
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    'Property to return the Id (or Unique identifier) 
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, which is also the column default for new rows. Callers
            ' treat 0 as "not yet saved" (OpenRecord, DeleteRecord and RecordData all test for it)
            ' until SaveRecord stores the ReturnId.
            If IsDBNull(Me.mDataRow.Item(FieldNames.SalesInvioceId)) Then
                Return 0
            Else
                Return Me.mDataRow.Item(FieldNames.SalesInvioceId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter reports as 0, so
            ' clearing the ID makes the record look unsaved again.
            If value Is Nothing OrElse IsDBNull(value) Then
                Me.mDataRow.Item(FieldNames.SalesInvioceId) = DBNull.Value
            Else
                Me.mDataRow.Item(FieldNames.SalesInvioceId) = value
            End If
        End Set
    End Property
#End Region

#Region "Custom Business Properties and Methods"

    <RadPropertyKey(TABLE_NAME, FieldNames.SalesInvoiceDate)> _
    <Required(ErrorMessage:="Date is required")> _
    <DisplayName("Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property SalesInvoiceDate() As Date
        Get
            ' The column defaults to Constants.EmptyDateValue in mDataTableInit, so a row from
            ' AddNew always has a date to cast. ValidateRecord rejects that default value as "not
            ' specified".
            Return CDate(Me.mDataRow.Item(FieldNames.SalesInvoiceDate))
        End Get
        Set(ByVal value As Date)
            Me.mDataRow.Item(FieldNames.SalesInvoiceDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DespatchId)> _
    <Required(ErrorMessage:="Despatch is required")> _
    <DisplayName("Despatch")> _
    <UIHint("DDLDespatchs")> _
    <RadListFilter(True, 0)> _
    Public Property DespatchId() As Integer
        Get
            ' New rows hold -1 here from the column default; the Despatch property treats -1 as
            ' "no despatch" and gives a blank record instead of opening one.
            Return CInt(Me.mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            Me.mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property Despatch() As Despatch
        Get
            'Must be done as Lazy Initialization
            If _despatch Is Nothing Then
                _despatch = New Despatch(Me.mSysArgs, Me.mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                ' The cache reloads only when its ID differs: with DespatchId changed from 5 to 7
                ' the cached ID 5 fails the test and OpenRecord(7) runs, while a second read with
                ' 7 reuses the object. The With block evaluated _despatch once, so
                ' .ClassNameAsWords in the Throw still reads the original object after the field
                ' is set to Nothing. The cleared cache makes the next access retry.
                If CInt(_despatch.ID) <> Me.DespatchId Then
                    If Me.DespatchId = -1 Then
                        _despatch.AddNew()
                    Else
                        Dim rtn As IMethodResult = _despatch.OpenRecord(Me.DespatchId)
                        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.AppUserId)> _
    <Required(ErrorMessage:="App User is required")> _
    <DisplayName("App User")> _
    <UIHint("DDLAppUsers")> _
    <RadListFilter(True, 0)> _
    Public Property AppUserId() As Integer
        Get
            Return CInt(Me.mDataRow.Item(FieldNames.AppUserId))
        End Get
        Set(ByVal value As Integer)
            Me.mDataRow.Item(FieldNames.AppUserId) = value
        End Set
    End Property

    Public ReadOnly Property AppUser() As AppUser
        Get
            'Must be done as Lazy Initialization
            If _appUser Is Nothing Then
                _appUser = New AppUser(Me.mSysArgs, Me.mDbTransaction)
                _appUser.AddNew()
            End If
            With _appUser
                ' Works the same way as Despatch: -1 gives a blank AppUser, a different ID reopens
                ' it, and a failed open clears the cache and throws with the provider's error
                ' message.
                If CInt(_appUser.ID) <> Me.AppUserId Then
                    If Me.AppUserId = -1 Then
                        _appUser.AddNew()
                    Else
                        Dim rtn As IMethodResult = _appUser.OpenRecord(Me.AppUserId)
                        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                            _appUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _appUser
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.Exported)> _
    <UIHint("CheckBox")> _
    <DisplayName("Exported")> _
    Public Property Exported() As Boolean
        Get
            ' The column defaults to False, so a new invoice starts as not exported.
            Return CBool(Me.mDataRow.Item(FieldNames.Exported))
        End Get
        Set(ByVal value As Boolean)
            Me.mDataRow.Item(FieldNames.Exported) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(Me.mDataRow.Item(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' In VB, comparing a Date with Nothing compares it with the default Date, so both the
            ' default date and Constants.EmptyDateValue are stored as EmptyDateValue.
            ' RecordIsDeleted is recalculated on every set, which keeps the base class's deleted
            ' flag in step with the column; any other date marks the record deleted.
            If value = Nothing Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = Not (value = Constants.EmptyDateValue)
            Me.mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit and is not in the INSERT list, so it is
            ' DBNull until AddNew sets it to the local time or a read brings back the database
            ' value. DateTime.MinValue stands in for DBNull.
            If IsDBNull(Me.mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return DateTime.MinValue
            Else
                Return CDate(Me.mDataRow.Item(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' New rows hold DBNull, read here as Nothing. An insert fills the value from the
            ' ConcurTimeStamp output parameter, and an update sends it as the WHERE condition and
            ' then replaces it with the value the database returns.
            If IsDBNull(Me.mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return Me.mDataRow.Item(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            Me.mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ExportedFileName)> _
    <DisplayName("Exported File Name")> _
    <StringLength(50)> _
    Public Property ExportedFileName() As String
        Get
            ' The column defaults to "" and the setter trims its input; VB's Trim returns "" for
            ' Nothing. StringLength(50) is an attribute only, and ValidateRecord does not check
            ' it.
            Return CStr(Me.mDataRow.Item(FieldNames.ExportedFileName))
        End Get
        Set(ByVal value As String)
            Me.mDataRow.Item(FieldNames.ExportedFileName) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ExportedDateTime)> _
    <DisplayName("Exported Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property ExportedDateTime() As Date
        Get
            Return CDate(Me.mDataRow.Item(FieldNames.ExportedDateTime))
        End Get
        Set(ByVal value As Date)
            Me.mDataRow.Item(FieldNames.ExportedDateTime) = value
        End Set
    End Property


    ''' <summary>
    ''' Each get builds a new manager and runs a new query for the current ID, passing
    ''' CreatedDateTime as the second argument. Nothing is cached, so a caller that loops should
    ''' keep the returned list. SalesInvoiceLines and SalesInvoicePalletSummarys below follow the
    ''' same pattern.
    ''' </summary>
    Public ReadOnly Property SalesInvoiceHandlingUnitSummarys As List(Of SalesInvoiceHandlingUnitSummary)
        Get
            Dim itmMgr As New SalesInvoiceHandlingUnitSummary(Me.mSysArgs, Me.mDbTransaction)
            Return itmMgr.ListAsSalesInvoiceHandlingUnitSummarysBySalesInvoiceId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SalesInvoiceLines As List(Of SalesInvoiceLine)
        Get
            Dim itmMgr As New SalesInvoiceLine(Me.mSysArgs, Me.mDbTransaction)
            Return itmMgr.ListAsSalesInvoiceLinesBySalesInvoiceId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SalesInvoicePalletSummarys As List(Of SalesInvoicePalletSummary)
        Get
            Dim itmMgr As New SalesInvoicePalletSummary(Me.mSysArgs, Me.mDbTransaction)
            Return itmMgr.ListAsSalesInvoicePalletSummarysBySalesInvoiceId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Standard Data Methods - Required for Security"

    Public Overrides Sub AddNew()
        ' Resets the state that SaveRecord reads: mbIsNew selects INSERT, and OldId 0 means no
        ' existing row. CreateDataRow supplies the mDataTableInit defaults, then CreatedDateTime
        ' takes the local time and DeletedDate the empty value, so the record starts as not
        ' deleted. The _despatch and _appUser caches are not cleared; they reload on their next
        ' access because of the ID comparison.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        Me.mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        Me.mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' The other column values are kept, but the key is set to 0 and the record is marked new,
        ' so the next SaveRecord inserts a copy. The copied ConcurTimeStamp is unused because
        ' inserts treat that parameter as output only.
        mbIsNew = True
        OldId = 0
        'Set Unique field values here...
        mDataRow.Item(FieldNames.SalesInvioceId) = 0
    End Sub

    'Return True if a record matching the filter conditions exists on the database, or False if it does not. 
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value is converted with CInt, so a
    ''' non-numeric value throws. ClearFilterParameters runs after the constructor has added its
    ''' default DeletedDate parameter and before the ID condition is set.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        'Initialise a blank row for saving databasetable data
        Dim dt As System.Data.DataTable = New SalesInvoice(Me.mSysArgs, Me.mDbTransaction).mDataTable
        ' A throwaway SalesInvoice supplies a row with this class's schema and defaults, and the
        ' base fills dataRow using the column list from FieldNames.ToArray.
        Dim mainDataRow As System.Data.DataRow = dt.NewRow
        MyBase.InitDataRow(dataRow, mainDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        'Make sure all fieldnames are included. I.E. if you add anything to the FieldNames class 
        ' that is used for standard data access
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        'Open a record based on its ID (or Unique Identifier)  
        'Make sure that you sanitize the value being passed 

        '- Check that the Id being passed is not 0. 
        '- Set the appropriate database field name to the Unique Identifier. 
        '- Do not leave this method without an explicit return code

        If CInt(value) = 0 Then
            ' An ID of 0 returns a Warning with no database call. Non-numeric values throw from
            ' CInt before this check returns.
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        'Open a record based on the filter parameters passed in 
        'NB. You can add as many additional methods as you like in the same form (I.E. OpenRecordByField1Field2(value1, value2) that builds the filters and calls this method.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByDespatchIdDeletedDate(ByVal despatchId As Integer, ByVal deletedDate As Date) As IMethodResult
        ' Filters on the same DespatchId and DeletedDate pair that ValidateRecordUsingDatabase and
        ' FetchListTestUnique treat as the unique key, so at most one saved row should match.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DespatchId = despatchId
            .DeletedDate = deletedDate
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForDespatchIdDeletedDate(ByVal despatchId As Integer, ByVal deletedDate As Date) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DespatchId = despatchId
            .DeletedDate = deletedDate
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim rtn As IMethodResult = New MethodResult
        ' The action is fixed before saving because mbIsNew becomes False after a successful
        ' insert, and both the audit entry and the broadcast need Add rather than Change.
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Change
        End If
        Select Case MyBase.mSysArgs.ClientType
            ' Remote client types hand the whole save to DalvaVanProvider, which fills
            ' rtnM.ErrorMessage by reference. No local validation, change check, audit or OldId
            ' update happens on this path.
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Combined
                Dim rtnM As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, rtnM.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, Me.ID)
                    rtnM.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtnM.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return rtnM
            Case Else
                ' ReOpenRequired is reset on every attempt and becomes True only when the UPDATE
                ' matches no row, telling the caller to reload before editing again.
                ReOpenRequired = False
                ' Field rules are checked first, then the database-dependent checks append to the
                ' same list, and any error returns every message without writing. The unchanged
                ' case still pays for these validation queries before it returns Success.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()

                'Check for any duplicate records
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        Dim cmdSave As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' A timestamp mismatch after validation still fails safely here. If two
                        ' users both load timestamp T1 and user A saves (the row now has T2), user
                        ' B's UPDATE with ConcurTimeStamp = T1 affects 0 rows and returns
                        ' ConcurrencyError, leaving B's row uncommitted.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, cmdSave) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        Else
                            If mbIsNew Then
                                ' Only inserts read ReturnId, which holds SCOPE_IDENTITY() from
                                ' the INSERT batch; updates already have their key.
                                mDataRow.Item(FieldNames.SalesInvioceId) = CInt(mDb.GetParameterValue(cmdSave, "ReturnId"))
                            End If
                            ' FieldNames.ConcurTimeStamp is a non-empty constant, so this branch
                            ' always runs. Storing the new timestamp is what lets the next
                            ' UPDATE's WHERE clause match this row.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmdSave, "ConcurTimeStamp")
                            End If
                            'Update Audit Trail
                            Me.SaveRecordAudit(action)
                            'Clear the ColumnChanged flag
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then Broadcast(action, Me.ID)
                            ' OldId is moved to the saved ID so the next UPDATE's @WhereId and
                            ' IsTimeStampCurrent both target this row.
                            OldId = ID 'Reset OldId so that it is the same
                            mbIsNew = False
                            rtn.Result = IMethodResult.MethodResultStatus.Success 'Successful save of the record
                        End If
                    Catch ex As Exception
                        ' Any exception becomes a failure result. AcceptChanges has not run and
                        ' mbIsNew is unchanged, so a retry repeats the same INSERT or UPDATE.
                        rtn = New MethodResult("Error Saving Sales Invoice", ex)
                    End Try
                End If
                Return rtn
        End Select

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case MyBase.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Combined
                Dim rtnM As New MethodResult
                ' The provider reports success as a Boolean and fills the error message by
                ' reference, and the result is mapped onto Success or Failure.
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rtnM.ErrorMessage) Then
                    rtnM.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtnM.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return rtnM
            Case Else
                ' Locally, the checked loop adds and saves a new record (without broadcasting)
                ' whenever RecordExists returns False. The unchecked loop force-deletes each
                ' existing row whose ID is listed. The first failing result is returned at once,
                ' so work already done in either loop stays in place unless an enclosing
                ' mDbTransaction is rolled back.
                Dim myParentId As Integer = CInt(parentId)
                'This code assumes that ChildId records need to be created prior to Save being 
                'called from an Editor.
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For n As Integer = 0 To checkedValues.Length - 1
                        Dim myChildId As Integer = CInt(checkedValues(n))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim rtnX As IMethodResult = SaveRecord(False)
                            If rtnX.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return rtnX
                            End If
                        End If
                    Next
                    For n As Integer = 0 To unCheckedValues.Length - 1
                        Dim myChildId As Integer = CInt(unCheckedValues(n))
                        .ClearFilterParameters()
                        .Id = myChildId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, so later
                            ' deletes made through the same object are forced as well.
                            Me.EnforceDelete = True 'Force the deletion of the record regardless of record keeping methodology
                            Dim rtnX As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If rtnX.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return rtnX
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    'Return SQL that will save the record.
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim retCmd As System.Data.Common.DbCommand
        ' The SQL shape follows mbIsNew while the parameter directions follow bIsInsert;
        ' SaveRecord passes mbIsNew for both, so they agree.
        If mbIsNew Then
            retCmd = CreateInsertDbCommand(myDb)
        Else
            retCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, retCmd, bIsInsert)
        Return retCmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim savSql As New StringBuilder
        ' The column list and the VALUES list are in the same order, and each @name must match a
        ' parameter added in SaveRecordDbCommandCreateAddParameters, for example @DespatchID from
        ' FieldNames.DespatchId. The ID, CreatedDateTime and ConcurTimeStamp columns are left to
        ' the database.
        savSql.Append("INSERT INTO [dbo].[SalesInvoice](")
        savSql.Append("SalesInvoiceDate")
        savSql.Append(", ")
        savSql.Append(FieldNames.DespatchId)
        savSql.Append(", ")
        savSql.Append("AppUserID")
        savSql.Append(", ")
        savSql.Append("Exported")
        savSql.Append(", ")
        savSql.Append("DeletedDate")
        savSql.Append(", ")
        savSql.Append("ExportedFileName")
        savSql.Append(", ")
        savSql.Append("ExportedDateTime")
        savSql.Append(") VALUES(")
        savSql.Append(" " & "@SalesInvoiceDate")
        savSql.Append(", ")
        savSql.Append("@DespatchID")
        savSql.Append(", ")
        savSql.Append("@AppUserID")
        savSql.Append(", ")
        savSql.Append("@Exported")
        savSql.Append(", ")
        savSql.Append("@DeletedDate")
        savSql.Append(", ")
        savSql.Append("@ExportedFileName")
        savSql.Append(", ")
        savSql.Append("@ExportedDateTime")
        ' SCOPE_IDENTITY() returns the identity created by this INSERT in this batch, and the
        ' trailing SELECT copies it and the row's new timestamp into the output parameters that
        ' SaveRecord reads.
        savSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoice] WHERE SalesInvioceID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(savSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim savSql As New StringBuilder
        savSql.Append("UPDATE [dbo].[SalesInvoice] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause uses OldId
        ' rather than ID, so the row updated is the one that was loaded even if ID was changed in
        ' memory.
        savSql.Append(SaveRecordUpdateSQLGet)
        savSql.Append(" WHERE SalesInvioceID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The second statement returns the timestamp after the update; @ReturnId is simply
        ' @WhereId, because updates keep their key.
        savSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoice] WHERE SalesInvioceID=@WhereId")
        Dim retCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(savSql.ToString)
        myDb.AddInParameter(retCmd, "WhereId", DbType.Int32, OldId)
        Return retCmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.SalesInvoiceDate, DbType.DateTime, SalesInvoiceDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DespatchId, DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, FieldNames.AppUserId, DbType.Int32, AppUserId)
        myDb.AddInParameter(myDbCommand, FieldNames.Exported, DbType.Boolean, Exported)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.ExportedFileName, DbType.String, ExportedFileName)
        myDb.AddInParameter(myDbCommand, FieldNames.ExportedDateTime, DbType.DateTime, ExportedDateTime)
        ' The timestamp parameter is added straight onto the SqlCommand, so the command must be a
        ' SqlCommand or the cast throws. Inserts mark it Output only; updates make it InputOutput,
        ' sending the loaded timestamp into the WHERE clause and receiving the new one.
        Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then 'Insert
            param.Direction = Global.System.Data.ParameterDirection.Output
        Else
            param.Direction = Global.System.Data.ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' ReturnId is declared as output for both statements, so SaveRecord can read it after
        ' either kind of save.
        myDb.AddOutParameter(myDbCommand, "ReturnId", Global.System.Data.DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Each error is keyed by its column name so the caller can attach the message to the
        ' matching field. The checks are for EmptyDateValue and for 0 on the two IDs.
        If Me.SalesInvoiceDate = Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult(FieldNames.SalesInvoiceDate, "Date must be specified."))
        End If
        If Me.DespatchId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
        End If
        If Me.AppUserId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.AppUserId, "App User must be specified."))
        End If
        Return errors
    End Function

    'A method to check for invalid field values that are dependent on what is saved in the database
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Duplicates are counted only when the record is already saved or SkipDbUniquesness is
        ' False. The key is DespatchId plus DeletedDate, with the record's own ID excluded. For
        ' example, if invoice 10 is active for despatch 42, a new invoice (ID 0) for 42 with the
        ' same DeletedDate counts 1 and fails, while re-saving invoice 10 counts 0 because of Id
        ' <> 10.
        If Not (Me.SkipDbUniquesness And Me.IsNew) Then
            Dim FilterArgs As New FilterArguments()
            FilterArgs.DespatchId = Me.DespatchId
            FilterArgs.DeletedDate = Me.DeletedDate
            FilterArgs.Id("<>") = Me.ID
            Dim iCnt As Integer
            ' COUNT on the key column with the filter's WHERE conditions; ExecuteScalar returns
            ' the fallback 0 given here.
            Using cmdDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, FilterArgs, "SELECT COUNT(" & FieldNames.Id & ") AS Tally FROM " & TABLE_NAME & " ")
                iCnt = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmdDbCommand, 0)
            End Using
            If iCnt > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.Id, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If
        ' Runs whatever the uniqueness setting is, so a stale timestamp blocks the save here
        ' before the UPDATE is tried.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is never empty, so the early return is never taken; the check looks up the
        ' row by OldId together with the timestamp held in memory.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'Delete the record where Id determined by the value parameter
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.SalesInvioceId & " has not been specified.")
        Else
            Select Case MyBase.mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Combined
                    Dim rtnM As New MethodResult()
                    ' The remote path passes the current EnforceDelete flag and ignoreWarnings,
                    ' and the provider reports its error by reference.
                    If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, MyBase.EnforceDelete, rtnM.ErrorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        rtnM.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        rtnM.Result = IMethodResult.MethodResultStatus.Failure
                    End If
                    Return rtnM
                Case Else
                    Try
                        ' Opening the record also loads this instance, which DeleteChildren relies
                        ' on because it reads ID for the approval filter.
                        Dim rtn As IMethodResult = OpenRecord(value)

                        'Note: Check that the relevant records have been physically deleted
                        If rtn.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not (EnforceDelete) Then 'Client Record not already set as 'physically' deleted
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If

                        'Check OpenRecord result
                        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return rtn
                        End If

                        ' The ignoreWarnings argument passed to DeleteRecord is not used here;
                        ' True is always passed, so only errors block the delete.
                        rtn = DeleteRecordOK(value, True)
                        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return rtn
                        End If

                        'Note: Delete all children (All of the lines) before deleting the parent record
                        rtn = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return rtn
                        End If

                        'Create filters to identify the correct record to delete
                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = value
                        End With
                        Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                        End Using

                        ' Set only after the delete command returns. If it throws, control moves
                        ' to Catch with this flag and the audit untouched.
                        RecordIsDeleted = True

                        DeleteRecordAudit()
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' Only a SqlException with exactly this Number gets the message
                        ' built by CreateForeignKeyConstraintErrorMessage. Every other
                        ' failure, including other SqlExceptions, gets the generic message
                        ' below.
                        If TypeOf (ex) Is SqlClient.SqlException Then
                            If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                                Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            End If
                        End If
                        Return New MethodResult("Error Deleting 'Sales Invoice' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim rtn As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Combined
                ' The remote provider fills both messages by reference. A False result maps to
                ' Warning, not Failure, so callers that compare against Success also stop on it.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rtn.ErrorMessage, rtn.WarningMessage, ignoreWarnings) Then
                    rtn.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtn.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return rtn
            Case Else
                ' Locally the order is: an error message blocks; ignoreWarnings returns a new
                ' Success; a warning message returns the Warning; otherwise Success. The result
                ' starts as Warning so each branch must set or replace it.
                Dim sClassNameAsWords As String = Me.ClassNameAsWords
                If Len(rtn.ErrorMessage) > 0 Then
                    Return rtn
                ElseIf ignoreWarnings Then
                    'Implement any additional validation here (Errors block deletion of record)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(rtn.WarningMessage) > 0 Then
                    Return rtn
                Else
                    'Implement any additional validation here (Warning Only)
                    rtn.Result = IMethodResult.MethodResultStatus.Success
                    Return rtn
                End If
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base receives a new SalesInvoice built with mSysArgs only, without this instance's
        ' mDbTransaction.
        Return MyBase.DeleteRecordsByIds(New SalesInvoice(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        'Only use if the records can be totally deleted from the table (No Record Keeping) 
        'Typically used if records are being regenerated and deleted after this procedure.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    'Delete any children for the specified record then delete the record itself
    'This MUST be done within the DeleteRecord method itself so it will be done as a transaction
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The order is handling-unit summaries, lines, pallet summaries, then approvals. Each
        ' manager shares mDbTransaction and copies EnforceDelete, and the first non-Success result
        ' stops the sequence, leaving the later groups in place.
        Try
            'Delete any Children before deleting the record here
            Dim salesInvoiceHandlingUnitSummaryMgr As New SalesInvoiceHandlingUnitSummary(mSysArgs, mDbTransaction)
            salesInvoiceHandlingUnitSummaryMgr.EnforceDelete = Me.EnforceDelete
            Dim rtnHandlingUnitSummarys As IMethodResult = salesInvoiceHandlingUnitSummaryMgr.DeleteRecordsBySalesInvoiceId(CInt(value), broadCastEvents, ignoreWarnings)
            If rtnHandlingUnitSummarys.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rtnHandlingUnitSummarys
            End If

            Dim salesInvoiceLineMgr As New SalesInvoiceLine(mSysArgs, mDbTransaction)
            salesInvoiceLineMgr.EnforceDelete = Me.EnforceDelete
            Dim rtnLines As IMethodResult = salesInvoiceLineMgr.DeleteRecordsBySalesInvoiceId(CInt(value), broadCastEvents, ignoreWarnings)
            If rtnLines.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rtnLines
            End If

            Dim salesInvoicePalletSummaryMgr As New SalesInvoicePalletSummary(mSysArgs, mDbTransaction)
            salesInvoicePalletSummaryMgr.EnforceDelete = Me.EnforceDelete
            Dim rtnPalletSummarys As IMethodResult = salesInvoicePalletSummaryMgr.DeleteRecordsBySalesInvoiceId(CInt(value), broadCastEvents, ignoreWarnings)
            If rtnPalletSummarys.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rtnPalletSummarys
            End If

            Dim rtnApproval As IMethodResult = Nothing
            Dim approvalManager As New InvoiceApproval(mSysArgs, mDbTransaction)
            approvalManager.EnforceDelete = EnforceDelete
            Dim filterArgs As New InvoiceApproval.FilterArguments()
            filterArgs.InvoiceTypeId = InvoiceType.InvoiceTypeIndex.SalesInvoice
            ' Uses this instance's ID, not the value argument, so the approvals removed are those
            ' of the record last loaded; DeleteRecord's OpenRecord call keeps the two equal.
            filterArgs.InvoiceId = ID
            rtnApproval = approvalManager.BulkDeleteRecordsByFilterArguments(filterArgs, EnforceDelete)
            If rtnApproval.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rtnApproval
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Sales Invoice", ex)
        End Try
    End Function

#End Region

#Region "Named Deletes with Optional Arguments"

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' For forced deletes ClearFilterParameters runs straight after construction, removing the
        ' default DeletedDate parameter the constructor added. Otherwise that default stays in the
        ' delete filter next to the caller's condition.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Deletes every row matching the despatch through the base filter delete;
        ' DeleteRecordsByAppUserId below does the same for the user column.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DespatchId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.AppUserId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#Region "Re-Activate and Reactive Child Records"
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'ReActivate the Specified Record
        If FieldNames.DeletedDate.Length <> 0 Then
            ' A separate instance does the reactivation so this object's loaded row and flags are
            ' left as they were. A failed open or save throws ApplicationException, and children
            ' are then not reactivated.
            Dim itmMgr As New SalesInvoice(Me.mSysArgs, Me.mDbTransaction)
            Dim rtn As IMethodResult = itmMgr.OpenRecord(value)
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(rtn.ErrorMessage)
            End If
            ' The cut-off handed to the child lists is one minute before the parent's stored
            ' DeletedDate; a parent deleted at 14:05 gives 14:04. It is read before DeletedDate is
            ' cleared on the next line.
            Dim originalDeletedDate As Date = itmMgr.DeletedDate.AddMinutes(-1)
            ' Going through the property setter also turns RecordIsDeleted off before the save.
            itmMgr.DeletedDate = Constants.EmptyDateValue
            rtn = itmMgr.SaveRecord()
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(rtn.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'ReActive any related Child Records

        'Reactivate All SalesInvoiceHandlingUnitSummarys
        Dim salesInvoiceHandlingUnitSummaryMgr As New SalesInvoiceHandlingUnitSummary(Me.mSysArgs, Me.mDbTransaction)
        ' Each child group is listed by invoice ID and the cut-off date, and each child then
        ' reactivates itself through its own ReActivateRecord. Child results are not checked here,
        ' so a failure surfaces only as an exception from the child.
        Dim rowsHandlingUnitSummarys As List(Of SalesInvoiceHandlingUnitSummary) = salesInvoiceHandlingUnitSummaryMgr.ListAsSalesInvoiceHandlingUnitSummarysBySalesInvoiceId(CInt(value), originalDeletedDate)
        For Each handlingUnitSummary As SalesInvoiceHandlingUnitSummary In rowsHandlingUnitSummarys
            handlingUnitSummary.ReActivateRecord(handlingUnitSummary.ID)
        Next
        'Reactivate All SalesInvoiceLines
        Dim salesInvoiceLineMgr As New SalesInvoiceLine(Me.mSysArgs, Me.mDbTransaction)
        Dim rowsLines As List(Of SalesInvoiceLine) = salesInvoiceLineMgr.ListAsSalesInvoiceLinesBySalesInvoiceId(CInt(value), originalDeletedDate)
        For Each invoiceLine As SalesInvoiceLine In rowsLines
            invoiceLine.ReActivateRecord(invoiceLine.ID)
        Next
        'Reactivate All SalesInvoicePalletSummarys
        Dim salesInvoicePalletSummaryMgr As New SalesInvoicePalletSummary(Me.mSysArgs, Me.mDbTransaction)
        Dim rowsPalletSummarys As List(Of SalesInvoicePalletSummary) = salesInvoicePalletSummaryMgr.ListAsSalesInvoicePalletSummarysBySalesInvoiceId(CInt(value), originalDeletedDate)
        For Each palletSummary As SalesInvoicePalletSummary In rowsPalletSummarys
            palletSummary.ReActivateRecord(palletSummary.ID)
        Next

    End Sub


#End Region


#Region "FetchList"

    'Note: The FetchList code can be used as standard. (As the actual return class is a DataTable)

    'Return records for the Combo Control Values
    Public Function SalesInvoices() As System.Linq.IQueryable(Of SalesInvoice)
        Return SalesInvoices(New FilterArguments)
    End Function

    Private Function SalesInvoices(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of SalesInvoice)
        ' Each DataRow becomes its own SalesInvoice through OpenRecordByDataRow, sharing this
        ' transaction. AsQueryable over an array means any LINQ applied afterwards runs in memory,
        ' not as SQL.
        Dim list As New List(Of SalesInvoice)
        Dim dt As DataTable
        Dim sqlSelect As String = "SELECT  SalesInvioceID, SalesInvoiceDate, DespatchID, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExportedFileName, ExportedDateTime FROM [dbo].[SalesInvoice]"
        Dim sqlOrderBy As String = String.Empty
        Using cmdDBCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmdDBCommand)
        End Using
        Dim myItem As SalesInvoice
        For Each dr As DataRow In dt.Rows
            myItem = New SalesInvoice(Me.mSysArgs, Me.mDbTransaction)
            myItem.OpenRecordByDataRow(dr)
            list.Add(myItem)
        Next
        Return list.ToArray.AsQueryable()
    End Function

    'Return ADO Dataset for combo box use (See documentation to change works for Combo Box ValueMember and DisplayMember)
    'Return Active Records
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    'Create SQL for Select and Order By Clauses
    'NB. USE [dbo].[SalesInvoice].[Field]
    Const LIST_SQL As String = "SELECT SalesInvioceID, DespatchID As [Despatch] FROM [dbo].[SalesInvoice]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchID"

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sqlSelect As String
        Dim sqlFrom As String
        Dim sqlOrderBy As String
        Dim sqlWhere As String

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Combined
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument has a query; any other value throws
                ' SystemException before the database is reached. Remote client types skip this
                ' check and go to the provider.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' Returns the key plus DespatchID aliased as [Despatch], ordered by
                        ' DespatchID, and filtered by the WHERE clause built from filterArgs.
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlFrom = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sqlWhere = CreateWhereFromArrayList(filterArgs)
                Using myCommand As DbCommand = CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlFrom)
                    Return ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCommand)
                End Using
        End Select


    End Function

    'Return ADO Dataset for combo box use (See documentation to change works for Combo Box ValueMember and DisplayMember)
    'Return Active Records
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sqlSelect As String
        Dim sqlfrom As String
        Dim sqlorder As String
        Dim sqlwhere As String
        ' Runs locally for every client type. The empty case returns [ID] and [Date] ordered by
        ' invoice date ascending; any other OptionalStringArgument throws.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlfrom = ""
                sqlorder = ""
                sqlSelect = "SELECT  [dbo].[SalesInvoice].SalesInvioceID As [ID], [dbo].[SalesInvoice].SalesInvoiceDate AS [Date] FROM [dbo].[SalesInvoice]"
                sqlorder = " ORDER BY [dbo].[SalesInvoice].SalesInvoiceDate ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlwhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlwhere, sqlorder, sqlfrom)
    End Function

    'FetchList Test method to validate whether a record may be inserted/updated 
    '(i.e Check for unique records)
    'The FetchList test method should confirm that the data is uniqueness for the given key on the current datatable
    'NB.  Currently only ONE FETCHLISTTEST method may be created per businessclass
    'The FETCHLISTTEST method is called automatically by RadTextGrid where relevant.
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' The in-memory counterpart of the database check in ValidateRecordUsingDatabase uses the
        ' same DespatchId and DeletedDate key, so the two should change together.
        ' GetMappedFieldNames turns the names into the grid's column names before the comparison.
        Dim fieldList() As String = {FieldNames.DespatchId, FieldNames.DeletedDate}
        '- Use GetMappedFieldNames to create an array of mapped fields if the field names must be mapped to an unmapped db value
        '(for the purposes of Record Uniqueness these fields should match FetchList Properties)
        fieldList = GetMappedFieldNames(fieldList)
        Return IsRecordUniqueInDataTable(datTable, row, fieldList)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim sqlOrderBy As String = String.Empty
        Return FetchList(filterArgs, sqlOrderBy)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        'This is the standard method for providing Lists as required. 
        '- For RadScreens the definitive source is FetchList
        '- This allows for individual method functionality for special requirements.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        'Create SQL for Select and Order By Clauses
        'NB. Use fully qualified format [dbo].[TABLE_DATA].[Field] for all fields.

        Dim sqlFrom As String
        Dim sqlSelect As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs to Despatch and Core.AppUser drop any invoice whose DespatchID
                ' or AppUserID has no matching row. The column aliases ([ID], [Despatch], [App
                ' User] and so on) are the names screens bind to.
                sqlSelect = "SELECT [dbo].[SalesInvoice].SalesInvioceID AS [ID], [dbo].[SalesInvoice].SalesInvoiceDate AS [Date], [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], [dbo].[SalesInvoice].Exported AS [Exported], [dbo].[SalesInvoice].DeletedDate AS [Deleted Date], [dbo].[SalesInvoice].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[SalesInvoice].ExportedFileName AS [Exported File Name], [dbo].[SalesInvoice].ExportedDateTime AS [Exported Date Time] FROM [dbo].[SalesInvoice]  INNER JOIN dbo.[Despatch] ON [dbo].[SalesInvoice].[DespatchID] = dbo.[Despatch].[DespatchID] INNER JOIN Core.[AppUser] ON [dbo].[SalesInvoice].[AppUserID] = Core.[AppUser].[AppUserId]"
                sqlFrom = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlFrom)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        ' The local path has no named fetches, so every fetchName throws SystemException; only
        ' remote client types can return a DataSet here.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Client Or mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Combined Then
            Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        Else
            Select Case fetchName
                Case Else
                    Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
            End Select
        End If
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' The local path supports no method names; it returns False with errmsg set instead of
        ' throwing. The DataSet overload below behaves the same way.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Client Or mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Combined Then
            Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        Else
            Select Case methodName
                Case Else
                    errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                    Return False
            End Select
        End If
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Client Or mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Combined Then
            Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        Else
            Select Case fetchName
                Case Else
                    errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                    Return False
            End Select
        End If
    End Function

    'Same as ListAsDataTable but returns a Collection of SalesInvoice Objects
    'Instead of a Datatable
    Public Function ListAsSalesInvoices() As List(Of SalesInvoice)
        Return ListAsSalesInvoices(Nothing)
    End Function

    Private Function ListAsSalesInvoices(ByVal filterArgs As IFilterArguments) As List(Of SalesInvoice)
        ' Same query and row-to-object loop as SalesInvoices, but returns the List itself; the
        ' public overload passes Nothing as the filter.
        Dim list As New List(Of SalesInvoice)
        Dim dt As DataTable
        Dim sqlSelect As String = "SELECT  SalesInvioceID, SalesInvoiceDate, DespatchID, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExportedFileName, ExportedDateTime FROM [dbo].[SalesInvoice]"
        Dim sqlOrderBy As String = String.Empty
        Using cmdDBCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmdDBCommand)
        End Using
        Dim myItem As SalesInvoice
        For Each dr As DataRow In dt.Rows
            myItem = New SalesInvoice(Me.mSysArgs, Me.mDbTransaction)
            myItem.OpenRecordByDataRow(dr)
            list.Add(myItem)
        Next
        Return list
    End Function
#End Region


#Region "Named Methods with Optional Arguments (Fetches)"

    'Note: Activating these methods can cause issues if filters are not appropriately set for 'empty' parameters.
    Public Function SalesInvoicesByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of SalesInvoice)
        ' Each ByDespatchId, ByAppUserId and ByDeletedDate fetch sets DeletedDate with the ">="
        ' operator, keeping rows deleted on or after the given date, and adds the key condition
        ' before delegating to the matching list method.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
        End With
        Return SalesInvoices(filterArgs)
    End Function

    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoicesByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of SalesInvoice)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
        End With
        Return ListAsSalesInvoices(filterArgs)
    End Function

    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function SalesInvoicesByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of SalesInvoice)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AppUserId = value
        End With
        Return SalesInvoices(filterArgs)
    End Function

    Public Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AppUserId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoicesByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of SalesInvoice)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AppUserId = value
        End With
        Return ListAsSalesInvoices(filterArgs)
    End Function

    Public Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AppUserId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function SalesInvoicesByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of SalesInvoice)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return SalesInvoices(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoicesByDeletedDate(ByVal value As Date) As List(Of SalesInvoice)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsSalesInvoices(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "Record Count Methods"

    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts with the same filters as the named fetches, so a count and the matching list
        ' agree for the same arguments.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AppUserId = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region


#Region "Class Properties & Methods - Stored in hidden file unless CoolCode used"

    Public Sub New()
        'Leave blank for new instances of class. This allows DapperObjects to create new instances 
        'of this class as required.
        'The NewCommon Method should be used to define initial values when a new instance 
        'is invoked by 'user code'
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        ' Runs the base setup first, then sets the words used in messages such as DeleteRecord's
        ' warning and the related-record open errors. UsesDeletedDate switches the base into
        ' soft-delete mode.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    'Return SQL String to Open a Record By my DataReader
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        'This is used to return the properties for the particular instance of the class.
        'This also allows the class to be reconstituted from a record data dictionary.
        Get
            ' Converts the current row to a dictionary through the base helper; the setter accepts
            ' the same shape to rebuild an instance.
            Return DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            'Load the class from a Dictionary Array Object
            If mDataRow Is Nothing Then NewData()
            ' After the copy, OldId takes the loaded ID so the next UPDATE targets it. A key of 0
            ' marks the record as new, and RecordIsDeleted is recalculated from DeletedDate,
            ' because the dictionary does not carry those flags.
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            'Redefine other class variables that may not be in the dictionary array
            Me.mbIsNew = (CInt(mDataRow.Item(FieldNames.SalesInvioceId)) = 0)
            Me.RecordIsDeleted = Not (Me.DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Column defaults define a new record: key 0 (unsaved), despatch and user -1 (none
        ' chosen), dates EmptyDateValue, Exported False and an empty file name. CreatedDateTime
        ' has no default, and a Nothing default on ConcurTimeStamp is stored by DataColumn as
        ' DBNull.
        mDataTable = New System.Data.DataTable
        With mDataTable
            Dim c As DataColumn
            'Create the columns (fields for the database definition including Defaults)
            c = New DataColumn(FieldNames.SalesInvioceId, GetType(System.Int32))
            c.DefaultValue = 0
            .Columns.Add(c)
            c = New DataColumn(FieldNames.SalesInvoiceDate, GetType(System.DateTime))
            c.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(c)
            c = New DataColumn(FieldNames.DespatchId, GetType(System.Int32))
            c.DefaultValue = -1 'Appropriate for UIHint("ModuleReferenceId")
            .Columns.Add(c)
            c = New DataColumn(FieldNames.AppUserId, GetType(System.Int32))
            c.DefaultValue = -1 'Appropriate for UIHint("ModuleReferenceId")
            .Columns.Add(c)
            c = New DataColumn(FieldNames.Exported, GetType(System.Boolean))
            c.DefaultValue = False  'Appropriate for UIHint("CheckBox")
            .Columns.Add(c)
            c = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            c.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(c)
            c = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            'NB. Set this value on reading back from db since this is a calculated value
            .Columns.Add(c)
            c = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)
            c = New DataColumn(FieldNames.ExportedFileName, GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)
            c = New DataColumn(FieldNames.ExportedDateTime, GetType(System.DateTime))
            c.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(c)
        End With
    End Sub

#End Region


#Region "Customisation Code"


    Public Function GetDespatchLines(ByVal nDespatchID As Integer) As DataTable
        ' Reads the despatch's lines from the view, filtered by DespatchID through a single
        ' FilterParameter, and returns them as a DataTable; exceptions are rethrown to the caller.
        Dim sqlLines As String = "SELECT DespatchID, ProductId, FruitPerPack, Weight, Quantity, OrderLineID, PackQuantity, PricePerUnit, BatchId FROM vw_DespatchLinesForUpdate"
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(Me.mSysArgs, Torvovia.Core.SystemArguments).Db
        Dim filterArgs As New List(Of IFilterParameter)
        filterArgs.Add(New FilterParameter(FieldNames.DespatchId, DbType.Int32, nDespatchID))
        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            Dim myCommand As DbCommand = CreateCommand(Me.mSysArgs, Me.mDbTransaction, filterArgs, sqlLines, sqlWhere, "")
            dt = ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCommand)
        Catch ex As Exception
            Throw ex
        End Try
        Return dt
    End Function


    Public Function GetDespatchHandlingUnits(ByVal nDespatchID As Integer) As DataTable
        ' Same pattern as GetDespatchLines, returning each handling unit's quantity and charge
        ' rate for one despatch.
        Dim sqlHandlingUnits As String = "SELECT HandlingUnitID, Quantity, ChargeRate AS [Charge Rate] FROM dbo.DespatchHandlingUnitSummary"
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(Me.mSysArgs, Torvovia.Core.SystemArguments).Db
        Dim filterArgs As New List(Of IFilterParameter)
        filterArgs.Add(New FilterParameter(FieldNames.DespatchId, DbType.Int32, nDespatchID))
        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            Dim myCommand As DbCommand = CreateCommand(Me.mSysArgs, Me.mDbTransaction, filterArgs, sqlHandlingUnits, sqlWhere, "")
            dt = ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCommand)
        Catch ex As Exception
            Throw ex
        End Try
        Return dt
    End Function


    Public Function GetDespatchPallets(ByVal nDespatchID As Integer) As DataTable
        ' Same pattern again, returning each pallet type's quantity and charge rate for one
        ' despatch.
        Dim sqlPallets As String = "SELECT PalletTypeID, Quantity, ChargeRate AS [Charge Rate] FROM dbo.DespatchPalletSummary"
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(Me.mSysArgs, Torvovia.Core.SystemArguments).Db
        Dim filterArgs As New List(Of IFilterParameter)
        filterArgs.Add(New FilterParameter(FieldNames.DespatchId, DbType.Int32, nDespatchID))
        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            Dim myCommand As DbCommand = CreateCommand(Me.mSysArgs, Me.mDbTransaction, filterArgs, sqlPallets, sqlWhere, "")
            dt = ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCommand)
        Catch ex As Exception
            Throw ex
        End Try
        Return dt
    End Function

    Private Function CreateSubProductInvoiceLines(ByVal productDt As DataTable) As IMethodResult
        Try
            Dim orderLineManag As New ContractPackingInvoiceLine(Me.mSysArgs, Me.mDbTransaction)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Each property stores a condition keyed by table and column with an operator that defaults to
    ''' "=", so Id("&lt;&gt;") = 5 becomes a not-equal test. Getters return the stored value or a
    ''' type default (0, Date.MinValue, "" or Nothing) when no condition is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SalesInvioceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SalesInvioceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SalesInvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.SalesInvoiceDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.SalesInvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub SalesInvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Stores a from-and-to condition on one date column through the base SetDateRange; the
            ' deleted and exported date ranges below work the same way.
            SetDateRange(TABLE_NAME, FieldNames.SalesInvoiceDate, fromDate, toDate)
        End Sub

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Uses DISPLAY_FIELDNAME as the column, which must equal FieldNames.DespatchId for
                ' this filter to hit the despatch column.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.AppUserId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.AppUserId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property ExportedFileName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExportedFileName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExportedFileName, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ExportedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ExportedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.ExportedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub ExportedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.ExportedDateTime, fromDate, toDate)
        End Sub

        Public Sub New()
            ' Every new filter starts with the default DeletedDate parameter. Code that must reach
            ' all rows, such as RecordExists and GetDeleteFilterArguments under EnforceDelete,
            ' calls ClearFilterParameters first.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and SalesInvioceId hold the same column name; validation errors and the duplicate
        ''' count use Id, while row access and SQL use SalesInvioceId.
        ''' </summary>
        Public Const Id As String = "SalesInvioceID"
        Public Const SalesInvioceId As String = "SalesInvioceID"
        Public Const SalesInvoiceDate As String = "SalesInvoiceDate"
        Public Const DespatchId As String = "DespatchID"
        Public Const AppUserId As String = "AppUserID"
        Public Const Exported As String = "Exported"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ExportedFileName As String = "ExportedFileName"
        Public Const ExportedDateTime As String = "ExportedDateTime"
        ''' <summary>
        ''' The column order here matches ToArray and mDataTableInit. Adding a column means updating
        ''' all three, plus GetPropertysFieldName, the INSERT text and
        ''' SaveRecordDbCommandCreateAddParameters.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SalesInvioceID, SalesInvoiceDate, DespatchID, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExportedFileName, ExportedDateTime FROM [dbo].[SalesInvoice]"

        Public Shared Function ToArray() As String()
            ' GetFieldNames and InitDataRow take their column list from here, so a column missing
            ' from this array is skipped by base-class row copying.
            Return New String() {SalesInvioceId, SalesInvoiceDate, DespatchId, AppUserId, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExportedFileName, ExportedDateTime}
        End Function
    End Class

End Class
