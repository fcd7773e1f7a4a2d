' Keeps one debit note row in a single DataRow, mDataRow, with typed properties over its columns
' and cached accessors for the linked user, debit type and order. Most data operations branch on
' the client type: win and web clients hand saves, deletes, lists and generic operations to
' DalvaVanProvider, while the server path builds SQL against [dbo].[DebitNote] itself. A server
' save validates, checks the concurrency timestamp, runs a parameterised insert or update, reads
' back the key and timestamp, audits, broadcasts and queues the note's pallet lines for cost
' processing. Deleted state is tracked through DeletedDate and RecordIsDeleted. Deletes clear
' child records first, and reactivation clears the date and revives children deleted with the
' note. Extra queries feed cost calculation and debit amounts per order.
#Region "Imports..."
Imports System.ComponentModel
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DorleZa.DapperObjects
#End Region

<System.Runtime.Serialization.DataContract()>
Partial Public Class DebitNote
    Inherits BaseBusinessClass
    Implements IOperationalCostClass

    'This allow the import form to automatically find a key record that may already exist.
    Public Const DISPLAY_FIELDNAME As String = FieldNames.ExportedFileName
    'Create a human friendly name for the class for use in error reporting etc.
    Public Const ClassNameToText As String = "Debit Note"
    ''' <summary>
    ''' Schema-qualified table name, shared with the RadPropertyKey attributes below and with the
    ''' FilterArguments class, which qualifies every filter column with it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DebitNote]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    '''     Here you can create instances of any other business classes to be used as working variables.
    ''' </summary>
    Dim _appUser As AppUser
    ''' <summary>
    ''' _debitType and _order, like _appUser above, cache the objects behind the DebitType, Order
    ''' and AppUser properties; each is created on first read and reopened whenever its ID stops
    ''' matching the foreign key column.
    ''' </summary>
    Dim _debitType As DebitType
    Dim _order As Order
    ''' <summary>
    ''' Single error text that ValidateRecordUsingDatabase attaches to the ConcurTimeStamp field
    ''' when the stored row no longer carries the timestamp this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Default select for ListAsDataTable on the server path; CreateCommand combines it with the
    ''' where clause built from the filter and with LIST_SQL_ORDER_BY, so list rows come back sorted
    ''' by exported file name under the alias [Exported File Name].
    ''' </summary>
    Const LIST_SQL As String = "SELECT DebitNoteID, ExportedFileName As [Exported File Name] FROM [dbo].[DebitNote]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY ExportedFileName"

    ''' <summary>
    ''' Lets base-class code obtain the DebitNote-specific filter type, whose constructor already
    ''' adds the default deleted-date parameter.
    ''' </summary>
    Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its database column, e.g.
    ''' AppUserId maps to AppUserID and ID maps to DebitNoteID; navigation and list properties such
    ''' as Order or DebitNoteLines fall to Case Else and raise NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "DebitRef"
                Return FieldNames.DebitRef
            Case "DebitDate"
                Return FieldNames.DebitDate
            Case "AppUserId"
                Return FieldNames.AppUserId
            Case "Exported"
                Return FieldNames.Exported
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "Total"
                Return FieldNames.Total
            Case "DebitTypeId"
                Return FieldNames.DebitTypeId
            Case "Comment"
                Return FieldNames.Comment
            Case "OrderId"
                Return FieldNames.OrderId
            Case "Emailed"
                Return FieldNames.Emailed
            Case "ExportedFileName"
                Return FieldNames.ExportedFileName
            Case "ExportedDateTime"
                Return FieldNames.ExportedDateTime
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The description is just ExportedFileName, which ToString, FindMember and DisplayMember also
    ''' rely on; a new note whose file name is still the empty column default describes itself as an
    ''' empty string.
    ''' </summary>
    Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim sDescription As New Text.StringBuilder
            If sDescription.Length > 0 Then
                sDescription.Append(", ")
            End If

            sDescription.Append(ExportedFileName)

            Return sDescription.ToString

        End Get
    End Property

    Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both resolve to DebitNoteID, the same column that
    ''' FieldNames.Id names.
    ''' </summary>
    Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.DebitNoteId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.DebitNoteId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            'Compare the DB row with the current data in the OM.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, so CInt(ID) and the 0 tests in OpenRecord, RecordData and
    ''' DeleteRecord never meet DBNull; the setter stores DBNull for either Nothing or DBNull input.
    ''' </summary>
    Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.DebitNoteId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.DebitNoteId)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.DebitNoteId) = DBNull.Value
            Else
                mDataRow(FieldNames.DebitNoteId) = value
            End If

        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DebitRef), DisplayName("Debit Ref"),
     System.ComponentModel.DataAnnotations.StringLength(50),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Debit Ref is required")>
    Property DebitRef() As String
        Get
            ' Returned straight from the row; the column default is an empty string, so a new note
            ' yields "" rather than DBNull.
            Return mDataRow(FieldNames.DebitRef)
        End Get
        Set(value As String)
            ' Visual Basic Trim also turns Nothing into an empty string, so ValidateRecord's
            ' IsNullOrEmpty test rejects blank, whitespace-only and Nothing refs alike.
            mDataRow(FieldNames.DebitRef) = Trim(value)
        End Set
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.DebitDate), DisplayName("Debit Date"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Debit Date is required")>
    Property DebitDate() As Date
        Get
            ' Defaults to Constants.EmptyDateValue, which ValidateRecord treats as a debit date
            ' never entered.
            Return mDataRow(FieldNames.DebitDate)
        End Get
        Set(value As Date)
            mDataRow(FieldNames.DebitDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.AppUserId), DisplayName("App User"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="App User is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLAppUsers"), RadListFilter(True, 0)>
    Property AppUserId() As Integer
        Get
            ' The column default -1 marks an unselected user; the AppUser property opens a blank
            ' record for -1 and ValidateRecord rejects any value at or below 0.
            Return mDataRow(FieldNames.AppUserId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.AppUserId) = value
        End Set
    End Property

    Public ReadOnly Property AppUser As AppUser
        Get
            ' The first read creates the cached object on this note's system arguments and
            ' transaction and starts it as a blank new record.
            If _appUser Is Nothing Then
                _appUser = New AppUser(mSysArgs, mDbTransaction)
                _appUser.AddNew()
            End If
            With _appUser

                'Ensure current AppUser is open
                If CInt(.ID) <> AppUserId Then
                    ' A key of -1 resets the cached object to a blank record instead of trying to
                    ' open id -1.
                    If AppUserId = -1 Then
                        .AddNew()
                    Else
                        ' Any other mismatched key is opened, e.g. with AppUserId 12 and a cached
                        ' ID of 0 the user with id 12 is loaded and then reused until AppUserId
                        ' changes again.
                        Dim methodResult As IMethodResult = .OpenRecord(AppUserId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read starts afresh
                            ' instead of reusing the object whose open failed.
                            _appUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If

            End With

            Return _appUser

        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.Exported), DisplayName("Exported"),
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Property Exported() As Boolean
        Get
            Return mDataRow(FieldNames.Exported)
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.Exported) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayName("Deleted Date"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            ' Date.MinValue, the value of an unassigned Date, is normalised to
            ' Constants.EmptyDateValue so both mean not deleted.
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is kept in step here: any date other than EmptyDateValue marks the
            ' record deleted, which is how ReActivateRecord's reset to EmptyDateValue makes a note
            ' live again.
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayName("Created Date Time"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so it stays DBNull until AddNew stamps
            ' Date.Now or a stored row is loaded, and DBNull is reported as Date.MinValue; the
            ' column is not among the insert or parameter columns, so the value set in AddNew is
            ' not written by the insert.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get

    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), DisplayName("Concur Time Stamp"),
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Nothing while the column is DBNull, as on a new note; after each server save
            ' SaveRecord copies the value returned through @ConcurTimeStamp back here so the next
            ' update can match it.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.Total), DisplayName("Total"),
     System.ComponentModel.DataAnnotations.StringLength(12)>
    Property Total() As Decimal
        Get
            Return mDataRow(FieldNames.Total)
        End Get
        Set(value As Decimal)
            mDataRow(FieldNames.Total) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DebitTypeId), DisplayName("Debit Type"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Debit Type is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLDebitTypes"), RadListFilter(True, 0)>
    Property DebitTypeId() As Integer
        Get
            Return mDataRow(FieldNames.DebitTypeId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.DebitTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching and reopen rules as AppUser, keyed on DebitTypeId: -1 gives a blank record, any
    ''' other mismatch reopens, and a failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property DebitType As DebitType
        Get
            If _debitType Is Nothing Then
                _debitType = New DebitType(mSysArgs, mDbTransaction)
                _debitType.AddNew()
            End If
            With _debitType

                'Ensure current DebitType is open
                If CInt(.ID) <> DebitTypeId Then
                    If DebitTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(DebitTypeId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _debitType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If

            End With

            Return _debitType

        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.Comment), DisplayName("Comment"),
     System.ComponentModel.DataAnnotations.DataTypeAttribute(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
    Property Comment() As String
        Get
            Return mDataRow(FieldNames.Comment)
        End Get
        Set(value As String)
            ' Trimmed like DebitRef, so Nothing is stored as an empty string.
            mDataRow(FieldNames.Comment) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.OrderId), DisplayName("Order"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Order is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLOrders"), RadListFilter(True, 0)>
    Property OrderId() As Integer
        Get
            Return mDataRow(FieldNames.OrderId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.OrderId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching and reopen rules as AppUser, keyed on OrderId.
    ''' </summary>
    Public ReadOnly Property Order As Order
        Get
            If _order Is Nothing Then
                _order = New Order(mSysArgs, mDbTransaction)
                _order.AddNew()
            End If
            With _order

                'Ensure current Order is open
                If CInt(.ID) <> OrderId Then
                    If OrderId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(OrderId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _order = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If

            End With

            Return _order

        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.Emailed), DisplayName("Emailed"),
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Property Emailed() As Boolean
        Get
            Return mDataRow(FieldNames.Emailed)
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.Emailed) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ExportedFileName), DisplayName("Exported File Name"),
     System.ComponentModel.DataAnnotations.StringLength(50)>
    Property ExportedFileName() As String
        Get
            Return mDataRow(FieldNames.ExportedFileName)
        End Get
        Set(value As String)
            ' Trimmed on the way in, so UniqueDescription and the list column show the value
            ' without surrounding spaces.
            mDataRow(FieldNames.ExportedFileName) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ExportedDateTime), DisplayName("Exported Date Time"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property ExportedDateTime() As Date
        Get
            Return mDataRow(FieldNames.ExportedDateTime)
        End Get
        Set(value As Date)
            mDataRow(FieldNames.ExportedDateTime) = value
        End Set
    End Property

    ''' <summary>
    ''' Each read runs a fresh query through a new DebitNoteLine object and nothing is cached; this
    ''' note's key and CreatedDateTime are passed as the key and date arguments of the child's list
    ''' method.
    ''' </summary>
    Public ReadOnly Property DebitNoteLines As List(Of DebitNoteLine)
        Get
            Dim oDebitNoteLine As New DebitNoteLine(mSysArgs, mDbTransaction)

            Return oDebitNoteLine.ListAsDebitNoteLinesByDebitNoteId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same uncached pattern for operational cost lines, on the same transaction.
    ''' </summary>
    Public ReadOnly Property DebitNoteOperationalCosts As List(Of DebitNoteOperationalCost)
        Get
            Dim oDebitNoteSundryCost As New DebitNoteOperationalCost(mSysArgs, mDbTransaction)

            Return oDebitNoteSundryCost.ListAsDebitNoteOperationalCostsByDebitNoteId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same uncached pattern for debit pallets.
    ''' </summary>
    Public ReadOnly Property DebitPallets As List(Of DebitPallet)
        Get
            Dim oDebitPallet As New DebitPallet(mSysArgs, mDbTransaction)

            Return oDebitPallet.ListAsDebitPalletsByDebitNoteId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Starts a blank note: flags it new with OldId 0 so SaveRecord inserts, builds a fresh row
    ''' from the table's column defaults, then stamps the creation time and the not-deleted date.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        'DataRow defaults can now be set here if needed.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every column value of the loaded row but zeroes the key and marks it new, so the next
    ''' SaveRecord inserts a copy; the copied ConcurTimeStamp is then replaced by the insert's
    ''' output value.
    ''' </summary>
    Overrides Sub Clone()

        mbIsNew = True
        OldId = 0

        mDataRow(FieldNames.DebitNoteId) = 0

    End Sub

    Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no key, so it short-circuits to False; otherwise the lookup filters on the key
    ''' together with the constructor's default deleted-date parameter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .Id() = value
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Create an ADO data row object within the one and only table in a new data set.
    ''' Initialise all data values using a combination of defaults from the live database the
    ''' hardcoded defaults in the DOM and information from the UI in the 2nd parameter dataRow
    ''' if it has been passed (not nothing).
    ''' Note: Only fields that exist in the UI screen can be initialised in this way.
    ''' </summary>
    ''' <param name="dataRow">Create new DataRow using live DB column defaults.</param>
    Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' Create new DataRow using live DB column defaults.
        Dim myDataRow As DataRow = New DebitNote(mSysArgs, mDbTransaction).mDataTable.NewRow()

        ' Populate new Data Row using Live defaults and passed "dataRow" values.
        MyBase.InitDataRow(dataRow, myDataRow, FieldNames.ToArray())

    End Sub

    ''' <summary>
    ''' Integer-typed shortcut over the generic base lookup by code.
    ''' </summary>
    Overloads Function GetIdByCode(value As String) As Integer

        ' Return value
        Return GetIdByCode(Of Integer)(value)

    End Function

    ''' <summary>
    ''' Same array as FieldNames.ToArray, so the key is listed once under its Id alias.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        ' Return the one and only table columns
        Return FieldNames.ToArray()

    End Function

    Overloads Overrides Function OpenRecord(value As Object) As IMethodResult

        ' CInt turns Nothing into 0, so Nothing and 0 both get a failure result without a query; a
        ' DBNull value would make CInt throw instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .Id() = value
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Overloads Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()

    End Function

    Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim methodResult As IMethodResult = New MethodResult
        Dim saveAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is cleared once the insert succeeds,
        ' while the audit and the broadcast both need the original added-or-updated choice.
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.rAdded
        Else
            saveAction = IObjectEvents.zalbeRexAction.rUpdated
        End If

        ' Win and web clients hand the whole save to DalvaVanProvider. Validation, the
        ' concurrency check, audit and the cost queue below run only on the server path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient

                Dim methodResultData As New MethodResult
                ' The result's ErrorMessage is handed to the provider for its error text; a failed
                ' provider save is reported as DbRadGridError, and the broadcast fires only after
                ' success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResultData.ErrorMessage) Then

                    If broadCastEvents Then
                        'Notify the rest of the world of the changes
                        Broadcast(saveAction, ID)
                    End If
                    methodResultData.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResultData.Result = IMethodResult.MethodResultStatus.DbRadGridError
                End If

                Return methodResultData

            Case Else

                ' Cleared up front and set again only when the write affects no rows, so callers
                ' can tell a concurrency miss from other failures.
                ReOpenRequired = False

                Dim validateErrors As List(Of IValidateRecordResult) = ValidateRecord()   ' THIS CAN BE UPDATED WITH A CUSTOM FUNCTION IN THIS CLASS
                ' Database checks add to the same list, so field errors and a stale timestamp come
                ' back together in one result before any SQL is written.
                ValidateRecordUsingDatabase(validateErrors)

                If validateErrors.Count > 0 Then
                    Return New MethodResult(validateErrors)
                End If

                ' With no changes the save ends here: no SQL, audit, broadcast or cost queueing
                ' happens.
                If Not HasChanges Then
                    ' Nothing has changed, do not update, simply return success
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    'Save using Transaction
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE found no row with OldId and the
                    ' loaded timestamp, i.e. another save changed or removed it; ReOpenRequired
                    ' tells the caller to reload.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailureCouldNotUpdateRecord)
                    End If

                    'If successful then update values back in record.
                    If mbIsNew Then
                        ' On insert the new key comes from the @ReturnId output, which the insert
                        ' batch fills from SCOPE_IDENTITY().
                        mDataRow(FieldNames.DebitNoteId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    If "ConcurTimeStamp".Length > 0 Then
                        ' The refreshed timestamp is copied back so a later update matches the row
                        ' as just written; without it the next save on this object would fail the
                        ' concurrency check.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges, while the DataRow still holds its
                    ' original values beside the current ones.
                    SaveRecordAudit(saveAction)
                    ' AcceptChanges makes the current values the row's originals, so the saved
                    ' state is the new baseline for change detection.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        'Notify the rest of the world of the changes
                        Broadcast(saveAction, ID)
                    End If

                    ' After each successful server save the note's key is queued through
                    ' StoredCostsProcessQueue.QueueDebitNotePalletLines on the same transaction.
                    Dim costsQueue = New StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                    costsQueue.QueueDebitNotePalletLines({CInt(ID)})

                    ' OldId now holds the saved key, which CreateUpdateDbCommand and
                    ' IsTimeStampCurrent use to find the row on the next save.
                    OldId = ID
                    mbIsNew = False

                    methodResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception, including one from the audit, broadcast or queue, becomes an
                    ' error result; an exception before the OldId and mbIsNew updates leaves both
                    ' at their pre-save values.
                    methodResult = New MethodResult("Error Saving Debit Note", ex)
                End Try

                Return methodResult

        End Select

    End Function
    Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Dim childId As Integer
        Dim filter As DebitNote.FilterArguments
        Dim methodResultCheckList As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient

                Dim retVal = New MethodResult
                ' Win and web clients hand the whole check-list save, both lists included, to the
                ' provider and get DbRadGridError back on failure.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, retVal.ErrorMessage) Then
                    retVal.Result = IMethodResult.MethodResultStatus.Success
                Else
                    retVal.Result = IMethodResult.MethodResultStatus.DbRadGridError
                End If

                Return retVal

            Case Else

                ' A parentId that cannot be converted makes CInt throw before any record is
                ' touched.
                Dim parentRecordId As Integer = CInt(parentId)
                filter = New DebitNote.FilterArguments
                With filter

                    'Add any new requests
                    For Each childId In checkedValues
                        .ClearFilterParameters()

                        ' When the existence test fails a fresh record is started with AddNew and
                        ' saved without broadcasting; the first failed save ends the method with
                        ' that result.
                        If Not RecordExists(filter) Then
                            AddNew()
                            methodResultCheckList = SaveRecord(False)
                            If methodResultCheckList.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResultCheckList
                            End If
                        End If

                    Next

                    'Delete any unselected records.
                    For Each childId In unCheckedValues
                        .ClearFilterParameters()
                        ' Unchecked ids are deleted by key with broadcasts off and warnings
                        ' ignored; EnforceDelete is set on this instance first and remains set
                        ' after the method returns.
                        .Id() = childId
                        If RecordExists(filter) Then
                            EnforceDelete = True
                            methodResultCheckList = DeleteRecordsByFilterArguments(filter, False, True)
                            If methodResultCheckList.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResultCheckList
                            End If
                        End If
                    Next

                End With


        End Select
        ' Reached when both loops finish without an early return.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            'Compare the datarows values (and any user rules)
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Override default requirements for inserting / updateing a the dbCommand object for this specific record.
    ''' </summary>
    ''' <param name="bIsInsert"></param>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand

        ' The statement kind follows mbIsNew while parameter directions follow bIsInsert;
        ' SaveRecord builds the command while both still hold the same value.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim sSql As New Text.StringBuilder
        ' Column names and @ parameters are listed in the same order and must stay aligned with
        ' the parameters added in SaveRecordDbCommandCreateAddParameters; DebitNoteID,
        ' CreatedDateTime and ConcurTimeStamp are not written here.
        sSql.Append("INSERT INTO [dbo].[DebitNote](")
        sSql.Append(FieldNames.DebitRef)
        sSql.Append(", " & FieldNames.DebitDate)
        sSql.Append(", " & FieldNames.AppUserId)
        sSql.Append(", " & FieldNames.Exported)
        sSql.Append(", " & FieldNames.DeletedDate)
        sSql.Append(", " & FieldNames.Total)
        sSql.Append(", " & FieldNames.DebitTypeId)
        sSql.Append(", " & FieldNames.Comment)
        sSql.Append(", " & FieldNames.OrderId)
        sSql.Append(", " & FieldNames.Emailed)
        sSql.Append(", " & FieldNames.ExportedFileName)
        sSql.Append(", " & FieldNames.ExportedDateTime)
        sSql.Append(") VALUES(")
        sSql.Append(" @" & FieldNames.DebitRef)
        sSql.Append(", @" & FieldNames.DebitDate)
        sSql.Append(", @" & FieldNames.AppUserId)
        sSql.Append(", @" & FieldNames.Exported)
        sSql.Append(", @" & FieldNames.DeletedDate)
        sSql.Append(", @" & FieldNames.Total)
        sSql.Append(", @" & FieldNames.DebitTypeId)
        sSql.Append(", @" & FieldNames.Comment)
        sSql.Append(", @" & FieldNames.OrderId)
        sSql.Append(", @" & FieldNames.Emailed)
        sSql.Append(", @" & FieldNames.ExportedFileName)
        sSql.Append(", @" & FieldNames.ExportedDateTime)
        ' The batch reads back the new key through SCOPE_IDENTITY() and that row's ConcurTimeStamp
        ' into the two output parameters, which SaveRecord then copies into the row.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitNote] WHERE DebitNoteID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim sSql As New Text.StringBuilder

        sSql.Append("UPDATE [dbo].[DebitNote] SET ")
        ' SaveRecordUpdateSQLGet supplies the SET list; the WHERE pairs the key with the loaded
        ' timestamp, so a row changed since loading matches nothing and the update affects zero
        ' rows.
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE DebitNoteID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reads the row's current timestamp into the output parameter whether
        ' or not the update matched.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitNote] WHERE DebitNoteID=@WhereId")

        Dim myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId uses OldId, the key the row was loaded or last saved under, rather than the
        ' current ID column.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

        ' Each parameter is named after its FieldNames constant, which is what the @ names in the
        ' insert SQL refer to; values come through the typed properties, so trimmed strings and
        ' normalised dates are what gets written.
        myDb.AddInParameter(myDbCommand, FieldNames.DebitRef, DbType.String, Me.DebitRef)
        myDb.AddInParameter(myDbCommand, FieldNames.DebitDate, DbType.DateTime, Me.DebitDate)
        myDb.AddInParameter(myDbCommand, FieldNames.AppUserId, DbType.Int32, Me.AppUserId)
        myDb.AddInParameter(myDbCommand, FieldNames.Exported, DbType.Boolean, Me.Exported)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.Total, DbType.Decimal, Me.Total)
        myDb.AddInParameter(myDbCommand, FieldNames.DebitTypeId, DbType.Int32, Me.DebitTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.Comment, DbType.String, Me.Comment)
        myDb.AddInParameter(myDbCommand, FieldNames.OrderId, DbType.Int32, Me.OrderId)
        myDb.AddInParameter(myDbCommand, FieldNames.Emailed, DbType.Boolean, Me.Emailed)
        myDb.AddInParameter(myDbCommand, FieldNames.ExportedFileName, DbType.String, Me.ExportedFileName)
        myDb.AddInParameter(myDbCommand, FieldNames.ExportedDateTime, DbType.DateTime, Me.ExportedDateTime)

        ' The timestamp parameter is added through SqlCommand directly, so the Database object
        ' must produce SqlClient commands or the cast throws.
        Dim p = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert it is output only; on update it also carries the loaded timestamp into the
        ' WHERE clause and returns the new one.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If

        ' ReturnId receives SCOPE_IDENTITY() on insert and WhereId on update, so SaveRecord can
        ' read it either way.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'Validation of Field Values.
        ' Should only do "low" level validation, context specific validation should be done 
        ' outside of the business data object
        '  e.g. Should validate that "Name" has been entered, should check that invoice date 
        '  if before the fiancial year, should require a valid reason why it is before financial year

        Dim methodResultCheckList As New List(Of IValidateRecordResult)

        ' Add your record verification tests to this list.
        If String.IsNullOrEmpty(DebitRef) Then
            methodResultCheckList.Add(New ValidateRecordResult(FieldNames.DebitRef, "Debit Ref must be specified."))  ': Error.
        End If
        ' Constants.EmptyDateValue is the column default, so a debit date never assigned fails
        ' here.
        If DebitDate = Constants.EmptyDateValue Then
            methodResultCheckList.Add(New ValidateRecordResult(FieldNames.DebitDate, "Debit Date must be specified."))  ': Error.
        End If
        ' AppUserId and OrderId are rejected when 0 or less, which includes the -1 column default.
        If AppUserId <= 0 Then
            methodResultCheckList.Add(New ValidateRecordResult(FieldNames.AppUserId, "App User must be specified."))  ': Error.
        End If
        ' DebitTypeId follows the same rule as AppUserId and OrderId, so its -1 default fails as
        ' unselected.
        If DebitTypeId <= 0 Then
            methodResultCheckList.Add(New ValidateRecordResult(FieldNames.DebitTypeId, "Debit Type must be specified."))  ': Error.
        End If
        If OrderId <= 0 Then
            methodResultCheckList.Add(New ValidateRecordResult(FieldNames.OrderId, "Order must be specified."))  ': Error.
        End If

        'RETURN A LIST OF ERRORS. (Or empty list if no errors.)
        Return methodResultCheckList

    End Function

    ''' <summary>
    '''   A place to put any record data validation that requires database access.
    '''   A simple Db concurrency check is already included below.
    '''   e.g. Check Unique field values etc...
    ''' </summary>
    ''' <param name="errors"></param>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        'Validation that required Db access.
        If Not IsTimeStampCurrent() Then
            ' A stale timestamp is reported against the ConcurTimeStamp field, so SaveRecord
            ' returns it as a validation failure before any SQL runs.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            Exit Sub
        End If

    End Sub

    Overloads Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            ' Matches on OldId and the loaded timestamp, the same pair the UPDATE's WHERE uses, so
            ' a stale record is caught during validation before the update is tried.
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

    Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim methodResult As IMethodResult

        ' Equals(0) matches only a boxed Integer zero; a Long or String zero passes this test and
        ' reaches the open or provider call, and a Nothing value makes the call itself throw.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where DebitNoteID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient

                methodResult = New MethodResult
                ' EnforceDelete and ignoreWarnings are forwarded to the provider, and the
                ' broadcast carries the key passed in.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then

                    If broadCastEvents Then
                        'Notify the rest of the world of the changes
                        Broadcast(IObjectEvents.zalbeRexAction.rDeleted, value)
                    End If

                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.DbRadGridError
                End If

                Return methodResult

            Case Else

                Try
                    'Make sure we have a valid record to delete and get ID data
                    methodResult = OpenRecord(value)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' The delete check here runs with warnings ignored whatever the caller passed,
                    ' so only errors, namely existing debit pallets, can stop it at this point.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

                    ' Child records are removed before the note's own delete statement runs; a
                    ' failure in any child step returns before the note is touched.
                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

                    'Delete this record including any mor child records.
                    Dim filterArgs As New FilterArguments

                    With filterArgs
                        .ClearFilterParameters()

                        .Id() = value
                    End With

                    ' CreateDeleteDbCommand builds the statement from a key-only filter plus the
                    ' default deleted-date parameter.
                    Using comm As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, comm)
                    End Using

                    'Flag as deleted, and save.
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        'Notify the rest of the world of the changes
                        Broadcast(IObjectEvents.zalbeRexAction.rDeleted, value)
                    End If

                    Dim costsQueue = New StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                    ' Like a save, a delete queues the note's pallet lines; ID is the key loaded
                    ' by OpenRecord above.
                    costsQueue.QueueDebitNotePalletLines({CInt(ID)})

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch sqlex As SqlClient.SqlException When sqlex.Number = 547
                    'This record or it's dependancies has been created in the Db but has not been loaded into the BOM
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(sqlex.Message), sqlex)
                Catch ex As Exception
                    ' Other exceptions become an error result with the message appended; the case
                    ' above, SQL Server error 547 for a constraint conflict, is turned into a
                    ' foreign-key message first.
                    Return New MethodResult("Error Deleting 'Debit Note' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        'Verify that the record can be deleted.
        Dim retVal = New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Dim className = ClassNameAsWords

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, retVal.ErrorMessage, retVal.WarningMessage, ignoreWarnings) Then
                    retVal.Result = IMethodResult.MethodResultStatus.Success
                Else
                    retVal.Result = IMethodResult.MethodResultStatus.Failure
                End If

                Return retVal

            Case Else

                Dim childRecordcount As Integer

                Dim oDebitNoteLine As New DebitNoteLine(mSysArgs, mDbTransaction)
                ' Child counts pass DateTime.Now as the date argument; debit note lines and
                ' operational costs only add warnings, since DeleteChildren removes them, while
                ' debit pallets add an error because nothing here deletes them.
                childRecordcount = oDebitNoteLine.RecordCountByDebitNoteId(value, DateTime.Now)
                If childRecordcount > 0 Then
                    retVal.WarningMessage &= className & " is currently assigned to " & childRecordcount & " " & oDebitNoteLine.ClassNameAsWords & " record(s)." & vbCrLf
                End If

                Dim oDebitNoteOperationalCost As New DebitNoteOperationalCost(mSysArgs, mDbTransaction)
                childRecordcount = oDebitNoteOperationalCost.RecordCountByDebitNoteId(value, DateTime.Now)
                If childRecordcount > 0 Then
                    retVal.WarningMessage &= className & " is currently assigned to " & childRecordcount & " " & oDebitNoteOperationalCost.ClassNameAsWords & " record(s)." & vbCrLf
                End If

                Dim oDebitPallet As New DebitPallet(mSysArgs, mDbTransaction)
                childRecordcount = oDebitPallet.RecordCountByDebitNoteId(value, DateTime.Now)
                If childRecordcount > 0 Then
                    ' Example: with two lines and one pallet, WarningMessage gets the line
                    ' sentence, ErrorMessage the pallet sentence, and the method returns Failure
                    ' carrying both texts regardless of ignoreWarnings.
                    retVal.ErrorMessage &= className & " is currently assigned to " & childRecordcount & " " & oDebitPallet.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                ' This should always be the last test.   EXCEPT FOR THEN CHECK FOR ANY WARNINGS 
                If Len(retVal.ErrorMessage) > 0 Then  ' There was an error, can NOT delete this record
                    Return retVal
                End If

                ' ignoreWarnings returns a new success result, dropping any gathered warnings;
                ' otherwise warnings alone come back with the Failure status the result started
                ' with.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(retVal.WarningMessage) > 0 Then
                    Return retVal
                End If

                retVal.Result = IMethodResult.MethodResultStatus.Success        'Must be success because passed filtered below
                Return retVal

        End Select

    End Function  '  DeleteRecordOK( )

    ''' <summary>
    ''' The base helper gets a new DebitNote built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New DebitNote(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Overloads Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments

        ' Only the constructor's default deleted-date parameter filters this delete, with
        ' broadcasts off and warnings not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Clean up any and all child records first.
        Try

            ' Each child helper copies this object's EnforceDelete, so a forced delete stays
            ' forced down the cascade.
            Dim oDebitNoteLine As New DebitNoteLine(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            Dim methodResultDelete As IMethodResult = oDebitNoteLine.DeleteRecordsByDebitNoteId(CInt(value), broadCastEvents, ignoreWarnings)
            If methodResultDelete.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResultDelete

            Dim oDebitNoteOperationalCost As New DebitNoteOperationalCost(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            methodResultDelete = oDebitNoteOperationalCost.DeleteRecordsByDebitNoteId(CInt(value), broadCastEvents, ignoreWarnings)
            If methodResultDelete.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResultDelete

            ' Invoice approvals are matched by the DebitNote invoice type and this object's loaded
            ' ID rather than the value argument; DeleteRecord opens the record first, so the two
            ' agree on that path.
            Dim oInvoiceApproval As New InvoiceApproval(mSysArgs, mDbTransaction)
            oInvoiceApproval.EnforceDelete = EnforceDelete

            Dim filterArgs As New InvoiceApproval.FilterArguments()
            filterArgs.InvoiceTypeId() = InvoiceType.InvoiceTypeIndex.DebitNote
            filterArgs.InvoiceId() = ID
            methodResultDelete = oInvoiceApproval.BulkDeleteRecordsByFilterArguments(filterArgs, EnforceDelete)
            If methodResultDelete.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResultDelete

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Any exception from a child delete is returned as a failure, which stops DeleteRecord
            ' before the note itself is removed.
            Return New MethodResult("Error deleting child records for Debit Note", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments

        ' With EnforceDelete set the filter's parameters are cleared, which removes the default
        ' deleted-date parameter the constructor added, so the foreign-key filter that follows is
        ' not limited by deleted date.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function
    ''' <summary>
    ''' This and the DebitTypeId and OrderId variants below each delete every note carrying the
    ''' given foreign key, under the EnforceDelete rule of GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByAppUserId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.AppUserId() = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByDebitTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DebitTypeId() = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByOrderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderId() = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Overrides Sub ReActivateRecord(value As Object)

        If Not "DeletedDate".Length > 0 Then Exit Sub

        ' Works on a separate instance so this object's own row and flags are left alone; an open
        ' or save failure is thrown as InvalidOperationException.
        Dim oDebitNote As New DebitNote(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult = oDebitNote.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(methodResult.ErrorMessage)

        'Get deleted date of parent record
        '-------------------------------------------------------------------------------------------
        Dim originalDeletedDate As Date = oDebitNote.DeletedDate.AddMinutes(-1)
        ' The child threshold is one minute before the note's delete time, e.g. a note deleted at
        ' 10:00 passes 09:59 to the child lists so children deleted with it are included; the note
        ' becomes live again because EmptyDateValue clears RecordIsDeleted.
        oDebitNote.DeletedDate = Constants.EmptyDateValue

        'Save Parent record
        '-------------------------------------------------------------------------------------------
        methodResult = oDebitNote.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(methodResult.ErrorMessage)

        'Reactivate any child records.
        '-------------------------------------------------------------------------------------------
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim oDebitNoteLine As New DebitNoteLine(mSysArgs, mDbTransaction)
        ' Each child list comes from a fresh query with the threshold date, and each listed child
        ' is reactivated through its own ReActivateRecord, one record at a time.
        Dim oDebitNoteLines As List(Of DebitNoteLine) = oDebitNoteLine.ListAsDebitNoteLinesByDebitNoteId(CInt(value), originalDeletedDate)

        For Each oDebitNoteLine In oDebitNoteLines

            'DebitNoteLine where timestamp equals or after Parent record. 
            oDebitNoteLine.ReActivateRecord(oDebitNoteLine.ID)

        Next

        Dim oDebitNoteOperationalCost As New DebitNoteOperationalCost(mSysArgs, mDbTransaction)
        Dim oDebitNoteOperationalCosts As List(Of DebitNoteOperationalCost) = oDebitNoteOperationalCost.ListAsDebitNoteOperationalCostsByDebitNoteId(CInt(value), originalDeletedDate)

        For Each oDebitNoteOperationalCost In oDebitNoteOperationalCosts

            'DebitNoteOperationalCost where timestamp equals or after Parent record. 
            oDebitNoteOperationalCost.ReActivateRecord(oDebitNoteOperationalCost.ID)

        Next

        Dim oDebitPallet As New DebitPallet(mSysArgs, mDbTransaction)
        Dim oDebitPallets As List(Of DebitPallet) = oDebitPallet.ListAsDebitPalletsByDebitNoteId(CInt(value), originalDeletedDate)

        For Each oDebitPallet In oDebitPallets

            'DebitPallet where timestamp equals or after Parent record. 
            oDebitPallet.ReActivateRecord(oDebitPallet.ID)

        Next

    End Sub
    ''' <summary>
    ''' Get data records with filter arguments and put them in to "objects" i.e. property collection.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of DebitNote)

        ' Loads every matching row in one query and wraps each in its own DebitNote on the same
        ' transaction via OpenRecordByDataRow; the empty order-by leaves row order to the server.
        Dim retVal = New List(Of DebitNote)

        ' The original SQL string
        Dim strSql As String = "SELECT  DebitNoteID, DebitRef, DebitDate, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, DebitTypeID, Comment, OrderId, Emailed, ExportedFileName, ExportedDateTime FROM [dbo].[DebitNote]"
        Dim strOrderBySql As String = String.Empty

        ' Execute the SQL and get the results in a datatable
        Dim dt As DataTable

        Using comm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, comm)
        End Using

        Dim bo As DebitNote

        'Get each row of data into a business object.
        For Each dr As DataRow In dt.Rows
            bo = New DebitNote(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dr)
            retVal.Add(bo)
        Next dr

        Return retVal

    End Function

    ''' <summary>
    ''' Get a queryable collection of data records with an optional filter expression
    ''' </summary>
    ''' <returns></returns>
    Public Function DebitNotes() As IQueryable(Of DebitNote)
        ' The public entry point uses a fresh filter, so only the default deleted-date parameter
        ' applies.
        Return DebitNotes(New FilterArguments)
    End Function

    Private Function DebitNotes(filterArgs As IFilterArguments) As IQueryable(Of DebitNote)

        Dim retVal = New List(Of DebitNote)

        ' The original SQL string
        Dim strSql As String = "SELECT  DebitNoteID, DebitRef, DebitDate, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, DebitTypeID, Comment, OrderId, Emailed, ExportedFileName, ExportedDateTime FROM [dbo].[DebitNote]"
        Dim strOrderBySql As String = String.Empty

        ' Execute the SQL and get the results in a datatable
        Dim dt As DataTable

        Using comm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, comm)
        End Using

        Dim bo As DebitNote

        'Get each row of data into a business object.
        For Each dr As DataRow In dt.Rows
            bo = New DebitNote(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dr)
            retVal.Add(bo)
        Next dr

        ' The IQueryable wraps an in-memory array, so further LINQ operators run over the already
        ' loaded objects rather than in SQL.
        Return retVal.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim formattedSql As String
        Dim formattedOrderBySQL As String
        Dim extraSelectColumns As String
        Dim formattedWhere As String

        'Call the web method.
        Select Case mSysArgs.ClientType
            ' Win and web clients get the list from DalvaVanProvider and never reach the SQL
            ' below.
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select


        ' Nothing and "" both take the default branch, since Visual Basic string comparison treats
        ' Nothing as empty; any named custom list throws.
        Dim CustomListSql As String = filterArgs.OptionalStringArgument

        Select Case CustomListSql

            Case ""
                Dim strSql As String = LIST_SQL
                Dim strOrderBy As String = LIST_SQL_ORDER_BY
                formattedSql = strSql
                formattedOrderBySQL = strOrderBy
                extraSelectColumns = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The where clause built from filterArgs goes to CreateCommand together with the fixed
        ' select and order-by.
        formattedWhere = CreateWhereFromArrayList(filterArgs)
        Using comm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, formattedSql, formattedWhere, formattedOrderBySQL, extraSelectColumns)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, comm)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim formattedSql As String
        Dim formattedOrderBySQL As String
        Dim extraSelectColumns As String
        Dim formattedWhere As String

        Dim CustomListSql As String = filterArgs.OptionalStringArgument

        Select Case CustomListSql

            Case ""
                extraSelectColumns = ""
                formattedOrderBySQL = ""
                ' The combo list shows DebitRef under [Debit Ref] with the key as [ID], sorted by
                ' DebitRef.
                formattedSql = "SELECT  [dbo].[DebitNote].DebitNoteID As [ID], [dbo].[DebitNote].DebitRef AS [Debit Ref] FROM [dbo].[DebitNote]"
                formattedOrderBySQL = " ORDER BY [dbo].[DebitNote].DebitRef ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        formattedWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, formattedSql, formattedWhere, formattedOrderBySQL, extraSelectColumns)

    End Function

    ''' <summary>
    ''' Tests a row's uniqueness within an in-memory table over whatever columns GetMappedFieldNames
    ''' returns for the empty starting array.
    ''' </summary>
    Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim mappedColumnNames As String() = {}
        mappedColumnNames = GetMappedFieldNames(mappedColumnNames)

        Return IsRecordUniqueInDataTable(datTable, row, mappedColumnNames)

    End Function

    Overloads Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        ' Passes an empty order-by, leaving ordering to the base FetchList.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    Overloads Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced so OptionalStringArgument can be read below; the
        ' replacement carries only the default deleted-date parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sqlSelectCommand As String
        Dim sqlOrderByCommand As String
        Dim extraSelectColumns As String
        Dim formattedWhere As String

        Dim CustomListSql As String = filterArgs.OptionalStringArgument

        Select Case CustomListSql

            Case ""

                sqlSelectCommand = "SELECT [dbo].[DebitNote].DebitNoteID AS [ID], [dbo].[DebitNote].DebitRef AS [Debit Ref], [dbo].[DebitNote].DebitDate AS [Debit Date], Core.AppUser.AppUserId, Core.AppUser.AppUserName AS [App User], [dbo].[DebitNote].Exported AS [Exported], [dbo].[DebitNote].DeletedDate AS [Deleted Date], [dbo].[DebitNote].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[DebitNote].Total AS [Total], dbo.DebitType.DebitTypeId, dbo.DebitType.Description AS [Debit Type], [dbo].[DebitNote].Comment AS [Comment], dbo.Order.OrderID, dbo.Order.OrderNumber AS [Order], [dbo].[DebitNote].Emailed AS [Emailed], [dbo].[DebitNote].ExportedFileName AS [Exported File Name], [dbo].[DebitNote].ExportedDateTime AS [Exported Date Time] FROM [dbo].[DebitNote]  INNER JOIN Core.AppUser ON [dbo].[DebitNote].[AppUserID] = Core.AppUser.[AppUserId] INNER JOIN dbo.DebitType ON [dbo].[DebitNote].[DebitTypeID] = dbo.DebitType.[DebitTypeId] INNER JOIN dbo.Order ON [dbo].[DebitNote].[OrderId] = dbo.Order.[OrderID]"
                extraSelectColumns = ""
                sqlOrderByCommand = ""
                ' [Order] is bracketed because ORDER is a reserved word in T-SQL; the inner joins
                ' drop any note whose user, debit type or order id has no matching row, such as
                ' the -1 defaults.
                sqlSelectCommand = "SELECT [dbo].[DebitNote].DebitNoteID AS [ID], [dbo].[DebitNote].DebitRef AS [Debit Ref], [dbo].[DebitNote].DebitDate AS [Debit Date], Core.AppUser.AppUserId, Core.AppUser.AppUserName AS [App User], [dbo].[DebitNote].Exported AS [Exported], [dbo].[DebitNote].DeletedDate AS [Deleted Date], [dbo].[DebitNote].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[DebitNote].Total AS [Total], dbo.DebitType.DebitTypeId, dbo.DebitType.Description AS [Debit Type], [dbo].[DebitNote].Comment AS [Comment], dbo.[Order].OrderID, dbo.[Order].OrderNumber AS [Order], [dbo].[DebitNote].Emailed AS [Emailed], [dbo].[DebitNote].ExportedFileName AS [Exported File Name], [dbo].[DebitNote].ExportedDateTime AS [Exported Date Time] FROM [dbo].[DebitNote]  INNER JOIN Core.AppUser ON [dbo].[DebitNote].[AppUserID] = Core.AppUser.[AppUserId] INNER JOIN dbo.DebitType ON [dbo].[DebitNote].[DebitTypeID] = dbo.DebitType.[DebitTypeId] INNER JOIN dbo.[Order] ON [dbo].[DebitNote].[OrderId] = dbo.[Order].[OrderID]"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        formattedWhere = CreateWhereFromArrayList(filterArgs)

        ' orderBySql is the caller's text, passed on unchanged.
        Return FetchList(filterArgs, sqlSelectCommand, formattedWhere, orderBySql, extraSelectColumns)

    End Function

    Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        'Call the web method.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' The server path knows no fetch names, so every name reaches Case Else and throws
        ' NotImplementedException naming the fetch and the type.
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    Overloads Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        ' Branch here based on methodNaMe
        'Call the web method.

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select


        ' Likewise no method names are handled locally: errmsg is set and False is returned.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Overloads Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        'Call the web method.

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

        End Select

        ' The DataSet overload behaves the same way on the server path, reporting the unsupported
        ' name through errMsg.
        Select Case fetchName

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    Public Function ListAsDebitNotes() As List(Of DebitNote)
        ' Passing Nothing means no FilterArguments object is created, so the constructor's default
        ' deleted-date parameter is not added for this call.
        Return ListAsDebitNotes(Nothing)
    End Function

    Private Function ListAsDebitNotes(filterArgs As IFilterArguments) As List(Of DebitNote)

        Dim retVal = New List(Of DebitNote)

        ' The original SQL string
        Dim strSql As String = "SELECT  DebitNoteID, DebitRef, DebitDate, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, DebitTypeID, Comment, OrderId, Emailed, ExportedFileName, ExportedDateTime FROM [dbo].[DebitNote]"
        Dim strOrderBySql As String = String.Empty

        ' Execute the SQL and get the results in a datatable
        Dim dt As DataTable

        Using comm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, comm)
        End Using

        Dim bo As DebitNote

        'Get each row of data into a business object.
        For Each dr As DataRow In dt.Rows
            bo = New DebitNote(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dr)
            retVal.Add(bo)
        Next

        Return retVal

    End Function

    Public Function ListAsDebitNotesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of DebitNote)

        Dim retVal = New List(Of DebitNote)

        ' Same row-to-object wrapping as ListByFilterArguments, but the rows come from
        ' FetchListWithProperties for the given property names.
        Dim dt As DataTable = FetchListWithProperties(filterArgs, propertyList)

        Dim bo As DebitNote
        For Each dr As DataRow In dt.Rows

            bo = New DebitNote(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dr)
            retVal.Add(bo)

        Next dr

        Return retVal

    End Function

    ''' <summary>
    ''' The ByAppUserId helpers pair an equality filter on the user with DeletedDate &gt;=
    ''' deletedDate, e.g. value 7 and date d give notes of user 7 whose DeletedDate is on or after
    ''' d; the queryable, table, object-list and combo variants differ only in the final call.
    ''' </summary>
    Public Function DebitNotesByAppUserId(value As Integer, deletedDate As Date) As IQueryable(Of DebitNote)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId() = value

        Return DebitNotes(filterArgs)

    End Function

    Public Function ListAsDataTableByAppUserId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId() = value

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsDebitNotesByAppUserId(value As Integer, deletedDate As Date) As List(Of DebitNote)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId() = value

        Return ListAsDebitNotes(filterArgs)

    End Function

    Public Function FetchListForComboControlByAppUserId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId() = value

        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' The DeletedDate helpers apply only the &gt;= bound, e.g. ListAsDebitNotesByDeletedDate(d)
    ''' returns every note whose DeletedDate is on or after d.
    ''' </summary>
    Public Function DebitNotesByDeletedDate(value As Date) As IQueryable(Of DebitNote)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return DebitNotes(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsDebitNotesByDeletedDate(value As Date) As List(Of DebitNote)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsDebitNotes(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Same pattern keyed on DebitTypeId.
    ''' </summary>
    Public Function DebitNotesByDebitTypeId(value As Integer, deletedDate As Date) As IQueryable(Of DebitNote)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitTypeId() = value

        Return DebitNotes(filterArgs)

    End Function

    Public Function ListAsDataTableByDebitTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitTypeId() = value

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsDebitNotesByDebitTypeId(value As Integer, deletedDate As Date) As List(Of DebitNote)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitTypeId() = value

        Return ListAsDebitNotes(filterArgs)

    End Function

    Public Function FetchListForComboControlByDebitTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitTypeId() = value

        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Same pattern keyed on OrderId, e.g. ListAsDataTableByOrderId(42, d) runs the default list
    ''' query for order 42 with the date bound.
    ''' </summary>
    Public Function DebitNotesByOrderId(value As Integer, deletedDate As Date) As IQueryable(Of DebitNote)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId() = value

        Return DebitNotes(filterArgs)

    End Function

    Public Function ListAsDataTableByOrderId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId() = value

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsDebitNotesByOrderId(value As Integer, deletedDate As Date) As List(Of DebitNote)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId() = value

        Return ListAsDebitNotes(filterArgs)

    End Function

    Public Function FetchListForComboControlByOrderId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId() = value

        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' The RecordCountBy helpers build the same filters as the list helpers above and hand them to
    ''' the base RecordCount.
    ''' </summary>
    Public Function RecordCountByAppUserId(value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId() = value

        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDebitTypeId(value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitTypeId() = value

        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByOrderId(value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId() = value

        Return RecordCount(filterArgs)

    End Function

    'This section is for additional business requirement functionality to be added.
    'Examples:
    '  Cascade Delete
    '  Read only fields
    '  Hidden Fields
#Region "Start of Step Specific Code."

#Region "Custom Properties"

#End Region


#Region "Custom Functions"

#End Region

#End Region

    'This section is for additional and overloaded constructors to be used to create this object.
    Sub New()
        'Default constructor
    End Sub

    ''' <summary>
    ''' The constructors pass the system arguments and transaction to the base; NewCommon below
    ''' holds the class-specific defaults.
    ''' </summary>
    Sub New(sysArgs As ISystemArguments)
        ' Call base constructor first
        MyBase.New(sysArgs)
    End Sub
    Sub New(transaction As DbTransaction)
        ' Call base constructor first
        MyBase.New(transaction)
    End Sub
    Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Call base constructor first
        MyBase.New(sysArgs, transaction)
    End Sub

    ' Sub-classes need to override NewCommon, and set any relevebt object instance variables.
    ' they MUST call their parent wtih "MyBase.NewCommon()"as the first line
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' The base part runs first, as the comment above requires, then the readable class name
        ' used in messages is set and UsesDeletedDate is switched on.
        MyBase.NewCommon(sysArgs, transaction)

        ' Fill in defaults from object dictionary
        ClassNameAsWords = ClassNameToText       '"Debit Note"
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' OpenRecordSelect names the same fifteen columns that mDataTableInit defines, so loaded rows
    ''' fit the object's table.
    ''' </summary>
    Overrides Function GetOpenRecordSelect() As String
        'Used to extract data into the BOM.
        Return FieldNames.OpenRecordSelect
    End Function
    Public Overrides Property RecordData() As Dictionary(Of [Object], [Object])
        Get
            ' The getter converts the row to a dictionary; the setter fills the row from one,
            ' creating it with NewData first when no row exists.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(data As Dictionary(Of [Object], [Object]))
            'Check for no data row i.e. NewData etc. has not been called yet.
            If mDataRow Is Nothing Then NewData()

            'Set the values
            RecordDataToDataRow(data, mDataRow)

            'Get some information from the data row.
            OldId = ID
            ' A key of 0 marks the data as new, e.g. a dictionary with DebitNoteID 0 inserts on
            ' the next save, while any other key updates the row found under that OldId.
            mbIsNew = (CInt(mDataRow(FieldNames.DebitNoteId)) = 0)

            'Check if record has been deleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    '''     Initialises all the fields within the mDataTEable DataTable ie file layout.
    '''     NOTE: Values for all the column defaults here can either be
    '''     specified here below manually or read from a live database.
    ''' </summary>
    ''' <remarks>
    ''' NOTE: The values for the column defaults can be either specified
    ''' m_objDictionaryField manually here below or read from in As object dictionary.
    ''' This method takes a lot of typing in the manual case but 
    ''' saves a lot of database access load time in the DB access case.
    ''' </remarks>
    Protected Overrides Sub mDataTableInit()

        ' Column types and defaults here define a new note: key 0, empty strings,
        ' Constants.EmptyDateValue dates, False flags, a total of 0 and -1 for the three foreign
        ' keys so they read as unselected.
        mDataTable = New DataTable

        With mDataTable.Columns

            Dim dcol As DataColumn

            dcol = New DataColumn(FieldNames.DebitNoteId, GetType([Int32]))
            dcol.DefaultValue = 0
            .Add(dcol)
            dcol = New DataColumn(FieldNames.DebitRef, GetType([String]))
            dcol.DefaultValue = ""
            .Add(dcol)
            dcol = New DataColumn(FieldNames.DebitDate, GetType([DateTime]))
            dcol.DefaultValue = Constants.EmptyDateValue
            .Add(dcol)
            dcol = New DataColumn(FieldNames.AppUserId, GetType([Int32]))
            dcol.DefaultValue = -1
            .Add(dcol)
            dcol = New DataColumn(FieldNames.Exported, GetType([Boolean]))
            dcol.DefaultValue = False
            .Add(dcol)
            dcol = New DataColumn(FieldNames.DeletedDate, GetType([DateTime]))
            dcol.DefaultValue = Constants.EmptyDateValue
            .Add(dcol)
            dcol = New DataColumn(FieldNames.CreatedDateTime, GetType([DateTime]))
            .Add(dcol)
            dcol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A Nothing default leaves the column DBNull, which the ConcurTimeStamp getter reports
            ' as Nothing.
            dcol.DefaultValue = Nothing
            .Add(dcol)
            dcol = New DataColumn(FieldNames.Total, GetType([Decimal]))
            dcol.DefaultValue = 0
            .Add(dcol)
            dcol = New DataColumn(FieldNames.DebitTypeId, GetType([Int32]))
            dcol.DefaultValue = -1
            .Add(dcol)
            dcol = New DataColumn(FieldNames.Comment, GetType([String]))
            dcol.DefaultValue = ""
            .Add(dcol)
            dcol = New DataColumn(FieldNames.OrderId, GetType([Int32]))
            dcol.DefaultValue = -1
            .Add(dcol)
            dcol = New DataColumn(FieldNames.Emailed, GetType([Boolean]))
            dcol.DefaultValue = False
            .Add(dcol)
            dcol = New DataColumn(FieldNames.ExportedFileName, GetType([String]))
            dcol.DefaultValue = ""
            .Add(dcol)
            dcol = New DataColumn(FieldNames.ExportedDateTime, GetType([DateTime]))
            dcol.DefaultValue = Constants.EmptyDateValue
            .Add(dcol)

        End With

    End Sub

    ''' <summary>
    ''' Explicit interface member that forwards to ID, so its DBNull handling is the same.
    ''' </summary>
    Private Property IOperationalCostClass_ID() As Object Implements IOperationalCostClass.ID
        Get
            Return Me.ID
        End Get
        Set
            Me.ID = value
        End Set
    End Property

    Public Function CostLinesExist(compareWithRow As DataRow) As Boolean Implements IOperationalCostClass.CostLinesExist

        'Limit results to only those cost lines with the same rate and cost type.
        Dim filter As New DebitNoteOperationalCost.FilterArguments
        filter.DebitNoteId() = Me.ID
        ' Only the Rate and SundryCostTypeId columns of compareWithRow, matched
        ' case-insensitively, narrow the filter and other columns are ignored; e.g. a row with
        ' Rate 1.5 and SundryCostTypeId 3 asks whether this note has an operational cost line at
        ' rate 1.5 of type 3.
        For Each pair As Tuple(Of DataColumn, Object) In Util.ZipColumnsAndValues(compareWithRow)
            Select Case pair.Item1.ColumnName.ToLower
                Case "rate"
                    filter.Rate() = CDec(pair.Item2)
                Case "sundrycosttypeid"
                    filter.SundryCostTypeId() = CInt(pair.Item2)
            End Select
        Next

        'If exists then return true.
        Return (New DebitNoteOperationalCost(mSysArgs, mDbTransaction)).RecordExists(filter)

    End Function

    Public Sub SetDbTransaction(tran As DbTransaction)
        ' Public wrapper that exposes the base SetDbTransaction to callers.
        MyBase.SetDbTransaction(tran)
    End Sub

    Public Function DebitNotePackCount(debitNoteId As Integer) As Integer
        Dim filters As New vw_DebitNotePackPalletSummary.FilterArguments
        filters.DebitNoteId() = debitNoteId
        ' Counts summary-view rows for the note by loading them as a data table; the view object
        ' gets Nothing rather than this object's transaction.
        Dim records = (New vw_DebitNotePackPalletSummary(mSysArgs, Nothing)).ListAsDataTable(filters)
        Return records.Rows.Count
    End Function

    Friend Function GetPalletPackDebitData(palletPackIds As Dictionary(Of Integer, IEnumerable(Of Integer)), debitNoteId As Integer) As DataTable
        Dim sql = "SELECT    DebitNote.DebitNoteID,
DebitNote.DebitTypeID,
OrderLine.OrderLineID,
OrderLine.PricePerUnit,
OrderLine.ProductID,
DespatchPack.PackId,
DespatchPack.PalletId,
DespatchPack.DespatchId,
Pallet.PalletNumber,
Pallet.FullPalletNumber,
Pallet.PalletStatusID,
Pallet.PalletTypeID,
Pallet.FacilityID AS PalletFacility,
[Order].CustomerID,
[Order].OrderID,
[Order].OrderTypeID,
Pack.PackNumber,
OrderLine.GstApplicable,
(SELECT MAX(DespatchDate) FROM DespatchPack dp INNER JOIN Despatch d ON dp.DespatchId = d.DespatchId WHERE dp.PackId = Pack.PackId) AS MaxPackDespatchDate,
(SELECT MAX(DespatchDate) FROM DespatchPallet dp INNER JOIN Despatch d ON dp.DespatchId = d.DespatchId WHERE dp.PalletId = Pallet.PalletId) AS MaxPalletDespatchDate
FROM        DebitNote INNER JOIN
[Order] ON DebitNote.OrderId = [Order].OrderID INNER JOIN
Despatch ON [Order].OrderID = Despatch.OrderID INNER JOIN
DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId INNER JOIN
OrderLine ON DespatchPack.DispatchedOrderLineId = OrderLine.OrderLineID INNER JOIN
Pallet ON DespatchPack.PalletId = Pallet.PalletId INNER JOIN
Pack ON DespatchPack.PackId = Pack.PackID
WHERE       DebitNote.DebitNoteId = {0} AND
DespatchPack.PalletId in ({1}) AND
DespatchPack.PackId in ( {2} )"
        ' Placeholders are filled as text: {0} the note id, {1} the dictionary keys as pallet ids
        ' and {2} every value list flattened into pack ids, e.g. {10: [1, 2], 11: [3]} gives
        ' PalletId in (10,11) and PackId in ( 1,2,3 ); a pack is matched by the flat list, not
        ' paired with its own pallet key.
        Dim sqlParameterised = String.Format(sql, debitNoteId, String.Join(",", palletPackIds.Keys), String.Join(",", palletPackIds.Values.Select(Function(p) String.Join(",", p))))

        ' The command comes from the SystemArguments Db, so mSysArgs must be that concrete type or
        ' the cast throws.
        Dim db = CType(mSysArgs, SystemArguments).Db
        Try
            Dim comm = db.GetSqlStringCommand(sqlParameterised)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, comm)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function FetchCostCalculationData(debitNoteIds As List(Of Integer)) As DataTable Implements IOperationalCostClass.FetchCostCalculationData
        ' The FROM uses nested join syntax: Pack's joins close with ON DebitPack.PackId =
        ' Pack.PackID and DebitNoteLine's with the DebitNote join, linking each debit pack to its
        ' pack, product, pack job, planting, supplier and debit note.
        Dim sql = "
SELECT
Pack.PalletID,
COUNT(DISTINCT Pack.PackID) AS CountOfPacks,
Product.GradeId,
Product.ProduceId,
Product.HandlingUnitId,
Product.ProductId,
Product.FruitPerPack,
Product.TCE,
Product.ItemBrandId,
Product.ProduceId,
Product.FruitLabelId,
Product.PackTypeId,
Product.ProductGroupId,
Product.ProductSizeId,
Product.GrowingMethodId,
Product.BrandId,
Product.VarietyId,
SUM(Pack.Weight) AS WeightOfPacks,
DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate)) AS HarvestDate,
DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate)) AS PackedOnDate,
Packjob.PackrunId,
Supplier.MarketerId,
Supplier.SupplierId,
Planting.SubVarietyId
FROM
DebitPack
INNER JOIN Pack
INNER JOIN Packjob ON Pack.PackjobID = Packjob.PackjobID
INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingID
INNER JOIN SupplierModule ON Planting.SupplierModuleID = SupplierModule.SupplierModuleID
INNER JOIN Supplier ON SupplierModule.SupplierID = Supplier.SupplierID
INNER JOIN Product ON Pack.ProductID = Product.ProductId ON DebitPack.PackId = Pack.PackID
INNER JOIN DebitNoteLine
INNER JOIN DebitNote ON DebitNoteLine.DebitNoteId = DebitNote.DebitNoteID ON DebitPack.DebitNoteLineId = DebitNoteLine.DebitNoteLineId
"
        ' Despite its name this text is the GROUP BY clause, giving one row per pallet, product
        ' attributes, harvest and packed day, pack run, marketer, supplier and sub-variety;
        ' DATEADD(dd, 0, DATEDIFF(dd, 0, x)) truncates to midnight, e.g. 14:35 becomes 00:00 of
        ' that day, so one day's packs group together.
        Dim filter = "
GROUP BY
Pack.PalletId,
Product.GradeId,
Product.ProduceId,
Product.HandlingUnitId,
Product.ProductId,
Product.FruitPerPack,
Product.TCE,
Product.ItemBrandId,
Product.ProduceId,
Product.FruitLabelId,
Product.PackTypeId,
Product.ProductGroupId,
Product.ProductSizeId,
Product.GrowingMethodId,
Product.BrandId,
Product.VarietyId,
DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate)),
DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate)),
Packjob.PackrunId,
Supplier.MarketerId,
Supplier.SupplierId,
Planting.SubVarietyId
"
        ' One query runs per distinct id in debitNoteIds and the results are merged into one table;
        ' an empty list returns Nothing. The FilterArguments constructor also adds its
        ' default deleted-date parameter to each filter.
        Dim result As DataTable = Nothing
        For Each debitNoteId In debitNoteIds.Distinct()
            Dim filters = New FilterArguments
            ' Id filters DebitNoteID on the DebitNote table, which the FROM above joins in.
            filters.Id("=") = debitNoteId
            Using comm = Torvovia.Core.Data.CreateCommand(mSysArgs.Db, mDbTransaction,
                                      filters, sql,
                                      CreateWhereFromArrayList(filters),
                                      String.Empty, filter)
                Dim dt = ExecuteDataTable(mSysArgs, mDbTransaction, comm)
                If result Is Nothing Then
                    result = dt
                Else
                    ' DataTable.Merge folds each later table into the first one returned, so the
                    ' result keeps the first table's columns.
                    result.Merge(dt)
                End If
            End Using
        Next
        Return result
    End Function

