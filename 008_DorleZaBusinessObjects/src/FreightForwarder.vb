' Maps one row of the [dbo].[FreightForwarder] table onto a business object whose values live in
' the inherited mDataRow, with columns and defaults laid down by mDataTableInit. Reads are driven
' by the nested FilterArguments, whose properties record column conditions that OpenRecord,
' RecordExists, RecordCount and the list methods turn into SQL. A local save runs ValidateRecord,
' then ValidateRecordUsingDatabase, then an INSERT or UPDATE from SaveRecordDbCommandCreate, and
' copies the returned id and timestamp back into the row. OldId holds the id the row was loaded or
' saved under, and the UPDATE finds its row by OldId, so AddNew, Clone, the RecordData setter and
' a successful save all reset it. For Plugin and ManagerPlugin clients only SaveRecord,
' DeleteRecord, DeleteRecordOK, SaveCheckedListData, ListAsDataTable, FetchDataSet and
' PerformGenericOperation defer to the provider; the other list and count methods always build SQL
' locally.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports SText = System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization


''' <summary>
''' Freight forwarder record kept in mDataRow. Writes use the ConcurTimeStamp check, deletes go
''' through DeletedDate, and plugin clients route the work through DalvaVanProvider.
''' </summary>
<DataContract()> Public Class FreightForwarder
    Inherits BaseBusinessClass

    ' Constructors
    Public Sub New()
        ' Every constructor forwards to the base class, which is expected to call NewCommon below,
        ' so per-class setup belongs there rather than in these overloads.
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Use this overload when the object needs the caller's system arguments, for example the
    ''' client type that SaveRecord and DeleteRecord branch on.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Passing a transaction lets the commands built here join the caller's unit of work instead of
    ''' running on their own.
    ''' </summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Combines both: the system arguments decide local or provider work, and the transaction is
    ''' reused by every command and by the child objects this class creates, such as in Entity and
    ''' InitDataRow.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs after the base setup so the class-specific settings below are not overwritten by it.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Constructor for a new instance of the object.
        ' Called from overloaded Inherited variants.
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds user-facing messages, for example the delete error text and the
        ' Entity property's "Unable to open" message.
        Me.ClassNameAsWords = FreightForwarder.ClassNameToText
        ' Enables soft deletion: records get a DeletedDate rather than being removed, and
        ' DeletedDate and RecordIsDeleted are kept consistent by the DeletedDate setter.
        Me.UsesDeletedDate = True
    End Sub

    Public Const DISPLAY_FIELDNAME As String = "FreightForwarderDescription"
    ''' <summary>
    ''' Also assigned to ClassNameAsWords in NewCommon, so it appears in messages built from that
    ''' property.
    ''' </summary>
    Public Const ClassNameToText As String = "Freight Forwarder"
    ''' <summary>
    ''' Includes schema and brackets because it is passed straight to filter and attribute code as
    ''' the table qualifier, not just displayed.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FreightForwarder]"
    ''' <summary>
    ''' Cache for the Entity property; it is reused while its ID matches EntityId and rebuilt or
    ''' reloaded when it does not.
    ''' </summary>
    Private _entity As Entity
    ''' <summary>
    ''' Public flag with no reader in this class; its effect, if any, lies in code that consumes it.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ' Error Strings
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ' List SQL
    Private Const LIST_SQL As String = "SELECT FreightForwarderId, FreightForwarderCode As [Freight Forwarder Code], FreightForwarderDescription As [Freight Forwarder Description] FROM [dbo].[FreightForwarder]"
    ''' <summary>
    ''' Starts with a space because it is appended directly after the generated WHERE text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreightForwarderDescription"


    ''' <summary>
    ''' Lets base-class code create the right filter type, so conditions carry this table's name and
    ''' the default DeletedDate parameter from the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        CreateInstanceOfFilterArguments = New FreightForwarder.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name into the column used in filter expressions, e.g. a member named
    ''' "ID" maps to "FreightForwarderId"; any name not listed, such as "Entity", raises
    ''' NotSupportedException rather than producing a bad column.
    ''' </summary>
    Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                GetPropertysFieldName = "FreightForwarderId"
            Case "FreightForwarderCode"
                GetPropertysFieldName = "FreightForwarderCode"
            Case DISPLAY_FIELDNAME
                GetPropertysFieldName = DISPLAY_FIELDNAME
            Case "EntityId"
                GetPropertysFieldName = "EntityId"
            Case "DeletedDate"
                GetPropertysFieldName = "DeletedDate"
            Case "CreatedDateTime"
                GetPropertysFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                GetPropertysFieldName = "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    ''' <summary>
    ''' Returning False keeps this type out of the base class's generic UI handling.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription so list boxes and debug views show the code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Yields just the trimmed FreightForwarderCode, e.g. a code set as " FF01 " reads back as
    ''' "FF01".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New SText.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.FreightForwarderCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the column that lookups by a user-typed value search on; it matches the unique code
    ''' checked in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "FreightForwarderCode"
        End Get
    End Property

    ''' <summary>
    ''' Must agree with the identity column used in the INSERT's SCOPE_IDENTITY read-back and the
    ''' UPDATE's WHERE clause.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FreightForwarderId"
        End Get
    End Property

    ''' <summary>
    ''' Bound controls store FreightForwarderId as the selected value.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "FreightForwarderId"
        End Get
    End Property

    ''' <summary>
    ''' Bound controls show the description column as the visible text.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared constant so instance and static callers use the same qualified table
    ''' name.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return Me.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Adds nothing to the base result; kept as an override point.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ' Properties
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, which OpenRecord and RecordData treat as "no record yet".
            If IsDBNull(mDataRow("FreightForwarderId")) Then
                ID = 0
            Else
                ID = mDataRow("FreightForwarderId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter above then reports 0.
            If (Value Is Nothing OrElse IsDBNull(Value)) Then
                mDataRow("FreightForwarderId") = DBNull.Value
            Else
                mDataRow("FreightForwarderId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The RadPropertyKey ties this property to its table and column; StringLength 20 caps the
    ''' stored code.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(FreightForwarder.TABLE_NAME, "FreightForwarderCode")>
    <Required(ErrorMessage:="Code is required")>
    <StringLength(20)>
    Public Property FreightForwarderCode() As String
        Get
            ' CStr relies on the column default of "" from mDataTableInit so a new row never holds
            ' DBNull here.
            FreightForwarderCode = CStr(mDataRow("FreightForwarderCode"))
        End Get
        Set(ByVal Value As String)
            ' VB Trim turns Nothing into "", so clearing the code makes ValidateRecord report
            ' "Code must be specified." rather than failing on a null.
            mDataRow("FreightForwarderCode") = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Bound through DISPLAY_FIELDNAME so the column name lives in one place; length is capped at
    ''' 50.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(FreightForwarder.TABLE_NAME, FreightForwarder.DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    Public Property FreightForwarderDescription() As String
        Get
            ' Like the code, relies on the "" column default to avoid a DBNull cast.
            FreightForwarderDescription = CStr(mDataRow(FreightForwarder.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Trimmed on write, e.g. "  Air freight " is stored as "Air freight".
            mDataRow(FreightForwarder.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' The UIHint selects the entity drop-down; -1 from the column default marks "not chosen".
    ''' </summary>
    <DisplayName("Entity")>
    <RadPropertyKey(FreightForwarder.TABLE_NAME, "EntityId")>
    <Required(ErrorMessage:="Entity is required")>
    <UIHint("DDLEntitys")>
    <RadListFilter(True, 0)>
    Public Property EntityId() As Integer
        Get
            ' Reads -1 on a fresh row because of the column default, and ValidateRecord rejects
            ' both -1 and 0.
            EntityId = CInt(mDataRow("EntityId"))
        End Get
        Set(ByVal Value As Integer)
            ' Changing this does not refresh the cached Entity at once; the Entity getter compares
            ' IDs and reloads on next access.
            mDataRow("EntityId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Lazily loads the parent Entity with the same system arguments and transaction; e.g. with
    ''' EntityId 5 and a cached entity whose ID is 3, the getter reopens it as record 5, and with
    ''' EntityId -1 it resets it to a new blank entity.
    ''' </summary>
    Public ReadOnly Property Entity() As Entity
        Get
            ' First access creates and blanks the cached entity before the ID comparison below.
            If _entity Is Nothing Then
                _entity = New Entity(Me.mSysArgs, Me.mDbTransaction)
                _entity.AddNew()
            End If
            With _entity
                If CInt(.ID) <> Me.EntityId Then
                    If Me.EntityId = -1 Then
                        .AddNew()
                    Else
                        ' A failed open clears the cache so the next access retries rather than
                        ' returning a half-loaded entity, then throws with the provider's error
                        ' text.
                        Dim result As IMethodResult = .OpenRecord(Me.EntityId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                            _entity = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _entity
        End Get
    End Property

    ''' <summary>
    ''' Holding Constants.EmptyDateValue means "not deleted"; any other date marks the record
    ''' deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(FreightForwarder.TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' Safe to cast because AddNew and the column default both fill this column.
            DeletedDate = CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' A Date left at its default (Nothing) is normalised to EmptyDateValue, so assigning
            ' Nothing reactivates rather than storing year one.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the date on every assignment, which is why code
            ' should set DeletedDate rather than write the row column directly.
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only: AddNew fills it, and the INSERT command does not send it, so the database side
    ''' decides what is stored.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(FreightForwarder.TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A row without the value, such as one built outside AddNew, reads as Nothing rather
            ' than throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                CreatedDateTime = Nothing
            Else
                CreatedDateTime = CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Hidden in forms but posted back, because the UPDATE and IsTimeStampCurrent compare it with
    ''' the stored value.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(FreightForwarder.TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull maps to Nothing, which is what a brand-new row holds until the INSERT returns
            ' a value.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                ConcurTimeStamp = Nothing
            Else
                ConcurTimeStamp = CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            ' Normally written only by SaveRecord from the command's output parameter or by
            ' loading a row; setting it by hand changes which stored version an update will match.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ' Methods
    Public Overrides Sub AddNew()
        ' Resetting mbIsNew and OldId first makes the next SaveRecord build an INSERT; the fresh
        ' row then takes column defaults from mDataTableInit.
        mbIsNew = True
        ' 0 rather than Nothing because OldId is used as a plain id, e.g. in the UPDATE's WhereId
        ' parameter.
        OldId = 0 'Note: Not a nullable.
        RecordIsDeleted = False
        ' Replaces the row object, so values from a previously opened record are discarded.
        mDataRow = CreateDataRow()
        ' Default the created date 
        mDataRow("CreatedDateTime") = System.DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub


    ''' <summary>
    ''' Keeps every column except the id, so the next save inserts a copy with the same code;
    ''' ValidateRecordUsingDatabase will then reject it unless the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        ' Marks the current record as a new record
        mbIsNew = True
        ' Also clears the id used by the UPDATE and by IsTimeStampCurrent, detaching the copy from
        ' the source record.
        OldId = 0 'Note: Not a nullable.
        ' mark the ID value as new as we are copying
        ' and creating a new record.
        mDataRow("FreightForwarderId") = 0
    End Sub

    ''' <summary>
    ''' Passes straight to the base query so the overload taking a plain value can reuse it.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        RecordExists = MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Wraps an id in a filter; DBNull returns False with no query, while Nothing converts through
    ''' CInt to 0 and is looked up as id 0.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        Dim f As New FilterArguments
        If IsDBNull(value) Then
            RecordExists = False
        Else
            Dim oWith As FilterArguments = f
            With oWith
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            RecordExists = RecordExists(f)
        End If
    End Function


    ''' <summary>
    ''' Borrows the schema of a freshly built instance so the row passed in can be initialised
    ''' against a blank row with this class's column list from FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim dt As System.Data.DataTable = New FreightForwarder(Me.mSysArgs, Me.mDbTransaction).mDataTable
        Dim newdatarow As System.Data.DataRow
        newdatarow = dt.NewRow
        InitDataRow(dataRow, newdatarow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Looks up the Int32 id for a code through the base generic helper.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Int32 'freightforwardercode
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    ''' <summary>
    ''' Uses the nested FieldNames list so column order matches the open-record SELECT.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FreightForwarder.FieldNames.ToArray
    End Function


    ''' <summary>
    ''' An id that converts to 0, including Nothing, returns NoRecordFound without querying;
    ''' otherwise it opens by an Id filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim f As New FilterArguments
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound, _
                "Unable to open record where Id has not been specified.")
        Else
            Dim oWith As FilterArguments = f
            With oWith
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(f)
        End If
    End Function


    ''' <summary>
    ''' Kept as an override point; the loading work is in the base class.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact code match; because a FilterArguments is used, its constructor's default
    ''' DeletedDate parameter is included as well.
    ''' </summary>
    Public Function OpenRecordByFreightForwarderCode(ByVal freightForwarderCode As String) As IMethodResult
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .FreightForwarderCode("=") = freightForwarderCode
        End With
        Return OpenRecordByFilterArguments(f)
    End Function

    ''' <summary>
    ''' Same filter as OpenRecordByFreightForwarderCode, but only reports whether any row matches.
    ''' </summary>
    Public Function RecordExistsForFreightForwarderCode(ByVal freightForwarderCode As String) As Boolean
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .FreightForwarderCode("=") = freightForwarderCode
        End With
        Return RecordExists(f)
    End Function

    ''' <summary>
    ''' The parameterless form defers to the base, which decides the broadcast flag before reaching
    ''' the overload below.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Saves the row and returns a result rather than throwing, except where a called helper itself
    ''' throws outside the Try block.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim iResult As IMethodResult
        Dim SaveResult As IMethodResult
        Dim iAction As IObjectEvents.zalbeRexAction

        SaveResult = New MethodResult

        ' The action is chosen before branching so both the provider path and the local path
        ' broadcast and audit the same insert or update kind.
        If mbIsNew Then
            iAction = IObjectEvents.zalbeRexAction.rsInsert
        Else
            iAction = IObjectEvents.zalbeRexAction.rsUpdate
        End If

        ' Plugin clients skip local validation entirely; the provider receives the whole object
        ' and reports failure through the result's ErrorMessage.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Plugin, ISystemArguments.ClientTypeIndex.ManagerPlugin
                Dim oDalvaVanProvider As IDalvaVanProvider = Me.mSysArgs.DalvaVanProvider
                Dim mr As New MethodResult
                If oDalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(iAction, ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return mr
            Case Else
                ' Cleared first so a caller only sees True from this save's own concurrency
                ' failure.
                ReOpenRequired = False
                ' Field checks run before the database checks, and both append to the same list,
                ' so one result can report every problem at once.
                Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errorList)
                ' Any error stops the save before a command is built.
                If errorList.Count > 0 Then
                    iResult = New MethodResult(errorList)
                Else
                    ' An unchanged row reports success without sending a query.
                    If Not HasChanges Then
                        iResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        Try
                            ' The same mbIsNew flag picks both the command text and the direction
                            ' of the timestamp parameter.
                            Dim DbCmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(Me.mDb, mbIsNew)
                            ' A count of 0 is treated as "no row matched the id and timestamp",
                            ' i.e. another user saved first; ReOpenRequired tells the caller to
                            ' reload, and the row and mbIsNew are left as they were.
                            If Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, DbCmd) = 0 Then
                                ReOpenRequired = True
                                iResult = New MethodResult(IMethodResult.MethodResultStatus.RecordInUseError)
                                Return iResult
                            End If
                            If mbIsNew Then
                                ' The INSERT sets @ReturnId from SCOPE_IDENTITY, so the new
                                ' identity is copied into the row before audit and broadcast use
                                ' ID.
                                mDataRow("FreightForwarderId") = CInt(Me.mDb.GetParameterValue(DbCmd, "ReturnId"))
                            End If
                            ' The condition tests a non-empty literal and so always passes; after
                            ' every write the row takes the timestamp the command returned, which
                            ' the next UPDATE must match.
                            If Len("ConcurTimeStamp") > 0 Then
                                mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(DbCmd, "ConcurTimeStamp")
                            End If
                            ' All done correctly - now audit if required
                            SaveRecordAudit(iAction)
                            ' Make sure the saved data is no longer marked as changed.
                            Me.mDataRow.AcceptChanges()
                            ' Broadcast the event if required.
                            If broadCastEvents Then
                                ' Broadcasts after AcceptChanges, so listeners that inspect the
                                ' object see it as saved.
                                Broadcast(iAction, ID)
                            End If
                            ' OldId is updated only after the write succeeds, so a failed save
                            ' leaves the UPDATE pointed at the original id and mbIsNew still True
                            ' for an unsaved record.
                            OldId = ID
                            mbIsNew = False
                            SaveResult.Result = IMethodResult.MethodResultStatus.Success
                        Catch ex As Exception
                            ' Any exception, including the cast in the parameter setup, becomes a
                            ' failure result carrying the exception.
                            SaveResult = New MethodResult("Error Saving Freight Forwarder", ex)
                        End Try
                        iResult = SaveResult
                    End If
                End If
        End Select
        Return iResult
    End Function

    ''' <summary>
    ''' Plugin clients pass the whole set of checked and unchecked ids to the provider in one call;
    ''' locally, each id is processed in turn and the first failing save or delete is returned at
    ''' once, leaving earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData( _
            ByVal datObject As IDataObject, _
            ByVal parentObjectTypeName As String, _
            ByVal parentId As Object, _
            ByVal checkedValues() As Object, _
            ByVal unCheckedValues() As Object, _
            ByVal optionalArgument As Object _
        ) As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Plugin, ISystemArguments.ClientTypeIndex.ManagerPlugin
                Dim oDalvaVanProvider As IDalvaVanProvider = Me.mSysArgs.DalvaVanProvider
                Dim mr As New MethodResult
                If oDalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return mr
            Case Else
                ' Converts the parent id up front, so a non-numeric parentId throws before any
                ' record is touched.
                Dim parentIdValue As Integer = CInt(parentId)
                Dim f As New FilterArguments
                With f
                    Dim vId As Integer
                    For x As Integer = 0 To checkedValues.Length - 1
                        vId = CInt(checkedValues(x))
                        .ClearFilterParameters()
                        ' Check if a record is already there
                        If Not RecordExists(f) Then
                            AddNew()
                            Dim n As IMethodResult = SaveRecord(False)
                            If n.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return n
                            End If
                        End If
                    Next
                    ' For each unchecked id, an existing record with that id is deleted with
                    ' EnforceDelete set, no events broadcast and warnings ignored.
                    For x As Integer = 0 To unCheckedValues.Length - 1
                        vId = CInt(unCheckedValues(x))
                        .ClearFilterParameters()
                        .Id("=") = vId
                        ' Check if a record is already there
                        If RecordExists(f) Then
                            ' Remove this record
                            EnforceDelete = True
                            Dim d As IMethodResult = DeleteRecordsByFilterArguments(f, False, True)
                            If d.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return d
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' Kept as an override point; change tracking comes from the base row state.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            HasChanges = MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Builds the command and its parameters in one place so SaveRecord only has to execute it and
    ''' read the outputs.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate( _
                ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                ByVal bIsInsert As Boolean _
                ) As System.Data.Common.DbCommand
        Dim DbCmd As System.Data.Common.DbCommand
        If mbIsNew Then
            DbCmd = Me.CreateInsertDbCommand(myDb)
        Else
            DbCmd = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, DbCmd, bIsInsert)
        SaveRecordDbCommandCreate = DbCmd
    End Function

    ''' <summary>
    ''' Inserts the four editable columns, then in the same batch reads back the new identity and
    ''' the timestamp the database assigned, so no second round trip is needed.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim DbCmd As System.Data.Common.DbCommand
        Dim sb As New SText.StringBuilder
        sb.Append("INSERT INTO [dbo].[FreightForwarder](")
        sb.Append("FreightForwarderCode")
        sb.Append(", FreightForwarderDescription")
        sb.Append(", EntityId")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @FreightForwarderCode")
        sb.Append(", @FreightForwarderDescription")
        sb.Append(", @EntityId")
        sb.Append(", @DeletedDate")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightForwarder] WHERE FreightForwarderId= SCOPE_IDENTITY()")
        DbCmd = myDb.GetSqlStringCommand(sb.ToString)
        Return DbCmd
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet; the WHERE requires both the original id and
    ''' the held timestamp, so a row changed since loading is left alone and SaveRecord sees a count
    ''' of 0.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New SText.StringBuilder
        sb.Append("UPDATE [dbo].[FreightForwarder] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet())
        sb.Append(" WHERE FreightForwarderId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightForwarder] WHERE FreightForwarderId=@WhereId")
        Dim DbCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' Uses OldId, not ID, so the row is found by the id it was loaded under even if the ID
        ' value in memory has been altered.
        myDb.AddInParameter(DbCmd, "WhereId", DbType.Int32, OldId)
        Return DbCmd
    End Function

    ''' <summary>
    ''' Parameter names must match the @ names in the insert and update text.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "FreightForwarderCode", DbType.String, FreightForwarderCode)
        myDb.AddInParameter(myDbCommand, FreightForwarder.DISPLAY_FIELDNAME, DbType.String, FreightForwarderDescription)
        myDb.AddInParameter(myDbCommand, "EntityId", DbType.Int32, EntityId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The DirectCast requires the command to be a SqlClient command and throws
        ' InvalidCastException for any other provider, which SaveRecord's Try turns into a failure
        ' result.
        Dim oParameter As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' On insert the timestamp is only returned; on update it carries the held value into the
        ' WHERE clause and comes back with the new one.
        If bIsInsert Then
            oParameter.Direction = System.Data.ParameterDirection.Output
        Else
            oParameter.Direction = System.Data.ParameterDirection.InputOutput
            oParameter.Value = Me.ConcurTimeStamp
        End If
        ' Filled by SCOPE_IDENTITY on insert and by @WhereId on update, so SaveRecord can read it
        ' either way.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks the fields only, without the database. Code and description must be non-empty, and
    ''' EntityId must not be 0 or -1.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Works only on values already in the row, e.g. a new row with defaults "", "" and -1
        ' yields three errors.
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.FreightForwarderCode) Then
            errors.Add(New ValidateRecordResult("FreightForwarderCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.FreightForwarderDescription) Then
            errors.Add(New ValidateRecordResult(FreightForwarder.DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        If Me.EntityId = 0 OrElse Me.EntityId = -1 Then
            errors.Add(New ValidateRecordResult("EntityId", "Entity must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Adds the checks that need a query: a duplicate code and a stale timestamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase( _
                    ByVal errors As List(Of IValidateRecordResult) _
                )
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            ' Matches the same code on any other id; a new record has ID 0, so it is compared with
            ' every stored row.
            .FreightForwarderCode("=") = Me.FreightForwarderCode
            .Id("<>") = CInt(Me.ID)
            If Me.RecordCount(f) > 0 Then
                errors.Add(New ValidateRecordResult("FreightForwarderCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
            ' Runs even when the code check failed, so both errors can be returned together.
            If Not Me.IsTimeStampCurrent() Then
                errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Compares the held timestamp with the stored row found by OldId; the empty-literal test is
    ''' never true, so the filtered check always runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim f As New FilterArguments
        If ("ConcurTimeStamp").Length = 0 Then
            ' Current record cannot be locked if no Concur Time Stamp 
            Return True
        Else
            With f
                .ClearFilterParameters()
                .Id("=") = CInt(Me.OldId)
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
                Return IsTimeStampCurrent(f)
            End With
        End If
    End Function

    ''' <summary>
    ''' Deletes by id, returning a result instead of throwing; the local path soft-deletes through
    ''' the command from CreateDeleteDbCommand after opening, checking and deleting children.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals only matches a boxed Integer 0, so an id passed as another numeric type with
        ' value 0 goes on to OpenRecord, which returns NoRecordFound for it.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound, _
                "Unable to delete " & Me.ClassNameAsWords & " & record where FreightForwarderId has not been specified.")
        End If

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Plugin, ISystemArguments.ClientTypeIndex.ManagerPlugin
                Dim oDalvaVanProvider As IDalvaVanProvider = Me.mSysArgs.DalvaVanProvider
                Dim mr As New MethodResult
                If oDalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return mr
            Case Else
                Dim iResult As IMethodResult

                Try
                    ' Opening first loads DeletedDate, which the next check compares with the
                    ' server date.
                    iResult = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server date is taken as
                    ' already deleted and reported as success, unless EnforceDelete asks for the
                    ' delete anyway.
                    If iResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not (Me.EnforceDelete) Then
                        ' Record already deleted, and we are not forcing a delete, so exit
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iResult
                    End If
                    ' Passes True for ignoreWarnings, so warnings from the check never block this
                    ' path; only errors do.
                    iResult = DeleteRecordOK(value, True)
                    If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iResult
                    End If
                    ' Children are handled before the parent row is marked, so a child failure
                    ' leaves the parent untouched.
                    iResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iResult
                    End If
                    ' Marked record as deleted - will recall dataset to get deleted date
                    Dim f As New FilterArguments
                    With f
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The command is built from an Id filter and disposed after running; its
                        ' rows-affected count is not checked.
                        Using DbCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(f)
                            Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, DbCmd)
                        End Using
                    End With
                    ' Set locally without reloading the row, so DeletedDate in memory keeps its
                    ' pre-delete value.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        ' SqlExceptions with this Number are reported through
                        ' CreateForeignKeyConstraintErrorMessage. All other errors fall through to
                        ' the generic message below.
                        If DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            '"DELETE statement conflicted with the REFERENCE constraint"
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Any other exception is returned with its message prefixed by the record
                    ' type.
                    Return New MethodResult("Error Deleting 'Freight Forwarder' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Plugin clients get the provider's verdict, with messages filled in sOk; locally, an error
    ''' message returns the NoRecordFound result, ignoreWarnings returns a fresh success, a warning
    ''' returns sOk, and otherwise sOk is marked success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim sOk As New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Plugin, ISystemArguments.ClientTypeIndex.ManagerPlugin
                Dim oDalvaVanProvider As IDalvaVanProvider = Me.mSysArgs.DalvaVanProvider
                If oDalvaVanProvider.DeleteRecordOK(Me, value, sOk.ErrorMessage, sOk.WarningMessage, ignoreWarnings) Then
                    sOk.Result = IMethodResult.MethodResultStatus.Success
                Else
                    sOk.Result = IMethodResult.MethodResultStatus.NoRecordFound
                End If
                Return sOk
            Case Else
                Dim sName As String = ""
                sName = Me.ClassNameAsWords
                If Len(sOk.ErrorMessage) > 0 Then
                    Return sOk
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    If Len(sOk.WarningMessage) > 0 Then
                        Return sOk
                    End If
                    sOk.Result = IMethodResult.MethodResultStatus.Success
                    Return sOk
                End If
        End Select
    End Function


    ''' <summary>
    ''' Hands a new FreightForwarder built from the same system arguments to the base overload as
    ''' the object that performs each delete.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds( _
        ByVal ids() As Object, _
        ByVal broadCastEvents As Boolean, _
        ByVal ignoreWarnings As Boolean, _
        ByVal allowEnforcedDelete As Boolean _
    ) As IMethodResult

        ' The worker instance is built without the transaction argument.
        Return DeleteRecordsByIds(New FreightForwarder(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    ''' <summary>
    ''' Uses an unconditioned FilterArguments, apart from the DeletedDate parameter its constructor
    ''' adds, with no broadcast and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim f As New FilterArguments
        Return DeleteRecordsByFilterArguments(f, False, False)
    End Function


    ''' <summary>
    ''' No child tables are deleted for this type, so this always succeeds; it exists so
    ''' DeleteRecord's sequence stays the same as for types that have children.
    ''' </summary>
    Protected Overrides Function DeleteChildren( _
            ByVal value As Object, _
            ByVal broadCastEvents As Boolean, _
            ByVal ignoreWarnings As Boolean _
    ) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Freight Forwarder", ex)
        End Try

    End Function

    ''' <summary>
    ''' Starting point for the delete-by-column helpers; when EnforceDelete is set,
    ''' ClearFilterParameters is called on the new filter before any column condition is added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim f As New FilterArguments
        If Me.EnforceDelete Then
            With f
                .ClearFilterParameters()
            End With
        End If

        Return f

    End Function

    ' Delete functions
    Public Function DeleteRecordsByEntityId( _
         ByVal value As Integer, _
         ByVal bBroadCastEvents As Boolean, _
         ByVal bIgnoreWarnings As Boolean _
    ) As IMethodResult

        ' The entity condition is added on top of whatever GetDeleteFilterArguments left in the
        ' filter.
        Dim f As FilterArguments = GetDeleteFilterArguments()

        With f
            .EntityId("=") = value
            Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' Clears DeletedDate on a separate instance and saves it, so this object's own row, flags and
    ''' OldId are not changed by the call.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If ("DeletedDate").Length = 0 Then
            ' There is no mean to reactivate a record as there is no Deleted Date
            Exit Sub
        End If
        Dim oData As New FreightForwarder(Me.mSysArgs, Me.mDbTransaction)
        ' An open failure is thrown rather than returned, unlike the delete methods.
        Dim iResult As IMethodResult = oData.OpenRecord(value)
        If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(iResult.ErrorMessage)
        Else
            ' This is a short step but will allow reactivate with data changes to Delete Date and Parents only
            Dim originalDeletedDate As Date = oData.DeletedDate.AddMinutes(-1)
            ' Going through the property also sets RecordIsDeleted to False on that instance
            ' before it is saved.
            oData.DeletedDate = Constants.EmptyDateValue
            iResult = oData.SaveRecord()
            If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(iResult.ErrorMessage)
            Else
                ' Runs only after the parent save succeeds, so children are never reactivated
                ' under a still-deleted parent.
                ReActivateChildRecords(value, originalDeletedDate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' No child records are reactivated for this type; the override keeps the call in
    ''' ReActivateRecord valid.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords( _
            ByVal value As Object, _
            ByVal originalDeletedDate As Date _
    )
    End Sub

    ''' <summary>
    ''' Passes a new FilterArguments, so the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function FreightForwarders() As IQueryable(Of FreightForwarder)
        Return FreightForwarders(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads every matching row into its own instance sharing this object's arguments and
    ''' transaction, then returns the array as an in-memory IQueryable; further LINQ runs over the
    ''' loaded objects, not SQL.
    ''' </summary>
    Private Function FreightForwarders(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreightForwarder)
        Dim c As New List(Of FreightForwarder)
        Dim dTable As DataTable
        Dim o As FreightForwarder
        Const selSQL As String = "SELECT  FreightForwarderId, FreightForwarderCode, FreightForwarderDescription, EntityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightForwarder]"
        Const ordSQL As String = ""
        Using DbCmd As System.Data.Common.DbCommand = _
                Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selSQL, ordSQL)
            dTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, DbCmd)
        End Using
        For Each dRow As DataRow In dTable.Rows
            ' Create instance of class to hold a database record row.
            o = New FreightForwarder(Me.mSysArgs, Me.mDbTransaction)
            ' Load this database record into the class
            o.OpenRecordByDataRow(dRow)
            ' Add to the list to be returned.
            c.Add(o)
        Next
        ' Materialising to an array first means the query has already run when this returns.
        Return c.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Delegates with a fresh filter that carries only the constructor's default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the LIST_SQL columns with display aliases, ordered by description; any non-empty
    ''' OptionalStringArgument throws, as no alternative query is defined.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Plugin, ISystemArguments.ClientTypeIndex.ManagerPlugin
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sSQL As String
                Dim sSQLOrderBy As String
                Dim sSQLGroup As String
                If filterArgs.OptionalStringArgument = "" Then
                    sSQL = LIST_SQL
                    sSQLOrderBy = LIST_SQL_ORDER_BY
                    sSQLGroup = ""
                Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End If
                ' The WHERE text is built from the filter and passed alongside the filter itself
                ' to CreateCommand.
                Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using DbCmd As System.Data.Common.DbCommand = _
                        Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSQL, sWhere, sSQLOrderBy, sSQLGroup)
                    ListAsDataTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, DbCmd)
                End Using
        End Select

    End Function

    ''' <summary>
    ''' Delegates with a fresh filter, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function


    ''' <summary>
    ''' Returns ID, Code and Description columns ordered by code for combo boxes; a non-empty
    ''' OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSql As String
        Dim sOrderBySql As String
        Dim sGroupBySql As String
        If filterArgs.OptionalStringArgument = "" Then
            sGroupBySql = ""
            sOrderBySql = ""
            sSql = "SELECT " _
                        & " [dbo].[FreightForwarder].FreightForwarderId" _
                        & " AS [ID]," _
                        & " [dbo].[FreightForwarder].FreightForwarderCode" _
                        & " AS [Code]," _
                        & " [dbo].[FreightForwarder].FreightForwarderDescription" _
                        & " AS [Description]" _
                        & " FROM [dbo].[FreightForwarder]"

            sOrderBySql = " ORDER BY [dbo].[FreightForwarder].FreightForwarderCode ASC"
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        ' Call the version of the code that fetches using the component 
        ' SQL information provided.
        Return Me.FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBySql, sGroupBySql)
    End Function

    ''' <summary>
    ''' Checks the code for duplicates within an in-memory table rather than the database; the field
    ''' name goes through GetMappedFieldNames first so it matches the table's column naming.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sFields(0) As String
        sFields(0) = "FreightForwarderCode"
        sFields = GetMappedFieldNames(sFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, sFields)
    End Function

    ''' <summary>
    ''' Fetches the list of objects
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments that may be required 
    ''' to filter the list</param>
    ''' <returns>list</returns>
    ''' <remarks>No order by code used for this variant of the function</remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' An empty order string leaves the result in whatever order the database returns.
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Fetches the list of objects
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments that may be required 
    ''' to filter the list</param>
    ''' <param name="orderBySql">Used to specify the field name the user
    ''' wishes to order the list by. i.e. ' ORDER BY field ASC' or ' ORDER BY field DESC'
    ''' Note: The sting passed in must start with a space.</param>
    ''' <returns>list</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' create filter arguments if required
        If filterArgs Is Nothing Then
            ' A missing filter becomes a new FilterArguments, which brings in the default
            ' DeletedDate parameter.
            filterArgs = New FilterArguments
        End If
        Dim sSql As String
        Dim sGroupBySql As String
        If filterArgs.OptionalStringArgument = "" Then
            ' The INNER JOIN drops any freight forwarder whose EntityId has no matching Entity
            ' row, including one still holding -1.
            sSql = "SELECT" & _
                " [dbo].[FreightForwarder].FreightForwarderId" & _
                " AS [ID]," & _
                " [dbo].[FreightForwarder].FreightForwarderCode" & _
                " AS [Code]," & _
                " [dbo].[FreightForwarder].FreightForwarderDescription" & _
                " AS [Description]," & _
                " [dbo].[Entity].EntityId" & _
                ", [dbo].[Entity].EntityName" & _
                " AS [Entity]," & _
                " [dbo].[FreightForwarder].DeletedDate" & _
                " AS [Deleted Date]," & _
                " [dbo].[FreightForwarder].ConcurTimeStamp" & _
                " AS [Concur Time Stamp]" & _
                " FROM [dbo].[FreightForwarder] " & _
                " INNER JOIN dbo.[Entity] ON [dbo].[FreightForwarder].[EntityId] = dbo.[Entity].[EntityId]"
            ' No grouping is used, but the value must not be left unset for the call below.
            sGroupBySql = ""
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        ' The caller's orderBySql is appended as given, which is why it must start with a space.
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        ' Call the version of the code that fetches using the component 
        ' SQL information provided.
        Return Me.FetchList(filterArgs, sSql, sWhere, orderBySql, sGroupBySql)

    End Function


    ''' <summary>
    ''' Only plugin clients have named data sets; locally every fetchName throws SystemException
    ''' naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Plugin, ISystemArguments.ClientTypeIndex.ManagerPlugin
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally no method name is supported: errmsg is set and False returned rather than throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Plugin, ISystemArguments.ClientTypeIndex.ManagerPlugin
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same rule as the string overload, but the payload is a DataSet.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Plugin, ISystemArguments.ClientTypeIndex.ManagerPlugin
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so the constructor's default DeletedDate
    ''' parameter is not added, unlike FreightForwarders().
    ''' </summary>
    Public Function ListAsFreightForwarders() As List(Of FreightForwarder)
        Return ListAsFreightForwarders(Nothing)
    End Function
    ''' <summary>
    ''' Same query and loading loop as FreightForwarders, but returns the List itself so callers can
    ''' add or remove items.
    ''' </summary>
    Private Function ListAsFreightForwarders(ByVal filterArgs As IFilterArguments) As List(Of FreightForwarder)
        Dim c As New List(Of FreightForwarder)
        Dim dTable As DataTable
        Dim o As FreightForwarder
        Const selSQL As String = "SELECT  FreightForwarderId, FreightForwarderCode, FreightForwarderDescription, EntityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightForwarder]"
        Const ordSQL As String = ""
        Using DbCmd As System.Data.Common.DbCommand = _
                        Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selSQL, ordSQL)
            dTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, DbCmd)
        End Using
        For Each dRow As DataRow In dTable.Rows
            ' Create instance of class to hold a database record row.
            o = New FreightForwarder(Me.mSysArgs, Me.mDbTransaction)
            ' Load this database record into the class
            o.OpenRecordByDataRow(dRow)
            ' Add to the list to be returned.
            c.Add(o)
        Next
        Return c
    End Function


    ''' <summary>
    ''' Includes records of the entity whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function FreightForwardersByEntityId( _
                        ByVal value As Integer, _
                        ByVal deletedDate As System.DateTime _
                    ) As IQueryable(Of FreightForwarder)
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
            Return FreightForwarders(f)
        End With
    End Function

    ''' <summary>
    ''' Same filter as FreightForwardersByEntityId, returned as the LIST_SQL data table.
    ''' </summary>
    Public Function ListAsDataTableByEntityId( _
                        ByVal value As Integer, _
                        ByVal deletedDate As System.DateTime _
                    ) As DataTable
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
            Return ListAsDataTable(f)
        End With
    End Function

    ''' <summary>
    ''' Same filter, returned as a list of loaded objects.
    ''' </summary>
    Public Function ListAsFreightForwardersByEntityId( _
                    ByVal value As Integer, _
                    ByVal deletedDate As System.DateTime _
                ) As List(Of FreightForwarder)
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
            Return ListAsFreightForwarders(f)
        End With
    End Function
    ''' <summary>
    ''' Same filter, returned as the ID, Code and Description combo table.
    ''' </summary>
    Public Function FetchListForComboControlByEntityId( _
                           ByVal value As Integer, _
                           ByVal deletedDate As System.DateTime _
                       ) As DataTable
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
            Return FetchListForComboControl(f)
        End With
    End Function

    ''' <summary>
    ''' Filters only on DeletedDate being on or after the given value.
    ''' </summary>
    Public Function FreightForwardersByDeletedDate(ByVal value As Date) As IQueryable(Of FreightForwarder)
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = value
            Return FreightForwarders(f)
        End With
    End Function
    ''' <summary>
    ''' DeletedDate filter only, returned through ListAsDataTable, so plugin clients get the
    ''' provider's table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = value
            Return ListAsDataTable(f)
        End With
    End Function

    ''' <summary>
    ''' DeletedDate filter only, returned as loaded objects.
    ''' </summary>
    Public Function ListAsFreightForwardersByDeletedDate(ByVal value As Date) As List(Of FreightForwarder)
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = value
            Return ListAsFreightForwarders(f)
        End With
    End Function
    ''' <summary>
    ''' DeletedDate filter only, returned as the combo table.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = value
            Return FetchListForComboControl(f)
        End With
    End Function

    ''' <summary>
    ''' When includeNaRecord is False the Id &gt; 0 condition drops the row with id 0; when True
    ''' that row is kept.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateExcludeNaRecord( _
                    ByVal deletedDate As System.DateTime, _
                    ByVal includeNaRecord As Boolean _
                ) As DataTable
        Dim f As New FilterArguments
        With f
            If Not includeNaRecord Then
                .Id(">") = 0
            End If
            .DeletedDate(">=") = deletedDate
        End With
        Return FetchListForComboControl(f)
    End Function

    ''' <summary>
    ''' Counts with the same entity and DeletedDate conditions as the other ByEntityId methods.
    ''' </summary>
    Public Function RecordCountByEntityId( _
                    ByVal value As Integer, _
                    ByVal deletedDate As System.DateTime _
            ) As Integer
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
            Return Me.RecordCount(f)
        End With
    End Function

    ''' <summary>
    ''' Counts with the DeletedDate condition alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim f As New FilterArguments
        With f
            .DeletedDate(">=") = value
            Return Me.RecordCount(f)
        End With
    End Function

    ''' <summary>
    ''' Column order must match FieldNames.ToArray and the columns laid down in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        GetOpenRecordSelect = "SELECT  FreightForwarderId, FreightForwarderCode, FreightForwarderDescription, EntityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightForwarder]"
    End Function


    ''' <summary>
    ''' Defines the in-memory schema; the defaults here are what AddNew's fresh row holds before any
    ''' value is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable

            ' Default 0 makes a new row read as unsaved in the RecordData setter and in
            ' OpenRecord.
            Dim c As New DataColumn("FreightForwarderId", GetType(Integer))
            With c
                .DefaultValue = 0
            End With
            .Columns.Add(c)

            ' Empty-string defaults let the string getters use CStr without meeting DBNull.
            c = New DataColumn("FreightForwarderCode", GetType(String))
            With c
                .DefaultValue = ""
            End With
            .Columns.Add(c)

            c = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            With c
                .DefaultValue = ""
            End With
            .Columns.Add(c)

            c = New DataColumn("EntityId", GetType(Integer))
            With c
                ' -1 means no entity has been chosen. ValidateRecord rejects it as well as 0, and
                ' the Entity property treats -1 as blank.
                .DefaultValue = -1
            End With
            .Columns.Add(c)

            ' Defaults to EmptyDateValue so a new row counts as not deleted.
            c = New DataColumn("DeletedDate", GetType(Date))
            With c
                .DefaultValue = Constants.EmptyDateValue
            End With
            .Columns.Add(c)

            ' No default: rows built without AddNew hold DBNull here, which the CreatedDateTime
            ' getter maps to Nothing.
            c = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(c)

            ' The timestamp column stays empty until a save or load supplies the database's value.
            c = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            With c
                .DefaultValue = Nothing
            End With
            .Columns.Add(c)

        End With
    End Sub

    ''' <summary>
    ''' Exposes the row as a dictionary for transfer, e.g. to the provider, and rebuilds state from
    ''' one on the way back.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates a row first so the copy below has somewhere to write.
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
            ' OldId must be set after the copy so a later UPDATE targets the id that came in with
            ' the data.
            Me.OldId = Me.ID
            ' An incoming id of 0 marks the object new, so the next save inserts, e.g. a
            ' dictionary with FreightForwarderId 0 and a code becomes an insert of that code.
            Me.mbIsNew = (CInt(Me.mDataRow("FreightForwarderId")) = 0)
            ' Recomputed from the copied date rather than taken from the dictionary, matching the
            ' DeletedDate setter's rule.
            Me.RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column-name constants for filters and schema; Id and FreightForwarderId name the same
    ''' column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "FreightForwarderId"
        Public Const FreightForwarderId As String = "FreightForwarderId"
        Public Const FreightForwarderCode As String = "FreightForwarderCode"
        Public Const FreightForwarderDescription As String = "FreightForwarderDescription"
        Public Const EntityId As String = "EntityId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  FreightForwarderId, FreightForwarderCode, FreightForwarderDescription, EntityId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightForwarder]"
        ''' <summary>
        ''' Order matches mDataTableInit and the open-record SELECT; GetFieldNames and InitDataRow
        ''' both use this array.
        ''' </summary>
        Shared Function ToArray() As String()
            Return New String() {"FreightForwarderId", _
                FreightForwarder.FieldNames.FreightForwarderCode, _
                FreightForwarder.FieldNames.FreightForwarderDescription, _
                FreightForwarder.FieldNames.EntityId, _
                FreightForwarder.FieldNames.DeletedDate, _
                FreightForwarder.FieldNames.CreatedDateTime, _
                FreightForwarder.FieldNames.ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Filter builder for this table: each property takes an optional operator, defaulting to "=",
    ''' and records a condition on one column of TABLE_NAME.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The getter returns 0 when no Id condition is set; setting it with "&lt;&gt;" is how
        ''' ValidateRecordUsingDatabase excludes the record itself.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.FreightForwarderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.FreightForwarderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FreightForwarderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.FreightForwarderCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.FreightForwarderCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property FreightForwarderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreightForwarder.TABLE_NAME, FreightForwarder.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(FreightForwarder.TABLE_NAME, FreightForwarder.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.EntityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.EntityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every new filter gets the default DeletedDate parameter, which is why the list and count
        ''' helpers here start from New FilterArguments; the Nothing passed by
        ''' ListAsFreightForwarders() skips it.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(FreightForwarder.TABLE_NAME, FreightForwarder.FieldNames.DeletedDate)
        End Sub
    End Class

End Class
