' Loads, validates, saves, deletes and lists rows of the [dbo].[PaymentRunStatus] table, holding
' one record at a time in the private DataRow mDataRow, whose columns are defined by
' mDataTableInit and read and written through typed properties. Saving, deleting, ListAsDataTable,
' FetchDataSet and the generic operations branch on mSysArgs.ClientType: WinForms and Web clients
' hand the object to DalvaVanProvider, while other client types build SQL here and run it through
' Data and mDb inside mDbTransaction. Saves use ConcurTimeStamp for optimistic concurrency: the
' UPDATE matches on both OldId and the stamp, and the new stamp is read back through an output
' parameter. Locally, a delete is refused while PaymentRun records reference the status, and
' reactivation clears DeletedDate and then reactivates the linked PaymentRuns. The nested
' FilterArguments and FieldNames classes supply the filters and column names used by every query.
Option Strict On
Option Explicit On

Imports DorleZa.Interfaces
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Reflection

<DataContract> _
Public Class PaymentRunStatus

    Inherits BaseBusinessClass

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Maps a member of this class to the database column that a filter expression must use. ID
    ''' maps to PaymentRunStatusID, and the description property maps to its own column, since its
    ''' name equals DISPLAY_FIELDNAME. The three bookkeeping columns also map to themselves. Being
    ''' Shared, it needs no instance.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.PaymentRunStatusId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                ' Any other member, for example PaymentRuns or RecordData, cannot be turned into a
                ' column, so filter expressions that use it fail here instead of producing invalid
                ' SQL.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the nested FilterArguments rather than a bare base type, so callers that go through
    ''' the base class still get the typed Id, DeletedDate and other filter properties and the
    ''' default deleted-date parameter that its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Each of the four constructors only forwards to the matching base constructor; a transaction
    ''' passed here is later used by every query and by each PaymentRun or PaymentRunStatus helper
    ''' instance that this class creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Sets per-class defaults on top of the base setup. ClassNameAsWords supplies the readable
    ''' name used in delete messages such as DeleteRecordOK's, and UsesDeletedDate marks this table
    ''' as one with the DeletedDate column that the DeletedDate property, the filter default and
    ''' ReActivateRecord work with.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText 'Default - Can be overidden
        UsesDeletedDate = True 'Default - Can be overidden
    End Sub
    ''' <summary>
    ''' The select lists the five columns in the same order as mDataTableInit, so a row read with it
    ''' fits the record's DataRow column for column.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
    ''' <summary>
    ''' The getter converts the current row into a dictionary. The setter creates a row first when
    ''' none exists, copies the dictionary into it, and then resyncs the state derived from the row.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must follow the loaded id, because CreateUpdateDbCommand and
            ' IsTimeStampCurrent target OldId rather than ID.
            OldId = ID
            ' An id of 0 marks an unsaved record: 0 gives mbIsNew True and an INSERT on save,
            ' while 7 gives False and an UPDATE of row 7.
            mbIsNew = CInt(mDataRow(FieldNames.PaymentRunStatusId)) = 0
            ' Any DeletedDate other than the empty-date constant counts as deleted, the same rule
            ' the DeletedDate setter applies.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Builds the in-memory schema that each record row is created from. The defaults make a fresh
    ''' row an unsaved, active record: id 0, which OpenRecord and RecordData treat as unspecified or
    ''' new, an empty description, and DeletedDate set to the empty-date constant. CreatedDateTime
    ''' has no default, so it stays DBNull until AddNew sets it, which is why its getter checks for
    ''' DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As New DataColumn(FieldNames.PaymentRunStatusId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

#Region "Constants"

    ''' <summary>
    ''' The description column doubles as the display, find and validation key and as the column
    ''' aliased [Description] in the combo and FetchList queries.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = FieldNames.PaymentRunStatusDescription

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when the stored stamp no longer matches the one held in
    ''' memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The description is aliased with spaces for display. The ORDER BY is kept separate so that
    ''' Data.CreateCommand can place the WHERE clause between the two parts.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentRunStatusID, PaymentRunStatusDescription As [Payment Run Status Description] FROM [dbo].[PaymentRunStatus]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentRunStatusDescription"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon and used there as a default that other code may
    ''' replace.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Run Status"
    ''' <summary>
    ''' Used as the table key by FilterArguments and by the RadPropertyKey attributes. The SQL
    ''' strings spell the same table name out literally, so a rename must change both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentRunStatus]"
#End Region

#Region "Class Modification by changing the constants"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returning UniqueDescription means list controls and string concatenation show the
    ''' description text instead of the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so no separator is added and the result is just the
            ' description: a description of "Open" yields "Open".
            Dim strUniqueDescription As New StringBuilder
            If strUniqueDescription.Length > 0 Then
                strUniqueDescription.Append(", ")
            End If
            strUniqueDescription.Append(PaymentRunStatusDescription)
            Return strUniqueDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find and display use the description column, while PrimaryKeyFieldName and ValueMember use
    ''' the id column; together they pair a shown text with a stored key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PaymentRunStatusId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PaymentRunStatusId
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
    ''' The getter maps DBNull to 0, so CInt(ID) in RecordExists, OpenRecord and PaymentRuns gets a
    ''' number instead of a cast failure. The setter turns Nothing or DBNull into DBNull and stores
    ''' any other value in the Integer column.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PaymentRunStatusId)) Then
                Return 0
            End If
            Return mDataRow(FieldNames.PaymentRunStatusId)
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PaymentRunStatusId) = DBNull.Value
            Else
                mDataRow(FieldNames.PaymentRunStatusId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The data annotations mark the description as required and at most 50 characters for callers
    ''' that validate by attributes. The setter trims the value, and VB's Trim turns Nothing into
    ''' "", so "  Open  " is stored as "Open" and a whitespace-only value becomes "", which
    ''' ValidateRecord then rejects.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "PaymentRunStatusDescription")> _
    <DataAnnotations.Required(ErrorMessage:="Description is required"), StringLength(50), DisplayName("Description")> _
    Public Property PaymentRunStatusDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Overloads hides the base member with this typed column. In the setter, Nothing for a Date is
    ''' the default date, which is replaced by the single empty-date constant so that "not deleted"
    ''' is always stored one way. RecordIsDeleted is then recomputed from the value, so assigning
    ''' any other date marks the record deleted, and assigning the constant, as ReActivateRecord
    ''' does, clears the flag.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate"), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Deleted Date")> _
    Public Overloads Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(value As DateTime)
            If CBool(value = Nothing) Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here: it is set only by AddNew or by loading a row. DBNull is returned as the
    ''' default Date, which PaymentRuns then passes on as its date argument.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Created Date Time")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return CType(Nothing, DateTime)
            End If
            Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
        End Get
    End Property

    ''' <summary>
    ''' Marked as a hidden input so that a web form posts the stamp back with the record. DBNull
    ''' becomes Nothing. The value read here is both the UPDATE's WHERE match and the filter in
    ''' IsTimeStampCurrent.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return CType(Nothing, Byte())
            End If
            Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
    ''' <summary>
    ''' Not cached: each read runs a new PaymentRun query for this id and CreatedDateTime. It runs
    ''' with the same system arguments and transaction, so it sees rows written earlier in that
    ''' transaction.
    ''' </summary>
    Public ReadOnly Property PaymentRuns As List(Of PaymentRun)
        Get
            Return New PaymentRun(mSysArgs, mDbTransaction).
                             ListAsPaymentRunsByPaymentRunStatusId(CInt(Me.ID), CreatedDateTime)
        End Get
    End Property
#End Region

#Region "New Record Steps"

    ''' <summary>
    ''' Starts a new unsaved record. mbIsNew makes SaveRecord choose an INSERT and the Add action,
    ''' and the new row takes the column defaults from mDataTableInit. CreatedDateTime is stamped
    ''' from the local clock for the in-memory row; CreateInsertDbCommand does not send this column.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but makes the next save an INSERT by zeroing both the row id
    ''' and OldId. DeletedDate and RecordIsDeleted are left as they were, so cloning a deleted
    ''' record copies its DeletedDate.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PaymentRunStatusId) = 0
    End Sub

#End Region

#Region "RecordExists"
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull id returns False without querying. Nothing converts through CInt to 0, and a
    ''' non-numeric value makes CInt throw. ClearFilterParameters runs before Id is set, the same
    ''' pattern used by OpenRecord, IsTimeStampCurrent and SaveCheckedListData.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region

#Region "InitDataRow"
    ''' <summary>
    ''' Creates a throwaway instance only to get a blank row from its mDataTable schema, then hands
    ''' the caller's row, that template and the column list to the base three-argument overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim datObject As New PaymentRunStatus(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, datObject.mDataTable.NewRow(), FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Fixes the base generic lookup to Integer, the type of this table's key.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region "GetFieldNames"
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region

#Region "OpenRecord"
    ''' <summary>
    ''' CInt(value) = 0 rejects both 0 and Nothing with Fail before any database work. DBNull or a
    ''' non-numeric string makes CInt throw instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region "Save Record"

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Save the record
    ''' </summary>
    ''' <param name="broadCastEvents">If True, then events will be broadcast to interested objects. 
    ''' Set false when the database save is nested within the save of a parent object</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>mbIsNew records are maintained by the class and show if we are working with a new record</remarks>
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The action is chosen up front, because mbIsNew is cleared at the end of a successful
        ' save and both the audit and Broadcast need Add or Modify for the save that was actually
        ' performed.
        Dim saveResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Modify
        End If

        ' WinForms and Web clients hand the whole save to DalvaVanProvider. The local
        ' validation, concurrency check, audit and SQL below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                Dim result As MethodResult
                result = New MethodResult
                ' On success, Broadcast uses ID as it stands after the provider returns. When
                ' broadCastEvents is False, as in a save nested in a parent's save, no events are
                ' sent.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result

            Case Else
                ' Reset at the start so that only a concurrency miss in this call leaves it set,
                ' telling the caller to reload the record.
                ReOpenRequired = False
                ' validation
                Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ' The field rules run first and the database stamp check second, and both add to
                ' one list. A blank description with a stale stamp therefore returns two errors in
                ' a single result. The stamp check queries the database even when nothing has
                ' changed.
                ValidateRecordUsingDatabase(validationErrors)

                If validationErrors.Count > 0 Then
                    Return New MethodResult(validationErrors)
                End If

                ' return early if there is nothing to do
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                End If

                ' save
                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE clause, which matches both id
                    ' and stamp, found nothing: the row was changed or removed after it was
                    ' opened. The method returns ConcurrencyIssue without touching mDataRow, so
                    ' the local edits survive for the caller to resolve.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyIssue)
                    End If

                    If mbIsNew Then
                        ' ReturnId is filled by SCOPE_IDENTITY() in the insert batch. It is copied
                        ' into the row so that ID, the audit and the broadcast use the database
                        ' key instead of 0.
                        mDataRow(FieldNames.PaymentRunStatusId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' Stores the stamp read back by the batch's trailing SELECT, so the next
                        ' UPDATE's WHERE matches the row as it now stands. Without it, a second
                        ' save from the same object would affect no rows and report
                        ' ConcurrencyIssue.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    'Audit Trial
                    SaveRecordAudit(action)

                    ' The audit runs before this line, while the DataRow still holds its original
                    ' values next to the new ones. AcceptChanges then makes the current values the
                    ' original ones.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If

                    ' OldId and mbIsNew change only after every step has succeeded, so a later
                    ' save is an UPDATE of the new id. After an exception they keep their old
                    ' values, and a retry repeats the same kind of statement.
                    OldId = ID
                    mbIsNew = False
                    saveResult.Result = IMethodResult.MethodResultStatus.Pass
                Catch ex As Exception
                    ' Any failure in the command, audit or broadcast is wrapped in a MethodResult
                    ' instead of being thrown, and the row keeps its unaccepted changes.
                    saveResult = New MethodResult("Error Saving Payment Run Status", ex)
                End Try

                Return saveResult
        End Select
    End Function

#End Region

#Region "Save Checked List Data"

    ''' <summary>
    ''' Save the record
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>mbIsNew records are maintained by the class and show if we are working with a new record</remarks>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Checked ids that are not found are added through AddNew and SaveRecord(False), and
        ' unchecked ids that are found are deleted. The first non-Pass result is returned at once,
        ' so items handled before it stay done. No events are broadcast.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                Dim result As MethodResult
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result

            Case Else
                Dim parentPKId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For i = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        'If the checked row does not exist proceed to add them.
                        .ClearFilterParameters()
                        .Id = checkedId
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim rslt As IMethodResult = SaveRecord(False)
                            If rslt.Result <> IMethodResult.MethodResultStatus.Pass Then
                                Return rslt
                            End If
                        End If
                    Next
                    For i = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = unCheckedId
                        If RecordExists(filterArgs) Then
                            'If the uncheccked row exists proceed to delete them.
                            Me.EnforceDelete = True
                            Dim rslt As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If rslt.Result <> IMethodResult.MethodResultStatus.Pass Then
                                Return rslt
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        End Select
    End Function

#End Region

#Region "CreateDbCommand"
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen from mbIsNew, while bIsInsert only sets the direction of the stamp
    ''' parameter. SaveRecord passes mbIsNew for both, which keeps them in step.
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

        Dim sSQL As New StringBuilder
        sSQL.Append("INSERT INTO [dbo].[PaymentRunStatus](")
        sSQL.Append(FieldNames.PaymentRunStatusDescription)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @" & FieldNames.PaymentRunStatusDescription)
        sSQL.Append(", @" & FieldNames.DeletedDate)
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentRunStatus] WHERE PaymentRunStatusID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function
    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause uses OldId, the id
    ''' the record was loaded with, together with the stamp. The trailing SELECT reads the row's
    ''' current stamp even when the UPDATE matched nothing, but SaveRecord returns ConcurrencyIssue
    ''' before storing it.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sSQL As New StringBuilder
        sSQL.Append("UPDATE [dbo].[PaymentRunStatus] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE PaymentRunStatusID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentRunStatus] WHERE PaymentRunStatusID=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' The description and DeletedDate parameters are added for both statements. The stamp is
    ''' output-only for an INSERT, while for an UPDATE it is sent in for the WHERE match and
    ''' replaced on return. The DirectCast requires mDb to produce a SqlCommand and throws
    ''' InvalidCastException for any other provider.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentRunStatusDescription, DbType.String, PaymentRunStatusDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        Dim paramVAL As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add(New SqlParameter("@ConcurTimeStamp", SqlDbType.Binary, 14))
        If bIsInsert Then
            paramVAL.Direction = ParameterDirection.Output
        Else
            paramVAL.Direction = ParameterDirection.InputOutput
            'Means we expect the database to change ConcurTimeStamp
            paramVAL.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' The only rule here is that the description is not empty; because the setter trims, "   "
    ''' counts as empty. Errors are keyed by the column name so that the caller can attach them to
    ''' the field.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(PaymentRunStatusDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' It adds to the caller's list instead of returning a new one, so SaveRecord can combine field
    ''' and database errors in one result.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' It checks the stored row by OldId and the in-memory stamp, the same pair that the UPDATE's
    ''' WHERE clause uses, so a stale stamp shows up as a validation error before the write is
    ''' attempted.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return MyBase.IsTimeStampCurrent(filterArgs)
        End If
    End Function
#End Region

#Region "Delete"
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' An Integer 0 id is rejected before any database work. Other clients would otherwise
        ' send it to DalvaVanProvider.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where PaymentRunStatusID has not been specified.")
        End If

        ' Only WinForms and Web return from this Select; every other client type falls through to
        ' the local delete steps below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                Dim result As MethodResult
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result
        End Select

        Try
            ' Locally, the steps are: open the record, skip it if it is already deleted, check
            ' references, delete children, run the delete command, audit, then broadcast. Each
            ' step that does not pass returns at once.
            Dim deleteResult As IMethodResult = OpenRecord(value)

            'If EnforceDelete = False, return a pass if the record has already been deleted
            If deleteResult.Result = IMethodResult.MethodResultStatus.Pass AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
            End If

            'If the record has been opened' and the record has already been deleted.
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                ' Returns the open failure as it is, for example when no record has this id.
                Return deleteResult
            End If

            ' True is passed for ignoreWarnings whatever the caller gave, so only errors, such as
            ' PaymentRun references, stop the delete.
            deleteResult = DeleteRecordOK(value, True)
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                Return deleteResult
            End If
            'Delete Child Records
            deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                Return deleteResult
            End If

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' Uses the base delete command for the id filter. The affected-row count is not
            ' checked, so a row that vanished in the meantime still reaches the audit and Pass.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

        Catch ex As Exception
            ' SQL Server error 547 is the constraint-conflict error raised when another row still
            ' references this one. It is turned into a readable message, and any other exception
            ' is wrapped with its own text.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Payment Run Status' Record: " & ex.Message, ex)
        End Try

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Fail, so the provider branch and the local error path need only
        ' fill in the message.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result


            Case Else
                Dim classWords As String = Me.ClassNameAsWords

                Dim datPaymentRun As PaymentRun
                datPaymentRun = New PaymentRun(mSysArgs, mDbTransaction)

                ' Counts PaymentRun rows that use this status, passing the local clock as the date
                ' argument.
                Dim recordCount As Integer = datPaymentRun.RecordCountByPaymentRunStatusId(CInt(value), Date.Now)

                If recordCount > 0 Then
                    ' With three references the message reads: "<ClassNameAsWords> is currently
                    ' assigned to 3 <PaymentRun ClassNameAsWords> record(s), cannot delete".
                    result.ErrorMessage = result.ErrorMessage & classWords & " is currently assigned to " & recordCount & " " & datPaymentRun.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                ' Errors are tested before ignoreWarnings, so a status that is still assigned
                ' cannot be deleted even when warnings are ignored.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If
                result.Result = IMethodResult.MethodResultStatus.Pass
                Return result
        End Select

    End Function
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentRunStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' A new FilterArguments carries only the default deleted-date parameter from its constructor,
    ''' so that default decides which rows "all" covers.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This status has no child rows to delete here; references from PaymentRun are dealt with by
    ''' DeleteRecordOK refusing the delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Run Status", ex)
        End Try
    End Function

#End Region

#Region "Private"

#End Region

#Region "ReActivate"

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's own row is left untouched. Any failure to
    ''' open or save throws ApplicationException with the result's message. The children are
    ''' reactivated only after the parent's save succeeds.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If
        Dim datInactive As New PaymentRunStatus(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = datInactive.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Pass Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        ' Taken one minute before the stored DeletedDate: a record deleted at 10:30 passes 10:29
        ' to the child lookup.
        Dim originalDeletedDate As DateTime = datInactive.DeletedDate.AddMinutes(-1)
        datInactive.DeletedDate = Constants.EmptyDateValue
        mr = datInactive.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Pass Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' The first PaymentRun instance only runs the list query; the loop then reuses the variable,
    ''' and each listed run reactivates itself by its own ID.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        Dim datPaymentRun = New PaymentRun(mSysArgs, mDbTransaction)
        Dim PaymentRuns As List(Of PaymentRun) = datPaymentRun.ListAsPaymentRunsByPaymentRunStatusId(CInt(value), originalDeletedDate)
        For Each datPaymentRun In PaymentRuns
            datPaymentRun.ReActivateRecord(datPaymentRun.ID)
        Next
    End Sub
#End Region

#Region "Queryable"

    ''' <summary>
    ''' The default filter carries the deleted-date parameter that the FilterArguments constructor
    ''' adds.
    ''' </summary>
    Public Function PaymentRunStatuss() As IQueryable(Of PaymentRunStatus)
        Return PaymentRunStatuss(New FilterArguments())
    End Function

    ''' <summary>
    ''' Every matching row is read into memory and opened into its own instance that shares the
    ''' system arguments and transaction. AsQueryable wraps an array, so LINQ operators on the
    ''' result run in memory and are not translated to SQL. The empty ORDER_BY leaves row order to
    ''' the database.
    ''' </summary>
    Private Function PaymentRunStatuss(filterArgs As IFilterArguments) As IQueryable(Of PaymentRunStatus)

        Dim datList As New List(Of PaymentRunStatus)
        Dim SELECT_SQL As String = "SELECT  PaymentRunStatusID, PaymentRunStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentRunStatus]"
        Dim ORDER_BY As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_SQL, ORDER_BY)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows
            Dim datPaymentRunStatus As New PaymentRunStatus(mSysArgs, mDbTransaction)
            datPaymentRunStatus.OpenRecordByDataRow(datRow)
            datList.Add(datPaymentRunStatus)
        Next
        Return datList.ToArray.AsQueryable
    End Function

#End Region

#Region "Lists and Datatables"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a datatable that matches the filter
    ''' </summary>
    ''' <param name="filterArgs">Defines which records to filters, pass Nothings</param>
    ''' <returns></returns>
    ''' <remarks>OptionalStringArgument
    ''' "" - Standard list
    ''' </remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Locally, only the standard list, with OptionalStringArgument set to "", is supported,
        ' and any other value throws SystemException. The list returns the id and the spaced
        ' description alias only, without DeletedDate.
        Dim datTable As DataTable
        Dim sSELECT_SQL As String
        Dim sORDER_BY As String
        Dim sGROUP_BY As String
        Dim sWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSELECT_SQL = LIST_SQL
                        sORDER_BY = LIST_SQL_ORDER_BY
                        sGROUP_BY = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSELECT_SQL, sWhere, sORDER_BY, sGROUP_BY)
                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                Return datTable
        End Select
    End Function

    ''' <summary>
    ''' Returns a datatable with the first Column being the ID and the Second column being the 
    ''' value that will be displayed on the screen
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds two columns aliased [ID] and [Description], sorted ascending by description, and
    ''' hands them to the base five-argument overload. A Nothing filterArgs throws at
    ''' OptionalStringArgument, while FetchList substitutes a new FilterArguments instead.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim SQLColumn As String
        Dim SQLOrderBy As String
        Dim SQLGroupBy As String
        Dim SQLWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQLGroupBy = ""
                SQLOrderBy = ""
                SQLColumn = "SELECT " &
                      " [dbo].[PaymentRunStatus]." & FieldNames.PaymentRunStatusId & " As [ID]" &
                      ", [dbo].[PaymentRunStatus]." & DISPLAY_FIELDNAME & " AS [Description]" &
                      " FROM [dbo].[PaymentRunStatus]"
                SQLOrderBy = " ORDER BY [dbo].[PaymentRunStatus]." & DISPLAY_FIELDNAME & " ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        SQLWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, SQLColumn, SQLWhere, SQLOrderBy, SQLGroupBy)
    End Function

    ''' <summary>
    ''' Return true if nothing is in the datatable for the current data row.
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns>true or false</returns>
    ''' <remarks>This is to be used when checking for unique key values when adding a new row to a datatable</remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Uniqueness is judged over the columns that GetMappedFieldNames returns, starting from an
        ' empty array.
        Dim fields(-1) As String
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    ''' <summary>
    ''' The empty order string means this overload adds no ORDER BY.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Nothing is replaced by a new FilterArguments, which carries the default deleted-date
    ''' parameter. The four columns include the stamp, aliased [Concur Time Stamp], so that a caller
    ''' can pass it back for a concurrency-checked save.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim SQLColumn As String
        Dim SQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQLColumn = "SELECT " &
                      "[dbo].[PaymentRunStatus]." & FieldNames.PaymentRunStatusId & " AS [ID]" &
                      ", [dbo].[PaymentRunStatus]." & DISPLAY_FIELDNAME & " AS [Description]" &
                      ", [dbo].[PaymentRunStatus]." & FieldNames.DeletedDate & " AS [Deleted Date]" &
                      ", [dbo].[PaymentRunStatus]." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" &
                      " FROM [dbo].[PaymentRunStatus] "
                SQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim SQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, SQLColumn, SQLWhere, orderBySql, SQLGroupBy)
    End Function

    ''' <summary>
    ''' Locally no fetch names are defined, so every name throws SystemException naming both the
    ''' fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no operations are defined: every methodName returns False, with errmsg naming the
    ''' method and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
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
    ''' The DataSet overload behaves the same way: locally every fetchName returns False with an
    ''' explanatory errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Returns a List of PaymentRunStatus objects
    ''' </summary>
    ''' <returns>A List of PaymentRunStatus objects</returns>
    Public Function ListAsPaymentRunStatuss() As System.Collections.Generic.List(Of PaymentRunStatus)
        ' It passes Nothing rather than a new FilterArguments, so the default deleted-date
        ' parameter that PaymentRunStatuss() sends is not included.
        Return ListAsPaymentRunStatuss(Nothing)
    End Function

    ''' <summary>
    ''' The same query and per-row loading as PaymentRunStatuss, but it returns the List itself
    ''' instead of wrapping it as IQueryable.
    ''' </summary>
    Private Function ListAsPaymentRunStatuss(filterArgs As IFilterArguments) As System.Collections.Generic.List(Of PaymentRunStatus)

        Dim datList As New List(Of PaymentRunStatus)

        Dim SELECT_SQL As String = "SELECT  PaymentRunStatusID, PaymentRunStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentRunStatus]"
        Dim ORDER_BY As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_SQL, ORDER_BY)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            Dim datPaymentRunStatus As New PaymentRunStatus(mSysArgs, mDbTransaction)
            datPaymentRunStatus.OpenRecordByDataRow(datRow)
            datList.Add(datPaymentRunStatus)
        Next

        Return datList

    End Function


#End Region

#Region "PropertySearches"

    ''' <summary>
    ''' Returns an IQueryable list of PaymentRunStatus.
    ''' </summary>
    ''' <param name="value">DeletedDate: the value to search for</param>
    ''' <returns>An IQueryable list of PaymentRunStatus</returns>
    Public Function PaymentRunStatussByDeletedDate(value As Date) As IQueryable(Of PaymentRunStatus)
        Dim filterArgs As New FilterArguments
        ' The property's optional argument sets the comparison, so this filter means DeletedDate
        ' >= value. The four methods that follow use the same filter and differ only in the shape
        ' of what they return.
        filterArgs.DeletedDate(">=") = value
        Return PaymentRunStatuss(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a datatable of PaymentRunStatus.
    ''' </summary>
    ''' <param name="value">DeletedDate: the value to search for</param>
    ''' <returns>A datatable of PaymentRunStatus</returns>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a list of PaymentRunStatus.
    ''' </summary>
    ''' <param name="value">DeletedDate: the value to search for</param>
    ''' <returns>A List a of PaymentRunStatus</returns>
    Public Function ListAsPaymentRunStatussByDeletedDate(value As Date) As List(Of PaymentRunStatus)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentRunStatuss(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a datatable with the first Column being the ID and the Second column being the Description.
    ''' </summary>
    ''' <param name="value">DeletedDate: the value to search for</param>
    ''' <returns>A datatable containing the fieldnames of ID and Description</returns>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' RecordCount is a base method and returns only the number of matching rows.
        Return RecordCount(filterArgs)
    End Function

#End Region

    ''' <summary>
    ''' Each filter property is keyed by TABLE_NAME and a column. The optional arithOperator of each
    ''' property sets the comparison when it is assigned and is ignored when it is read. An unset
    ''' filter reads back as 0, "" or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            ' Every new instance starts with the default deleted-date parameter; several callers
            ' call ClearFilterParameters before setting Id.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentRunStatusId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentRunStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PaymentRunStatusDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' Sets both bounds of the DeletedDate filter in one call through the base
            ' SetDateRange.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holding and Closed are aliases that share the values of AwaitingProcessing (2) and Finalised
    ''' (5). Converting 2 to this enum and calling ToString may therefore give either name, so
    ''' comparisons should use the numbers.
    ''' </summary>
    Public Enum PaymentRunStatusIndex
        Undefined = 0
        NA = -1
        Current = 1
        AwaitingProcessing = 2
        Processed = 3
        Future = 4
        Finalised = 5
        Holding = AwaitingProcessing
        Closed = Finalised
    End Enum
    ''' <summary>
    ''' These strings are placed directly into SQL, parameter names and DataColumn names, so each
    ''' one must equal the database column name. Id and PaymentRunStatusId hold the same text.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PaymentRunStatusID"
        Public Const PaymentRunStatusId As String = "PaymentRunStatusID"
        Public Const PaymentRunStatusDescription As String = "PaymentRunStatusDescription"

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Has no WHERE clause, so the record filter is appended afterwards.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentRunStatusID, PaymentRunStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentRunStatus]"
        Public Shared Function ToArray() As String()
            ' The order matches mDataTableInit and OpenRecordSelect, which GetFieldNames and
            ' InitDataRow depend on.
            Return New String() {PaymentRunStatusId, PaymentRunStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

End Class