#Region " GetDebitAmounts(IEnumerable(Of Integer))"

    Public Function GetDebitAmounts(orderIds As IEnumerable(Of Integer)) As DataTable
        Dim sql As String

        ' The CTE counts despatch packs with the given DeletedDate per despatch and product; that
        ' count is returned as DebitQuantity.
        sql = " WITH CTE_PackCount AS ( SELECT DespatchId, COUNT(DespatchPackId) AS PackCount, ProductId FROM DespatchPack AS DP WHERE (DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102)) GROUP BY DespatchId, ProductId)"

        ' DebitAmount is the number of distinct debit packs times the line rate, e.g. 4 debit
        ' packs at rate 2.50 give 10.00; IsProduct is a constant true flag on every row.
        sql &= " SELECT Despatch.OrderID, DespatchPack.DespatchId, Product.ProductId, Product.ProductCode, COUNT(DISTINCT DebitPack.DebitPackId) * DebitNoteLine.Rate AS DebitAmount, CTE_PackCount_1.PackCount AS DebitQuantity, CAST(1 AS BIT) AS IsProduct FROM DebitPack INNER JOIN DespatchPack ON DebitPack.PackId = DespatchPack.PackId INNER JOIN DebitNoteLine ON DebitPack.DebitNoteLineId = DebitNoteLine.DebitNoteLineId AND DespatchPack.DispatchedOrderLineId = DebitNoteLine.OrderLineId INNER JOIN DebitNote ON DebitNoteLine.DebitNoteId = DebitNote.DebitNoteId INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchID INNER JOIN Product ON DespatchPack.ProductId = Product.ProductId INNER JOIN CTE_PackCount AS CTE_PackCount_1 ON CTE_PackCount_1.DespatchId = Despatch.DespatchID AND CTE_PackCount_1.ProductId = DespatchPack.ProductId"

        ' The order ids are joined as text, e.g. {5, 7} gives IN (5,7).
        sql &= String.Format(" WHERE (Despatch.OrderID IN ({0})) ", String.Join(",", orderIds))

        sql &= " GROUP BY DespatchPack.DespatchId, DebitNoteLine.Rate, Despatch.OrderID, Product.ProductId, Product.ProductCode, CTE_PackCount_1.PackCount"

        Try
            Using comm = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, CType(Nothing, List(Of IFilterParameter)), sql, "", "")
                Return ExecuteDataTable(mSysArgs, mDbTransaction, comm)
            End Using
        Catch ex As Exception
            ' Any failure returns Nothing instead of throwing, so callers must test the result for
            ' Nothing.
            Return Nothing
        End Try
    End Function

#End Region
End Class
