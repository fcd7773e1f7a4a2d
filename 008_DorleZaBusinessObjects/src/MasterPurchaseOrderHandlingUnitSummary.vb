' Maps one row of the MasterPurchaseOrderHandlingUnitSummary table onto a business object. Each
' row links a master purchase order to a handling unit and holds a quantity, a GST flag and a
' charge rate. Every property reads and writes a single DataRow, mDataRow, which comes from
' BaseBusinessClass. For remote and web clients, saves, deletes, ListAsDataTable, FetchDataSet and
' generic operations go to mSysArgs.DalvaVanProvider; other clients build SQL here and run it on
' mDb inside mDbTransaction. A save validates the record, checks the concurrency timestamp, runs
' an insert or an optimistic update, and copies back the new key and timestamp. Queries and
' deletes are built from the nested FilterArguments class, and FieldNames supplies the ordered
' column list.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Models
Imports System.Linq
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

''' <summary>
''' DataContract marks the class for data-contract serialization; only members that are themselves
''' marked take part, and none in this class carry DataMember.
''' </summary>
<DataContract> _
Public Class MasterPurchaseOrderHandlingUnitSummary
    Inherits BaseBusinessClass

#Region "Constants"
    ''' <summary>
    ''' Column used by FindMember, DisplayMember and UniqueDescription, and also as the insert
    ''' column and parameter name for the order key, so renaming it changes the SQL too.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "MasterPurchaseOrderId"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon and used in delete error text.
    ''' </summary>
    Public Const ClassNameToText As String = "Master Purchase Order Handling Unit Summary"
    ''' <summary>
    ''' Bracketed, schema-qualified table name; FilterArguments passes it to every SetFilter call,
    ''' so filters are keyed by this exact string.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[MasterPurchaseOrderHandlingUnitSummary]"
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when the stored timestamp no longer matches the one
    ''' this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Column list for ListAsDataTable; the order key is aliased to the caption Master Purchase
    ''' Order for grid display.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MasterPurchaseOrderHandlingUnitSummaryId, MasterPurchaseOrderId As [Master Purchase Order] FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary]"
    ''' <summary>
    ''' Appended after the WHERE clause that ListAsDataTable builds, so it must start with a space.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MasterPurchaseOrderId"
#End Region

#Region "Properties"

    ''' <summary>
    ''' Cached related order built lazily by the MasterPurchaseOrder property and reopened only when
    ''' its ID no longer matches MasterPurchaseOrderId.
    ''' </summary>
    Private _masterPurchaseOrder As MasterPurchaseOrder
    ''' <summary>
    ''' Cached related handling unit, kept in step with HandlingUnitId the same way as
    ''' _masterPurchaseOrder.
    ''' </summary>
    Private _handlingUnit As HandlingUnit

    ''' <summary>
    ''' Public flag not read anywhere in this class.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Gives base-class code a filter object of this class's nested FilterArguments type, so the
    ''' default DeletedDate parameter its constructor adds is always present.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New MasterPurchaseOrderHandlingUnitSummary.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name into its database column for filter expressions, e.g.
    ''' HandlingUnitId becomes HandlingUnitID and GstApplicable becomes GSTApplicable; ID maps to
    ''' the primary key column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "MasterPurchaseOrderHandlingUnitSummaryId"
            Case "MasterPurchaseOrderId"
                Return "MasterPurchaseOrderId"
            Case "HandlingUnitId"
                Return "HandlingUnitID"
            Case "Quantity"
                Return "Quantity"
            Case "GstApplicable"
                Return "GSTApplicable"
            Case "ChargeRate"
                Return "ChargeRate"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                ' Any other member, such as MasterPurchaseOrder or UniqueDescription, cannot be
                ' used in a filter and raises NotSupportedException naming the property.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returning False tells the base framework not to offer its generic editing screen for this
    ''' type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Lets list controls and debugging show the same text as UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim _sb As New StringBuilder
            If _sb.Length > 0 Then
                _sb.Append(", ")
            End If
            ' The description is just the order key as text, so a summary whose
            ' MasterPurchaseOrderId is 42 shows as "42", and two summaries on the same order look
            ' identical.
            _sb.Append(MasterPurchaseOrderId.ToString)
            Return _sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find and display both use the MasterPurchaseOrderId column rather than the surrogate key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "MasterPurchaseOrderHandlingUnitSummaryId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "MasterPurchaseOrderHandlingUnitSummaryId"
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

    ''' <summary>
    ''' Passes straight through to the base implementation; no column-specific logic is added here.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Reads the surrogate key from the row and reports 0 while it is DBNull, which matches what
    ''' OpenRecord and RecordData treat as "not yet saved".
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("MasterPurchaseOrderHandlingUnitSummaryId")) Then
                Return 0
            Else
                Return mDataRow("MasterPurchaseOrderHandlingUnitSummaryId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter will then return 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("MasterPurchaseOrderHandlingUnitSummaryId") = DBNull.Value
            Else
                mDataRow("MasterPurchaseOrderHandlingUnitSummaryId") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Attributes drive the UI: the editor template DDLMasterPurchaseOrders, the required-field
    ''' message, and use as a list filter; RadPropertyKey ties the property to its table column.
    ''' </summary>
    <DisplayName("Master Purchase Order"),
     RadPropertyKey(TABLE_NAME, "MasterPurchaseOrderId"),
     Required(ErrorMessage:="Master Purchase Order is required"), UIHint("DDLMasterPurchaseOrders"),
     RadListFilter(True, 0)>
    Public Property MasterPurchaseOrderId() As Integer
        Get
            ' The value is converted to Integer implicitly; the column default of -1 from
            ' mDataTableInit is what a brand-new record returns until it is set.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a MasterPurchaseOrder kept in step with MasterPurchaseOrderId, loading it only when
    ''' the key has changed since the last access.
    ''' </summary>
    Public ReadOnly Property MasterPurchaseOrder() As MasterPurchaseOrder
        Get
            ' The first access creates the object on this record's sysArgs and transaction, so it
            ' reads inside the same transaction, and starts it as a new blank record.
            If _masterPurchaseOrder Is Nothing Then
                _masterPurchaseOrder = New MasterPurchaseOrder(mSysArgs, mDbTransaction)
                _masterPurchaseOrder.AddNew()
            End If
            With _masterPurchaseOrder
                ' With a cached ID of 5 and MasterPurchaseOrderId now 7, the record is reopened
                ' with key 7; when both are 7, no database call is made.
                If CInt(.ID) <> MasterPurchaseOrderId Then
                    ' -1 is the column default for an unset key, so an unassigned summary yields a
                    ' blank new order instead of a lookup.
                    If MasterPurchaseOrderId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(MasterPurchaseOrderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing so the next access starts
                            ' again; the With block still holds the old reference, so
                            ' .ClassNameAsWords can be read for the message.
                            _masterPurchaseOrder = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _masterPurchaseOrder
        End Get
    End Property

    ''' <summary>
    ''' Same attribute pattern as MasterPurchaseOrderId, bound to the HandlingUnitID column with the
    ''' DDLHandlingUnits editor.
    ''' </summary>
    <DisplayName("Handling Unit"), RadPropertyKey(TABLE_NAME, "HandlingUnitID"),
     Required(ErrorMessage:="Handling Unit is required"), UIHint("DDLHandlingUnits"),
     RadListFilter(True, 0)>
    Public Property HandlingUnitId() As Integer
        Get
            Return mDataRow("HandlingUnitID")
        End Get
        Set(ByVal value As Integer)
            mDataRow("HandlingUnitID") = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps a HandlingUnit in step with HandlingUnitId, using the same rules as
    ''' MasterPurchaseOrder: lazy creation, -1 means a blank new unit, reopen on mismatch, clear and
    ''' throw on failure.
    ''' </summary>
    Public ReadOnly Property HandlingUnit() As HandlingUnit
        Get
            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                ' Reloads only when the cached unit's ID differs from the current foreign key, so
                ' repeated reads cost one database call per key change.
                If CInt(.ID) <> HandlingUnitId Then
                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(HandlingUnitId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _handlingUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _handlingUnit
        End Get
    End Property

    ''' <summary>
    ''' A zero quantity fails ValidateRecord, and the column default is 0, so a new record cannot be
    ''' saved until Quantity is assigned.
    ''' </summary>
    <DisplayName("Quantity"), RadPropertyKey(TABLE_NAME, "Quantity"),
     Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity() As Integer
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal value As Integer)
            mDataRow("Quantity") = value
        End Set
    End Property

    ''' <summary>
    ''' The CheckBox UI hint renders this Boolean column as a check box.
    ''' </summary>
    <DisplayName("GSTApplicable"), RadPropertyKey(TABLE_NAME, "GSTApplicable"), UIHint("CheckBox")>
    Public Property GstApplicable() As Boolean
        Get
            Return mDataRow("GSTApplicable")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("GSTApplicable") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Decimal; FetchList multiplies it by Quantity to produce its Total column.
    ''' </summary>
    <DisplayName("Charge Rate"), RadPropertyKey(TABLE_NAME, "ChargeRate"), StringLength(12)>
    Public Property ChargeRate() As Decimal
        Get
            Return mDataRow("ChargeRate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("ChargeRate") = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker: EmptyDateValue means live, and any other date means the record counts as
    ''' deleted.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' In VB, comparing a Date to Nothing tests for the type's default value, so an unset
            ' date is normalised to EmptyDateValue rather than stored as the minimum date.
            If value = Nothing Then
                value = EmptyDateValue
            End If
            ' RecordIsDeleted is kept in step here, so assigning any real date flags the record as
            ' deleted and assigning EmptyDateValue reactivates it.
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only because AddNew stamps it and the database row supplies it; neither the insert nor
    ''' the update sends it.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull value yields Nothing, i.e. the default Date, instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version value used for optimistic concurrency; the UI keeps it hidden so it can
    ''' round-trip with a posted form.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull maps to Nothing, so a record that has never been saved has no timestamp to
            ' compare.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Standard Functions/Properties"

    ''' <summary>
    ''' Puts the object in "new" state with a fresh row carrying the mDataTableInit defaults; OldId
    ''' 0 means no stored key yet, so the next save runs an insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' The creation time comes from this process's clock, not the server's, and the insert does
        ' not send it.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but clears the key and marks the record new, so the next SaveRecord
    ''' inserts a copy; the copied timestamp is ignored because inserts treat it as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("MasterPurchaseOrderHandlingUnitSummaryId") = 0
    End Sub

    ''' <summary>
    ''' Passes straight to the base implementation; the override gives the Object overload below a
    ''' target.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks for a row with the given primary key; DBNull is answered False without a query.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' CInt makes a non-numeric value throw here, before any SQL is built.
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a blank row from a new instance's table so the mDataTableInit defaults apply, then
    ''' lets the base overload fill dataRow using the FieldNames column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim _newRow As DataRow = (New MasterPurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, _newRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Try to find a Instance of record with the specified Name.
    ''' </summary>
    ''' <param name="value">Value Name that we are looking for.</param>
    ''' <returns>The ID of the record, or zero if there is no record containing 'value'.</returns>
    ''' <remarks></remarks>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the generic base lookup with Integer as the key type; per the summary, zero
        ' means no match.
        Return GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same ordered column list that InitDataRow uses.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Loads one record by primary key through OpenRecordByFilterArguments; a key of 0 is refused
    ''' with ParameterError, since 0 is the unsaved-record value.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.ParameterError, "Unable to open record where Id has not been specified."))
        End If

        Dim _filterArgs As New FilterArguments
        With _filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(_filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Writes the record and reports the outcome in an IMethodResult; validation errors, "nothing
    ''' changed" and timestamp conflicts each return early.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim _result As IMethodResult = New MethodResult
        Dim _uiAction As IObjectEvents.zalbeRexAction

        ' The action is chosen before the save, because mbIsNew is cleared only after success; it
        ' feeds the audit and the broadcast.
        If mbIsNew Then
            _uiAction = IObjectEvents.zalbeRexAction.SoftActionNew
        Else
            _uiAction = IObjectEvents.zalbeRexAction.SoftActionUpdate
        End If

        ' Remote and web clients do not touch the database here: the provider saves the whole
        ' object and fills in the error message, and on success a broadcast is sent with the
        ' current ID.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
                Dim saveData As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveData.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(_uiAction, ID)
                    saveData.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    saveData.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return saveData
            Case Else
                'nothing
        End Select

        ' Cleared at the start so that only a timestamp conflict in this call leaves it set.
        ReOpenRequired = False

        ' Field checks run first and the database timestamp check adds to the same list, so the
        ' caller receives every problem at once.
        Dim _err As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(_err)

        If _err.Count > 0 Then
            Return New MethodResult(_err)
        End If

        ' An unchanged row returns success without sending any SQL.
        If HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The update's WHERE includes the old timestamp, so an edit made by someone else
            ' matches no row; a zero count is reported as TimeStampError and flags that the record
            ' must be reopened.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.TimeStampError)
            End If

            If mbIsNew Then
                ' For inserts the key comes back through the ReturnId output parameter, which the
                ' insert SQL fills from SCOPE_IDENTITY.
                mDataRow("MasterPurchaseOrderHandlingUnitSummaryId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If

            ' The literal is never empty, so the new row version is always copied back; the next
            ' update then compares against the value just written.
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            ' Auditing runs before AcceptChanges, while the row still keeps its original and
            ' current versions apart.
            SaveRecordAudit(_uiAction)

            ' Marks the row unchanged, so HasChanges is false until the next edit.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(_uiAction, ID)

            ' OldId now holds the saved key, which the next update binds to @WhereId and
            ' IsTimeStampCurrent filters on.
            OldId = ID
            mbIsNew = False
            _result.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            _result = New MethodResult("Error Saving Master Purchase Order Handling Unit Summary", ex)
        End Try
        Return _result

    End Function

    ''' <summary>
    ''' Adds or removes summary rows for a checked-list control. Remote and web clients pass the
    ''' whole request to the provider; the local path returns the first failed result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
                Dim saveData As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveData.ErrorMessage) Then
                    saveData.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    saveData.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return saveData
            Case Else
                'nothing
        End Select

        Dim _parentId As Integer = parentId
        Dim _filterArgs As New FilterArguments
        With _filterArgs
            For ix As Integer = 0 To checkedValues.Length - 1
                Dim _incValue As Integer = CInt(checkedValues(ix))
                .ClearFilterParameters()
                If RecordExists(_filterArgs) = False Then
                    AddNew()
                    Dim saveRslt = SaveRecord(False)
                    If saveRslt.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return saveRslt
                    End If
                End If
            Next

            ' Each unchecked value is treated as a summary key: the filter is reset to that Id,
            ' and a matching row is removed.
            For ix As Integer = 0 To unCheckedValues.Length - 1
                Dim _incValue As Integer = CInt(unCheckedValues(ix))
                .ClearFilterParameters()
                .Id("=") = _incValue
                If RecordExists(_filterArgs) Then
                    ' EnforceDelete is set on this object and left set, so later deletes made
                    ' through it are affected as well.
                    EnforceDelete = True
                    ' Deletes by the Id filter without broadcasting and with warnings ignored; any
                    ' failure ends the loop and is returned.
                    Dim saveRslt = DeleteRecordsByFilterArguments(_filterArgs, False, True)
                    If saveRslt.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return saveRslt
                    End If
                End If
            Next
        End With
        ' Reached only when no save or delete in either loop failed.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' Picks the insert or update command from mbIsNew and then attaches parameters; callers pass
    ''' mbIsNew as bIsInsert, so the command text and the timestamp parameter direction agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim _dbCommand As DbCommand
        If mbIsNew Then
            _dbCommand = CreateInsertDbCommand(myDb)
        Else
            _dbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, _dbCommand, bIsInsert)
        Return _dbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSQL As StringBuilder = New StringBuilder
        sSQL.Append("INSERT INTO [dbo].[MasterPurchaseOrderHandlingUnitSummary](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", HandlingUnitID")
        sSQL.Append(", Quantity")
        sSQL.Append(", GSTApplicable")
        sSQL.Append(", ChargeRate")
        sSQL.Append(", DeletedDate")
        sSQL.Append(") VALUES(")
        sSQL.Append(" @MasterPurchaseOrderId")
        sSQL.Append(", @HandlingUnitID")
        sSQL.Append(", @Quantity")
        sSQL.Append(", @GSTApplicable")
        sSQL.Append(", @ChargeRate")
        sSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY gives the identity created by this batch's insert, so the follow-up
        ' SELECT reads back exactly the new row.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary] WHERE MasterPurchaseOrderHandlingUnitSummaryId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)

    End Function

    ''' <summary>
    ''' Update batch with an optimistic check: the row is changed only if both key and timestamp
    ''' still match, and the new timestamp is then read back.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSQL As StringBuilder = New StringBuilder
        sSQL.Append("UPDATE [dbo].[MasterPurchaseOrderHandlingUnitSummary] SET ")
        ' The SET list comes from the base class SaveRecordUpdateSQLGet, and its parameter names
        ' must match those added in SaveRecordDbCommandCreateAddParameters.
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE MasterPurchaseOrderHandlingUnitSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' @ReturnId simply echoes @WhereId, so SaveRecord's read of ReturnId works for both
        ' inserts and updates.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary] WHERE MasterPurchaseOrderHandlingUnitSummaryId=@WhereId")

        Dim _dbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' WhereId binds OldId, the key the record was loaded or last saved under, rather than the
        ' current ID.
        myDb.AddInParameter(_dbCommand, "WhereId", DbType.Int32, OldId)
        Return _dbCommand

    End Function

    ''' <summary>
    ''' Adds one input parameter per editable column, plus the timestamp and ReturnId parameters
    ''' both SQL batches expect.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' The parameter name is the DISPLAY_FIELDNAME value, which matches @MasterPurchaseOrderId
        ' in the insert text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, MasterPurchaseOrderId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitID", DbType.Int32, HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, ChargeRate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The timestamp parameter is added on the SqlCommand directly so its direction can be set;
        ' the cast means mDb must produce SQL Server commands.
        Dim _paramConcurTimeStamp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is only returned; on update it carries the loaded value in for
        ' the WHERE test and brings the new value back.
        If bIsInsert Then
            _paramConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            _paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
            _paramConcurTimeStamp.Value = ConcurTimeStamp
        End If

        ' Output filled by both batches and read by SaveRecord after execution.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Field-level checks that need no database; each failing field adds one entry keyed by its
    ''' column name.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim _res As New List(Of IValidateRecordResult)

        If MasterPurchaseOrderId = 0 Then
            _res.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Master Purchase Order must be specified."))
        End If
        If HandlingUnitId = 0 Then
            _res.Add(New ValidateRecordResult("HandlingUnitID", "Handling Unit must be specified."))
        End If
        ' A zero quantity is rejected; negative quantities pass this check.
        If Quantity = 0 Then
            _res.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If

        Return _res

    End Function

#End Region

#Region "Time Stamp Functions"

    ''' <summary>
    ''' Overridable hook for checks that need the database; here it only compares the timestamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Reports whether the stored row still has the timestamp this object loaded, by filtering on
    ''' OldId and ConcurTimeStamp and passing the filter to the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the database check always runs.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim _filterArgs As New FilterArguments
        With _filterArgs
            .ClearFilterParameters()
            ' OldId is used rather than ID so the check targets the row as it was loaded.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(_filterArgs)
    End Function

#End Region

#Region "Delete Functions"

    ''' <summary>
    ''' Deletes one record by key. Remote and web clients delegate to the provider; locally the
    ''' record is opened, vetted, its children handled, the row deleted by key, then audited and
    ''' broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.ParameterError, "Unable to delete " & ClassNameAsWords & " & record where MasterPurchaseOrderHandlingUnitSummaryId has not been specified."))
        End If

        ' Provider deletes also receive EnforceDelete and ignoreWarnings, and a broadcast follows
        ' success when asked.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
                Dim deleteData As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteData.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.SoftActionDelete, value)
                    deleteData.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    deleteData.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return deleteData
            Case Else
                'nothing
        End Select


        Try

            ' Opening the record first refreshes DeletedDate from the database, and this object's
            ' loaded data is replaced as a side effect. When that date is earlier than the server
            ' date and EnforceDelete is off, success is returned without running the delete.
            Dim result As IMethodResult = OpenRecord(value)

            'test and confirm delete
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            ' A failed open, such as a missing key, is passed back unchanged.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            ' The vetting call always ignores warnings, so only errors can stop the delete here.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            ' Child handling runs before the parent row is removed so that dependent rows go
            ' first.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            ' Call this classes delete function & audit..
            'Build the filter arguments

            Dim _filterArgs As New FilterArguments
            With _filterArgs
                .ClearFilterParameters()
                .Id("=") = value

                ' The delete command is disposed right after execution, and the affected-row count
                ' is not checked.
                Using myDbCommand As DbCommand = CreateDeleteDbCommand(_filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With
            ' Flags are set and the audit is written only after the SQL ran without throwing.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents = True Then
                Broadcast(IObjectEvents.zalbeRexAction.SoftActionDelete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception

            ' A SqlException with this Number gets the foreign-key message built by
            ' CoreApplication. Any other exception gets the generic delete message.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                ' The base application class turns the server message into a foreign-key message;
                ' anything else gets the class name plus the raw message.
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Pre-delete vetting that returns errors first and then warnings unless ignoreWarnings is set.
    ''' Remote and web clients ask the provider, which fills both messages.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Called before we delete a record...
        ' Used to test for warnings/errors...

        Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.ParameterError)

        ' The result starts as ParameterError, so a remote failure leaves that status together
        ' with whatever messages the provider wrote.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.ParameterError
                End If
                Return result
            Case Else
                'nothing
        End Select

        ' The local path only inspects the messages on the freshly built result.
        Dim _recordName As String = ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
            ' At this stage if there is an error then return it..
            Return result
        End If
        If ignoreWarnings = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
        If Len(result.WarningMessage) > 0 Then
            ' At this stage if there is a warning then return it..
            Return result
        End If

        'if we got to this stage everything is ok - so delete..
        result.Result = IMethodResult.MethodResultStatus.Successful
        ' Success is set on the same result object, which keeps any messages it carries.
        Return result
    End Function

    ''' <summary>
    ''' The base overload takes a template instance; this one gets only mSysArgs, not this object's
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New MasterPurchaseOrderHandlingUnitSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments still carries the DeletedDate parameter its constructor adds, so the
    ''' delete covers every row that parameter matches rather than a key.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim _filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(_filterArgs, False, False)
    End Function

    'Called before the record is deleted - used with cascading deletes.
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Has no child tables to remove and always returns success; the Try only wraps the return.
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Master Purchase Order Handling Unit Summary", ex)
        End Try
    End Function

    'Specialised Delete Functions
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' A new filter starts with its constructor's default DeletedDate parameter; under
        ' EnforceDelete that parameter is cleared, leaving no date condition.
        Dim arguments As FilterArguments = New FilterArguments

        'enforce delete needs to be suspended. 
        If Me.EnforceDelete = True Then
            arguments.ClearFilterParameters()
        End If

        Return arguments
    End Function

    ''' <summary>
    ''' Deletes every summary row for one master purchase order through the base filtered delete.
    ''' </summary>
    Public Function DeleteRecordsByMasterPurchaseOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        _filterArgs.MasterPurchaseOrderId("=") = value
        Return DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every summary row for one handling unit in the same way.
    ''' </summary>
    Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        _filterArgs.HandlingUnitId("=") = value
        Return DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivation functions"

    ''' <summary>
    ''' Undeletes one record by clearing its DeletedDate and saving through a separate instance,
    ''' then asks for its children to be restored.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is never empty, so this early exit is never taken.
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        ' A separate instance is used so this object's loaded row and cache are left untouched; it
        ' shares this object's transaction.
        Dim recordToReactivate As New MasterPurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = recordToReactivate.OpenRecord(value)

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        'Save Deleted Date so that we can find the same records that need to be restored
        Dim originalDeletedDate = recordToReactivate.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue also sets RecordIsDeleted False through the property setter, and
        ' SaveRecord then runs an optimistic update.
        recordToReactivate.DeletedDate = EmptyDateValue
        result = recordToReactivate.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' The window passed on starts one minute before the parent's stored DeletedDate; for a
        ' parent deleted at 10:30, children deleted from 10:29 on are in range.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Takes no action for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "Object Specific Get/Fetch/List Functions"

    ''' <summary>
    ''' Loads every row that the default filter matches as fully populated objects.
    ''' </summary>
    Public Overloads Function MasterPurchaseOrderHandlingUnitSummarys() As IQueryable(Of MasterPurchaseOrderHandlingUnitSummary)
        Return MasterPurchaseOrderHandlingUnitSummarys(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one SELECT of every column and builds a new instance per row on the same transaction.
    ''' The result is an array wrapped with AsQueryable, so further LINQ runs in memory, not as SQL.
    ''' </summary>
    Private Overloads Function MasterPurchaseOrderHandlingUnitSummarys(ByVal filterArgs As IFilterArguments) As IQueryable(Of MasterPurchaseOrderHandlingUnitSummary)
        Dim _lst As List(Of MasterPurchaseOrderHandlingUnitSummary) = New List(Of MasterPurchaseOrderHandlingUnitSummary)

        Dim _dt As DataTable
        Dim _record As MasterPurchaseOrderHandlingUnitSummary

        Dim _sql As String = "SELECT " & " MasterPurchaseOrderHandlingUnitSummaryId, MasterPurchaseOrderId, HandlingUnitID, Quantity, GSTApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary]"

        Dim _orderbyClause As String = String.Empty
        ' CreateCommand adds the WHERE clause from filterArgs and the (empty) order-by to the base
        ' SELECT.
        Using _dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, _sql, _orderbyClause)
            _dt = ExecuteDataTable(mSysArgs, mDbTransaction, _dbCommand)
        End Using

        For Each _row As DataRow In _dt.Rows
            _record = New MasterPurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
            _record.OpenRecordByDataRow(_row)
            _lst.Add(_record)
        Next
        ' Rows come back in whatever order the database returns them.
        Return _lst.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so only its default DeletedDate condition applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New MasterPurchaseOrderHandlingUnitSummary.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the grid list with the key and the Master Purchase Order caption; remote and web
    ''' clients get the provider's table.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim _dt As DataTable
        Dim _selectSql As String
        Dim _orderbySql As String
        Dim _fromSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                'nothing
        End Select

        ' Only the empty OptionalStringArgument has a query; any other value throws
        ' NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                _selectSql = LIST_SQL
                _orderbySql = LIST_SQL_ORDER_BY
                _fromSql = String.Empty
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text comes from the filter's parameter list and is passed with the select,
        ' order-by and extra FROM text.
        Dim _where As String = Data.CreateWhereFromArrayList(filterArgs)

        Using _dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, _selectSql, _where, _orderbySql, _fromSql)
            _dt = ExecuteDataTable(mSysArgs, mDbTransaction, _dbCommand)
        End Using
        Return _dt

    End Function

    ''' <summary>
    ''' Fills a combo box using the default filter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New MasterPurchaseOrderHandlingUnitSummary.FilterArguments)
    End Function

    ''' <summary>
    ''' Combo source: summary key as ID with the order's MasterPurchaseOrderNumber as the caption,
    ''' sorted by that number.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim _selectSql As String
        Dim _orderbySql As String
        Dim _fromSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                _fromSql = String.Empty
                _orderbySql = String.Empty
                ' A LEFT OUTER JOIN keeps summaries whose order row is missing; they appear with a
                ' null caption.
                _selectSql = "SELECT " & " [dbo].[MasterPurchaseOrderHandlingUnitSummary].MasterPurchaseOrderHandlingUnitSummaryId As [ID], [dbo].[MasterPurchaseOrder].MasterPurchaseOrderNumber AS [Master Purchase Order] FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary]  LEFT OUTER JOIN [dbo].[MasterPurchaseOrder] ON [dbo].[MasterPurchaseOrderHandlingUnitSummary].MasterPurchaseOrderId = [dbo].[MasterPurchaseOrder].MasterPurchaseOrderId"
                _orderbySql = " ORDER BY dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' This calls the base CreateWhereFromArrayList directly, whereas ListAsDataTable goes
        ' through Data.
        Dim _where As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, _selectSql, _where, _orderbySql, _fromSql)

    End Function

    ''' <summary>
    ''' Checks a row for uniqueness within a DataTable using the mapped unique field list, starting
    ''' from an empty array and letting GetMappedFieldNames fill it.
    ''' </summary>
    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields(-1) As String
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' <summary>
    ''' Fetches a subset of records.  The objects are not populated.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' An empty order-by leaves row order to the database.
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    ''' <summary>
    ''' Fetches a subset of records.  The objects are not populated.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced by a new FilterArguments, so the default DeletedDate
        ' condition still applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim _selectSql As String
        Dim _fromSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                _selectSql = "SELECT [dbo].[MasterPurchaseOrderHandlingUnitSummary].MasterPurchaseOrderHandlingUnitSummaryId AS [ID], dbo.MasterPurchaseOrder.MasterPurchaseOrderId, dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber AS [Master Purchase Order], dbo.HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitDescription AS [Handling Unit], [dbo].[MasterPurchaseOrderHandlingUnitSummary].Quantity AS [Quantity], [dbo].[MasterPurchaseOrderHandlingUnitSummary].GSTApplicable AS [GSTApplicable], [dbo].[MasterPurchaseOrderHandlingUnitSummary].ChargeRate AS [Charge Rate], [dbo].[MasterPurchaseOrderHandlingUnitSummary].DeletedDate AS [Deleted Date], [dbo].[MasterPurchaseOrderHandlingUnitSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary]  INNER JOIN dbo.MasterPurchaseOrder ON [dbo].[MasterPurchaseOrderHandlingUnitSummary].[MasterPurchaseOrderId] = dbo.MasterPurchaseOrder.[MasterPurchaseOrderId] INNER JOIN dbo.HandlingUnit ON [dbo].[MasterPurchaseOrderHandlingUnitSummary].[HandlingUnitID] = dbo.HandlingUnit.[HandlingUnitId]"
                _fromSql = String.Empty
                ' Only this second assignment reaches the query. It adds a Total column of
                ' ChargeRate times Quantity, e.g. rate 2.50 and quantity 4 give 10.00, and its
                ' INNER JOINs drop summaries whose order or handling unit is missing.
                _selectSql = "SELECT [dbo].[MasterPurchaseOrderHandlingUnitSummary].MasterPurchaseOrderHandlingUnitSummaryId AS [ID], dbo.MasterPurchaseOrder.MasterPurchaseOrderId, dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber AS [Master Purchase Order], dbo.HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitDescription AS [Handling Unit], [dbo].[MasterPurchaseOrderHandlingUnitSummary].Quantity AS [Quantity], [dbo].[MasterPurchaseOrderHandlingUnitSummary].GSTApplicable AS [GSTApplicable], [dbo].[MasterPurchaseOrderHandlingUnitSummary].ChargeRate AS [Charge Rate], [dbo].[MasterPurchaseOrderHandlingUnitSummary].ChargeRate * [dbo].[MasterPurchaseOrderHandlingUnitSummary].Quantity AS [Total], [dbo].[MasterPurchaseOrderHandlingUnitSummary].DeletedDate AS [Deleted Date], [dbo].[MasterPurchaseOrderHandlingUnitSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary]  INNER JOIN dbo.MasterPurchaseOrder ON [dbo].[MasterPurchaseOrderHandlingUnitSummary].[MasterPurchaseOrderId] = dbo.MasterPurchaseOrder.[MasterPurchaseOrderId] INNER JOIN dbo.HandlingUnit ON [dbo].[MasterPurchaseOrderHandlingUnitSummary].[HandlingUnitID] = dbo.HandlingUnit.[HandlingUnitId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The caller's orderBySql is used unchanged, so it must be empty or begin with ORDER BY.
        Dim _where As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, _selectSql, _where, orderBySql, _fromSql)

    End Function

    ''' <summary>
    ''' Named data-set fetches; no names are handled locally, so on other clients every call throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                'nothing
        End Select

        ' Select Case with only Case Else means each fetchName reaches the exception.
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' String-payload generic operations; no method names are handled locally, so errmsg is set and
    ''' False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
            Case Else
                'nothing
        End Select

        ' Every methodName falls to Case Else here.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' DataSet-payload generic operations, handled the same way as the string overload.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                'nothing
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Loads all rows as a List by passing Nothing as the filter to the private overload.
    ''' </summary>
    Public Overloads Function ListAsMasterPurchaseOrderHandlingUnitSummarys() As List(Of MasterPurchaseOrderHandlingUnitSummary)
        Return ListAsMasterPurchaseOrderHandlingUnitSummarys(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row-to-object loop as MasterPurchaseOrderHandlingUnitSummarys, but returns a
    ''' List that callers can change.
    ''' </summary>
    Private Overloads Function ListAsMasterPurchaseOrderHandlingUnitSummarys(ByVal filterArgs As IFilterArguments) As List(Of MasterPurchaseOrderHandlingUnitSummary)
        Dim _lst As List(Of MasterPurchaseOrderHandlingUnitSummary) = New List(Of MasterPurchaseOrderHandlingUnitSummary)

        Dim _dt As DataTable
        Dim _record As MasterPurchaseOrderHandlingUnitSummary

        Dim _sql As String = "SELECT " & " MasterPurchaseOrderHandlingUnitSummaryId, MasterPurchaseOrderId, HandlingUnitID, Quantity, GSTApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary]"

        Dim _orderbyClause As String = String.Empty
        Using _dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, _sql, _orderbyClause)
            _dt = ExecuteDataTable(mSysArgs, mDbTransaction, _dbCommand)
        End Using

        For Each _row As DataRow In _dt.Rows
            _record = New MasterPurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
            _record.OpenRecordByDataRow(_row)
            _lst.Add(_record)
        Next
        Return _lst

    End Function

    ''' <summary>
    ''' Loads objects from a narrower column set: FetchListWithProperties must return a DataTable,
    ''' and each row goes through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsMasterPurchaseOrderHandlingUnitSummarysWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of MasterPurchaseOrderHandlingUnitSummary)
        Dim _lst As List(Of MasterPurchaseOrderHandlingUnitSummary) = New List(Of MasterPurchaseOrderHandlingUnitSummary)
        ' The CType cast throws if FetchListWithProperties returns anything other than a
        ' DataTable.
        Dim _dt As DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)


        For Each _row As DataRow In _dt.Rows
            Dim _record = New MasterPurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
            _record.OpenRecordByDataRow(_row)
            _lst.Add(_record)
        Next
        Return _lst
    End Function

    ''' <summary>
    ''' Combines the order key with DeletedDate &gt;= deletedDate; the caller's date decides which
    ''' soft-deleted rows are included.
    ''' </summary>
    Public Function MasterPurchaseOrderHandlingUnitSummarysByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrderHandlingUnitSummary)
        Dim _filterArgs As New FilterArguments
        ' Rows whose DeletedDate is on or after the given date match, so passing EmptyDateValue
        ' keeps only rows at or beyond that value.
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.MasterPurchaseOrderId("=") = value
        Return MasterPurchaseOrderHandlingUnitSummarys(_filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as the by-order query above, returned through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.MasterPurchaseOrderId("=") = value
        Return ListAsDataTable(_filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as a List of objects.
    ''' </summary>
    Public Function ListAsMasterPurchaseOrderHandlingUnitSummarysByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrderHandlingUnitSummary)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.MasterPurchaseOrderId("=") = value
        Return ListAsMasterPurchaseOrderHandlingUnitSummarys(_filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as combo-box rows.
    ''' </summary>
    Public Function FetchListForComboControlByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.MasterPurchaseOrderId("=") = value
        Return FetchListForComboControl(_filterArgs)
    End Function

    ''' <summary>
    ''' The handling-unit counterpart of the by-order query: unit key plus DeletedDate &gt;=
    ''' deletedDate.
    ''' </summary>
    Public Function MasterPurchaseOrderHandlingUnitSummarysByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrderHandlingUnitSummary)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitId("=") = value
        Return MasterPurchaseOrderHandlingUnitSummarys(_filterArgs)
    End Function

    Public Function ListAsDataTableByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitId("=") = value
        Return ListAsDataTable(_filterArgs)
    End Function

    Public Function ListAsMasterPurchaseOrderHandlingUnitSummarysByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrderHandlingUnitSummary)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitId("=") = value
        Return ListAsMasterPurchaseOrderHandlingUnitSummarys(_filterArgs)
    End Function

    Public Function FetchListForComboControlByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitId("=") = value
        Return FetchListForComboControl(_filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the DeletedDate bound alone, with no key condition.
    ''' </summary>
    Public Function MasterPurchaseOrderHandlingUnitSummarysByDeletedDate(ByVal value As Date) As IQueryable(Of MasterPurchaseOrderHandlingUnitSummary)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return MasterPurchaseOrderHandlingUnitSummarys(_filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(_filterArgs)
    End Function

    Public Function ListAsMasterPurchaseOrderHandlingUnitSummarysByDeletedDate(ByVal value As Date) As List(Of MasterPurchaseOrderHandlingUnitSummary)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return ListAsMasterPurchaseOrderHandlingUnitSummarys(_filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(_filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows for one order with the same DeletedDate bound through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.MasterPurchaseOrderId("=") = value
        Return RecordCount(_filterArgs)
    End Function

    Public Function RecordCountByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitId("=") = value
        Return RecordCount(_filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after the given value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return RecordCount(_filterArgs)
    End Function

#End Region

#Region "Common Functions"

    ''' <summary>
    ''' The constructors only forward to the base class, which ends by calling NewCommon.
    ''' </summary>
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
    ''' Shared setup for every constructor: the base setup runs first, then the display name and
    ''' soft-delete mode are set.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' Tells the base class that deletion on this type is tracked through DeletedDate.
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The SELECT used when opening records; it lists the same columns as
    ''' FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " & " MasterPurchaseOrderHandlingUnitSummaryId, MasterPurchaseOrderId, HandlingUnitID, Quantity, GSTApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary]"
    End Function

    ''' <summary>
    ''' Converts the row to and from a dictionary for transport; setting it rebuilds the object's
    ''' state from the data it receives.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal recData As Dictionary(Of Object, Object))
            ' Allocates a row first if none exists, so a plain constructor can receive data.
            If mDataRow Is Nothing = True Then
                NewData()
            End If
            RecordDataToDataRow(recData, mDataRow)
            OldId = ID
            ' A key of 0 in the incoming data marks the object as new, so the next save inserts.
            mbIsNew = (CInt(mDataRow("MasterPurchaseOrderHandlingUnitSummaryId")) = 0)
            ' RecordIsDeleted is derived from the received DeletedDate rather than transported on
            ' its own.
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema; the defaults below are what AddNew and InitDataRow hand to new
    ''' rows.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim _col As DataColumn

            ' A key of 0 marks an unsaved row in ID, OpenRecord and RecordData.
            _col = New DataColumn("MasterPurchaseOrderHandlingUnitSummaryId", GetType(Int32))
            _col.DefaultValue = 0
            .Columns.Add(_col)

            ' -1 is the unset marker tested by the MasterPurchaseOrder property.
            _col = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32))
            _col.DefaultValue = -1
            .Columns.Add(_col)

            _col = New DataColumn("HandlingUnitID", GetType(Int32))
            _col.DefaultValue = -1
            .Columns.Add(_col)

            _col = New DataColumn("Quantity", GetType(Int32))
            _col.DefaultValue = 0
            .Columns.Add(_col)

            _col = New DataColumn("GSTApplicable", GetType(Boolean))
            _col.DefaultValue = False
            .Columns.Add(_col)

            _col = New DataColumn("ChargeRate", GetType(Decimal))
            _col.DefaultValue = 0
            .Columns.Add(_col)

            ' Defaults to EmptyDateValue, so a new row counts as live.
            _col = New DataColumn("DeletedDate", GetType(Date))
            _col.DefaultValue = EmptyDateValue
            .Columns.Add(_col)

            ' Has no default; AddNew stamps it.
            _col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(_col)

            ' Its default of Nothing means a new row has no timestamp to compare.
            _col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            _col.DefaultValue = Nothing
            .Columns.Add(_col)

        End With
    End Sub

#End Region

#Region "FilterArguments Class"

    ''' <summary>
    ''' Typed filter builder: each property records a condition on one column of TABLE_NAME with the
    ''' operator given as its index argument, for the base class to turn into SQL.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Reading returns the stored filter value for the key column; writing adds or replaces the
        ''' condition with the given operator, e.g. Id("=") = 7.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MasterPurchaseOrderHandlingUnitSummaryId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "MasterPurchaseOrderHandlingUnitSummaryId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property MasterPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitID")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicable")
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ChargeRate")
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate")
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime")
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The timestamp filter IsTimeStampCurrent uses, compared as binary.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp")
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new filter starts with the default DeletedDate condition; ClearFilterParameters
        ''' removes it where code calls it.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region "FieldsName Class"

    ''' <summary>
    ''' Column names as constants, with Id as another name for the primary key column.
    ''' </summary>
    Public Class FieldNames
        'Magic Field Names
        Public Const Id As String = "MasterPurchaseOrderHandlingUnitSummaryId"

        Public Const MasterPurchaseOrderHandlingUnitSummaryId As String = "MasterPurchaseOrderHandlingUnitSummaryId"
        Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderId"
        Public Const HandlingUnitId As String = "HandlingUnitID"
        Public Const Quantity As String = "Quantity"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Must list the same columns as GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & " MasterPurchaseOrderHandlingUnitSummaryId, MasterPurchaseOrderId, HandlingUnitID, Quantity, GSTApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderHandlingUnitSummary]"

        ''' <summary>
        ''' Ordered column list used by InitDataRow and GetFieldNames; the key appears once, through
        ''' Id.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {Id, MasterPurchaseOrderId, HandlingUnitId, Quantity, GstApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region


End Class
