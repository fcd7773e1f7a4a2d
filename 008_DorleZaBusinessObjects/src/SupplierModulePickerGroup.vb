' Maps rows of the SupplierModulePickerGroup table to a business object. Each row links one
' supplier module to one picker group, and the object's state lives in a single DataRow held by
' the base class. Reads go through FilterArguments, which gather per-column conditions that the
' base turns into WHERE clauses for the list, combo, queryable and count methods. Saves, deletes
' and most fetches first check the client type: web and ASP.NET non-server clients hand the work
' to DalvaVanProvider, while other clients validate, compare ConcurTimeStamp and run SQL built
' here. The shared helpers and SaveCheckedListData rebuild a module's set of picker groups by
' deleting and inserting link rows.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

''' <summary>
''' The DataContract attribute marks the type for WCF-style serialization. Only the record's
''' identity and behaviour are defined in this part of the class; the later partial block adds the
''' list, delete-by and constructor members.
''' </summary>
<DataContract()>
Public Class SupplierModulePickerGroup
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Used as the display member, as the SQL column and parameter name for the module id, and as
    ''' the DataRow column key. Renaming it changes all of these together, so it must keep matching
    ''' the database column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SupplierModuleId"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon. Messages such as the delete error text are built
    ''' from that property.
    ''' </summary>
    Public Const ClassNameToText As String = "Supplier Module Picker Group"
    Public Const TABLE_NAME As String = "[dbo].[SupplierModulePickerGroup]"

    ''' <summary>
    ''' Cached related objects, built on first access by the SupplierModule and PickerGroup
    ''' properties. They are reopened whenever the stored foreign key no longer matches their ID.
    ''' </summary>
    Private _supplierModule As SupplierModule
    Private _pickerGroup As PickerGroup

    Public SkipDbUniquesness As Boolean      'Need this value for Import in case it is only testing for unique records

    ''' <summary>
    ''' Added as a validation result against the ConcurTimeStamp field when
    ''' ValidateRecordUsingDatabase finds the stored timestamp has changed.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


#Region "Fetch List Methods"

    ''' <summary>
    ''' Base query for ListAsDataTable. The module id is aliased to a readable column heading, and
    ''' LIST_SQL_ORDER_BY sorts on the raw column.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SupplierModulePickerGroupId, SupplierModuleId As [Supplier Module] FROM [dbo].[SupplierModulePickerGroup]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierModuleId"

#End Region

#Region "Business Object Support"

#Region "Create Filter Arguments"

    ''' <summary>
    ''' Callers of the base class get filters that know this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Each property takes an optional operator argument, so callers write forms such as
    ''' DeletedDate("&gt;=") = d. Both read and write are keyed on TABLE_NAME plus a column name, so
    ''' a getter returns the value that a setter with the same column stored.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Add the list of Filterable Fields
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' Every new filter starts with a default DeletedDate parameter from the base. Callers
            ' that need different deleted-row handling either clear it with ClearFilterParameters
            ' or set DeletedDate themselves.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModulePickerGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SupplierModulePickerGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PickerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickerGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PickerGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' CDate(Nothing) is DateTime.MinValue, passed as the default for this date column.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", CDate(Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to condition on DeletedDate in one call, instead of two operator-based
        ''' assignments.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", CDate(Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter used by IsTimeStampCurrent to match a row on both Id and the timestamp the
        ''' object last read.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column-name constants shared by GetFieldNames, InitDataRow and RecordData. OpenRecordSelect
    ''' lists the same columns in the same order as ToArray and GetOpenRecordSelect, so a change to
    ''' the table must update all three.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SupplierModulePickerGroupId"
        Public Const SupplierModulePickerGroupId As String = "SupplierModulePickerGroupId"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const PickerGroupId As String = "PickerGroupId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  SupplierModulePickerGroupId, SupplierModuleId, PickerGroupId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierModulePickerGroup]"

        Public Shared Function ToArray() As String()
            ' Mixes literals with the constants above, but the result is the same six names in the
            ' select-list order.
            Return New String() {"SupplierModulePickerGroupId", "SupplierModuleId", PickerGroupId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region "Get property Methods"

    ''' <summary>
    ''' Translates a property reference into its column name for filter expressions. Any member not
    ''' listed throws NotSupportedException, so adding a mapped property means adding a Case here
    ''' too.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "SupplierModulePickerGroupId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PickerGroupId" : Return "PickerGroupId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' The text shown for the object is the UniqueDescription, which is the module id as a string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Builds the text from SupplierModuleId alone. For example, a row with SupplierModuleId 42
    ''' gives "42", so two rows for the same module and different picker groups describe themselves
    ''' identically.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New System.Text.StringBuilder()

            If s.Length > 0 Then s.Append(", ")
            s.Append(SupplierModuleId.ToString())

            Return s.ToString()
        End Get
    End Property

    ''' <summary>
    ''' No find column is offered for this table.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The identity column is both the primary key and the combo value member, while the display
    ''' member is the module id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SupplierModulePickerGroupId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SupplierModulePickerGroupId"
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
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull identity reads as 0, the same value OpenRecord and DeleteRecord treat as "not
    ''' specified". Setting Nothing or DBNull stores DBNull instead of throwing on conversion.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("SupplierModulePickerGroupId")) Then : Return 0
            End If
            Return mDataRow("SupplierModulePickerGroupId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("SupplierModulePickerGroupId") = DBNull.Value
            Else
                mDataRow("SupplierModulePickerGroupId") = value
            End If
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "SupplierModuleId")>
    <Required(ErrorMessage:="Supplier Module is required")>
    <DisplayName("Supplier Module")>
    <RadListFilterAttribute(True, 0)>
    <UIHint("DDLSupplierModules")>
    Public Property SupplierModuleId() As Integer
        Get
            ' CInt on the raw cell throws if the column holds DBNull. New rows avoid this through
            ' the -1 default set in mDataTableInit.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the linked SupplierModule through this object's system arguments and
    ''' transaction, and reloads only when the cached ID differs from SupplierModuleId. For example,
    ''' with SupplierModuleId = 7 and a cached blank record of ID 0, it calls OpenRecord(7). A value
    ''' of -1, the not-selected default, yields a blank new record instead. A failed open drops the
    ''' cache before throwing, so the next access retries rather than returning a stale object.
    ''' </summary>
    Public ReadOnly Property SupplierModule As SupplierModule
        Get
            If _supplierModule Is Nothing Then
                _supplierModule = New SupplierModule(mSysArgs, mDbTransaction)
                _supplierModule.AddNew()
            End If
            With _supplierModule
                If CInt(.ID) <> SupplierModuleId Then
                    If SupplierModuleId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(SupplierModuleId)
                        If mr.Result <> MethodResultStatus.Successful Then
                            _supplierModule = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplierModule
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "PickerGroupId")>
    <Required(ErrorMessage:="Picker Group is required")>
    <DisplayName("Picker Group")>
    <RadListFilterAttribute(True, 0)>
    <UIHint("DDLPickerGroups")>
    Public Property PickerGroupId() As Integer
        Get
            Return CInt(mDataRow("PickerGroupId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PickerGroupId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy load-and-compare pattern as SupplierModule, keyed on PickerGroupId, with -1 giving
    ''' a blank record and a failed open clearing the cache and throwing ApplicationException.
    ''' </summary>
    Public ReadOnly Property PickerGroup As PickerGroup
        Get
            If _pickerGroup Is Nothing Then
                _pickerGroup = New PickerGroup(mSysArgs, mDbTransaction)
                _pickerGroup.AddNew()
            End If
            With _pickerGroup
                If CInt(.ID) <> PickerGroupId Then
                    If PickerGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PickerGroupId)
                        If mr.Result <> MethodResultStatus.Successful Then
                            _pickerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pickerGroup
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As DateTime)
            ' An unset date (MinValue) is stored as EmptyDateValue, so the table only ever holds
            ' one marker for "not deleted". RecordIsDeleted is kept in step here, so any date
            ' other than that marker flags the record as deleted.
            If value = CDate(Nothing) Then value = EmptyDateValue
            RecordIsDeleted = value <> EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' A row read before CreatedDateTime is filled returns MinValue instead of failing in
            ' CDate.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return CDate(Nothing)
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a row that has never been saved. The update parameter then sends
            ' Nothing, and the WHERE ConcurTimeStamp match cannot succeed with it.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a fresh insert: OldId 0 and mbIsNew True make SaveRecord choose the INSERT command.
    ''' The new row takes the column defaults, so the identity starts at 0 and both foreign keys at
    ''' -1. The creation time is the local clock, and the database INSERT does not send it.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the loaded row but resets the identity and the new flag, so the next
    ''' SaveRecord inserts a copy instead of updating the original. The copied ConcurTimeStamp is
    ''' ignored on insert because that parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        mDataRow("SupplierModulePickerGroupId") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no record. Any other value is converted with CInt, so Nothing becomes 0 and a
    ''' non-numeric value throws. The existence check is then a filter on Id only.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway instance provides a row built from this class's DataTable, carrying the defaults
    ''' from mDataTableInit. That row and the field list go to the base overload with the caller's
    ''' row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim tmp As New SupplierModulePickerGroup(mSysArgs, mDbTransaction)
        Dim row As DataRow = tmp.mDataTable.NewRow()
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' Get the Id that match the given Code
    ''' </summary>
    ''' <param name="value">The Code to lookup</param>
    ''' <returns>The Id value found or 0</returns>
    ''' <remarks>
    ''' To use: 
    ''' Can Open record on this Id - this does the conversion from Code to Id internally
    ''' </remarks>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' An id of 0 is rejected before any query, because a new or unset object reports 0 as its ID.
    ''' Other values become an Id filter, so opening by id and opening by filter share one path.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.RecordNotFound, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Web and ASP.NET non-server clients hand the whole save to DalvaVanProvider and skip the local
    ''' validation, concurrency and audit steps below. Every other client type falls through,
    ''' because the Select has no Case Else.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed before any work, so the audit and broadcast use Insert or Update
        ' according to the state at the start of the save.
        Dim mr As IMethodResult = New MethodResult()
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPDotNetNonServer, ISystemArguments.ClientTypeIndex.WebApplication
                Dim mResult As MethodResult = New MethodResult
                Dim oData As IDataObject = Me
                If mSysArgs.DalvaVanProvider.SaveRecordData(oData, mResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    mResult.Result = MethodResultStatus.Successful
                Else
                    mResult.Result = MethodResultStatus.FailWithException
                End If
                Return mResult
        End Select


        ' Cleared on each local save. It is set only when the UPDATE touches no rows, which tells
        ' the caller to reload before retrying.
        ReOpenRequired = False

        '	Validate the data
        Dim validate As List(Of IValidateRecordResult) = ValidateRecord()
        ' The database timestamp check runs even when field validation has already failed, so one
        ' call can report both kinds of problem.
        ValidateRecordUsingDatabase(validate)
        If validate.Count > 0 Then
            Return New MethodResult(validate)
        End If

        ' A record with no pending changes returns Successful before any SQL runs, and the
        ' timestamp and audit stay untouched.
        If Not HasChanges Then
            Return New MethodResult(MethodResultStatus.Successful)
        End If

        Try
            ' mbIsNew is passed as the insert flag, so the command text and the parameter
            ' directions are chosen from the same state.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' An UPDATE whose WHERE clause demands the old ConcurTimeStamp touches no row when
            ' another user has saved in the meantime. Zero affected rows is therefore reported as
            ' a concurrency conflict rather than an error.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(MethodResultStatus.ConcurrencyConflict)
            End If

            ' The INSERT batch sets the ReturnId output from SCOPE_IDENTITY, which is the only
            ' place the new key becomes known to the object.
            If mbIsNew Then mDataRow("SupplierModulePickerGroupId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

            ' The string literal is not empty, so this always runs: the timestamp the database
            ' produced for this save replaces the old one. Without it the next update's WHERE
            ' clause would compare against a stale value and report a conflict.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

            SaveRecordAudit(action)

            ' Marks the row unchanged after a successful write, so the changes just saved are not
            ' seen as pending again.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(action, ID)

            ' OldId becomes the WhereId of the next UPDATE and the Id used by IsTimeStampCurrent.
            ' Setting it only after a successful save keeps a failed insert from pointing later
            ' updates at a row that does not exist.
            OldId = ID
            mbIsNew = False
            mr.Result = MethodResultStatus.Successful
        Catch ex As Exception
            ' Any exception from building or running the command, reading outputs, auditing or
            ' broadcasting becomes a failed result instead of propagating. Steps that already ran
            ' before it, such as the executed SQL, are not reversed here.
            mr = New MethodResult("Error Saving Supplier Module Picker Group", ex)
        End Try

        Return mr
    End Function

    ''' <summary>
    ''' Web clients delegate to DalvaVanProvider. In the local path the first failed save or delete
    ''' returns at once, and earlier changes made in the loops are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPDotNetNonServer, ISystemArguments.ClientTypeIndex.WebApplication
                Dim mResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mResult.ErrorMessage) Then
                    mResult.Result = MethodResultStatus.Successful
                Else
                    mResult.Result = MethodResultStatus.FailWithException
                End If
                Return mResult
            Case Else

                ' parentId is the supplier module that owns the checklist. Each checked or
                ' unchecked value is a PickerGroupId, converted with CInt, so a non-numeric entry
                ' throws.
                Dim configId As Integer = CInt(parentId)

                Dim filterArgs As New FilterArguments

                With filterArgs
                    'Add new records if appropriate to match the checked items
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .SupplierModuleId = configId
                        .PickerGroupId = checkedId
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            SupplierModuleId = configId
                            PickerGroupId = checkedId
                            ' Saved without broadcasting, so callers get no per-row events from a
                            ' checklist update.
                            Dim mr As IMethodResult = SaveRecord(False)
                            If mr.Result <> MethodResultStatus.Successful Then Return mr
                        End If
                    Next

                    'Remove any records if necessary where not required
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .SupplierModuleId = configId
                        .PickerGroupId = unCheckedId
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim mr As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If mr.Result <> MethodResultStatus.Successful Then Return mr
                        End If
                    Next
                End With
                Return New MethodResult(MethodResultStatus.Successful)
        End Select


    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew while the parameter directions follow bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim command As DbCommand
        If mbIsNew Then
            command = CreateInsertDbCommand(myDb)
        Else
            command = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, command, bIsInsert)

        Return command
    End Function

    ''' <summary>
    ''' The trailing SELECT in the same batch fills the ReturnId and ConcurTimeStamp output
    ''' parameters for the new row, using SCOPE_IDENTITY so that only the identity produced by this
    ''' insert is read.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim s As New Text.StringBuilder
        s.Append("INSERT INTO [dbo].[SupplierModulePickerGroup](")
        s.Append(DISPLAY_FIELDNAME)
        s.Append(", PickerGroupId")
        s.Append(", DeletedDate")
        s.Append(") VALUES(")
        s.Append(" @SupplierModuleId")
        s.Append(", @PickerGroupId")
        s.Append(", @DeletedDate")
        s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierModulePickerGroup] WHERE SupplierModulePickerGroupId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(s.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE targets OldId and the
    ''' timestamp the object last read, and the SELECT returns the row's new timestamp through the
    ''' InputOutput parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim s As New Text.StringBuilder
        s.Append("UPDATE [dbo].[SupplierModulePickerGroup] SET ")
        s.Append(SaveRecordUpdateSQLGet())
        s.Append(" WHERE SupplierModulePickerGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierModulePickerGroup] WHERE SupplierModulePickerGroupId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(s.ToString())
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SupplierModuleId)
        myDb.AddInParameter(myDbCommand, "PickerGroupId", DbType.Int32, PickerGroupId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' DirectCast requires a SqlClient command, so this method only works against a SQL Server
        ' database through this provider. On insert the timestamp is output-only; on update it
        ' carries the current value into the WHERE clause and then receives the new one.
        With DirectCast(myDbCommand, SqlClient.SqlCommand)
            Dim p As SqlClient.SqlParameter = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                p.Direction = ParameterDirection.Output
            Else
                p.Direction = ParameterDirection.InputOutput
                p.Value = ConcurTimeStamp
            End If
        End With
        ' Filled by both the INSERT and the UPDATE batch. SaveRecord reads it only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Field checks run without the database. An id of 0 in either foreign key yields a message
    ''' keyed on that column.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)
        If SupplierModuleId = 0 Then results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Supplier Module must be specified."))
        If PickerGroupId = 0 Then results.Add(New ValidateRecordResult("PickerGroupId", "Picker Group must be specified."))
        Return results
    End Function

    ''' <summary>
    ''' Overridable, so a subclass can add database-backed checks alongside the concurrency test.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The literal is not empty, so the check always runs. It matches the row by OldId and the
    ''' in-memory ConcurTimeStamp, so a timestamp changed by another save shows up as not current.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' A zero id is refused before any work. Web clients then delegate the whole delete to
    ''' DalvaVanProvider. Locally, the method opens the record, asks DeleteRecordOK, deletes
    ''' children, runs the delete command, audits and optionally broadcasts, and returns at the
    ''' first failing step.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.RecordNotFound, "Unable to delete " & ClassNameAsWords & " & record where SupplierModulePickerGroupId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPDotNetNonServer, ISystemArguments.ClientTypeIndex.WebApplication
                Dim mResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    mResult.Result = MethodResultStatus.Successful
                Else
                    mResult.Result = MethodResultStatus.FailWithException
                End If
                Return mResult
        End Select


        Try
            Dim result As IMethodResult = OpenRecord(value)
            ' A record whose DeletedDate is earlier than the server date counts as already deleted
            ' and returns Successful without running any command, unless EnforceDelete is set. The
            ' comparison uses the server date from the transaction, not the local clock.
            If result.Result = MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(MethodResultStatus.Successful)
            End If
            If result.Result <> MethodResultStatus.Successful Then Return result

            '	Ask the question - are we allowed to delete this record
            result = DeleteRecordOK(value, True)
            If result.Result <> MethodResultStatus.Successful Then Return result

            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> MethodResultStatus.Successful Then Return result

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With

            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' The in-memory flag is set only after the command has run without throwing.
            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            ' A SqlException carrying this Number is reported through the foreign-key message;
            ' any other exception gets the generic message.
            If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Supplier Module Picker Group' Record: " & ex.Message, ex)
        End Try
    End Function
    'Override this function If you Do in Fact want to allow delete methods But
    'want to stop certain records being deleted in code
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(MethodResultStatus.RecordNotFound)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPDotNetNonServer, ISystemArguments.ClientTypeIndex.WebApplication
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = MethodResultStatus.Successful
                Else
                    mr.Result = MethodResultStatus.RecordNotFound
                End If
                Return mr
        End Select

        Dim className As String = ClassNameAsWords

        If Len(mr.ErrorMessage) > 0 Then Return mr
        If ignoreWarnings = True Then Return New MethodResult(MethodResultStatus.Successful)
        If Len(mr.WarningMessage) > 0 Then Return mr

        mr.Result = MethodResultStatus.Successful

        Return mr
    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the id list to the base overload with a new instance built from the system
        ' arguments only.
        Return DeleteRecordsByIds(New SupplierModulePickerGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a filter holding only the constructor defaults, without broadcasting and without
    ''' ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#End Region

End Class

Partial Public Class SupplierModulePickerGroup
    Inherits BaseBusinessClass

#Region "Delete Methods"

#Region "Delete Children"

    ''' <summary>
    ''' The link table has no child records, so the local delete path always continues past this
    ''' step.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Supplier Module Picker Group", ex)
        End Try

    End Function

#End Region

#Region "Delete records by ……"

    ''' <summary>
    ''' With EnforceDelete set, the filter starts from ClearFilterParameters instead of the
    ''' constructor's defaults, which include the DeletedDate parameter. This is how forced deletes
    ''' in SaveCheckedListData and UpdateSupplierModulePickerGroups reach rows that the default
    ''' filter would not.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete = True Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link row for one module, or, in the next method, for one picker group, through
    ''' the base filtered delete. The EnforceDelete state of this instance decides which starting
    ''' filter is used.
    ''' </summary>
    Public Function DeleteRecordsBySupplierModuleId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SupplierModuleId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPickerGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PickerGroupId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' The literal is not empty, so the method always continues. A separate instance opens and
    ''' saves the record, leaving this object's row untouched. Clearing DeletedDate also resets
    ''' RecordIsDeleted through the property setter. Failure to open or save throws
    ''' InvalidOperationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim myObj As New SupplierModulePickerGroup(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = myObj.OpenRecord(value)
        If result.Result <> MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        'record original deleted date() - 1 minute - the and see if they match - grab them all reactivate myObj 
        Dim originalDeletedDate As DateTime = myObj.DeletedDate.AddMinutes(-1)
        myObj.DeletedDate = EmptyDateValue
        result = myObj.SaveRecord()
        If result.Result <> MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#End Region

#Region "List As IQueryable Functions"

    Public Function SupplierModulePickerGroups() As IQueryable(Of SupplierModulePickerGroup)
        Return SupplierModulePickerGroups(New FilterArguments())
    End Function

    ''' <summary>
    ''' Runs the query once and builds one fully loaded object per row, each sharing this object's
    ''' system arguments and transaction. The result is an in-memory array wrapped by AsQueryable,
    ''' so later LINQ operators run in memory and not as SQL.
    ''' </summary>
    Private Function SupplierModulePickerGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of SupplierModulePickerGroup)
        Dim li As New List(Of SupplierModulePickerGroup)
        Dim sql As String = "SELECT  SupplierModulePickerGroupId, SupplierModuleId, PickerGroupId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierModulePickerGroup]"
        Dim other As String = String.Empty
        Dim dt As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, other)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In dt.Rows
            Dim myObject As New SupplierModulePickerGroup(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(row)
            li.Add(myObject)
        Next
        Return li.ToArray().AsQueryable()
    End Function

#End Region

#Region "ListAsDataTable Functions"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported locally; any other value throws
    ''' NotImplementedException. The WHERE text comes from the filter's conditions, and rows sort by
    ''' module id.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPDotNetNonServer, ISystemArguments.ClientTypeIndex.WebApplication
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, orderBy, groupBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Return dt
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps link rows whose module row is missing, with a null description.
    ''' Rows sort by module description rather than id. Only an empty OptionalStringArgument is
    ''' accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim orderBy As String = ""
        Dim groupBy As String = ""

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                sql = "SELECT  [dbo].[SupplierModulePickerGroup].SupplierModulePickerGroupId As [ID], [dbo].[SupplierModule].SupplierModuleDescription AS [Supplier Module] FROM [dbo].[SupplierModulePickerGroup] " &
                    " LEFT OUTER JOIN [dbo].[SupplierModule] ON [dbo].[SupplierModulePickerGroup].SupplierModuleId = [dbo].[SupplierModule].SupplierModuleId"
                orderBy = " ORDER BY dbo.SupplierModule.SupplierModuleDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, where, orderBy, groupBy)
    End Function

    ''' <summary>
    ''' Starts from an empty column list and lets GetMappedFieldNames supply the columns that decide
    ''' uniqueness, then tests the row against the table with them.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim dataColumnNames() As String = New String() {}
        dataColumnNames = GetMappedFieldNames(dataColumnNames)
        Return IsRecordUniqueInDataTable(datTable, row, dataColumnNames)
    End Function

#End Region

#Region "FetchList Functions"

    ''' <summary>
    ''' Passes an empty ORDER BY, leaving the order of rows to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = ""
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Return a Picker List
    ''' </summary>
    ''' <param name="filterArgs">Argument to restrict records</param>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter is replaced by a new FilterArguments, so the constructor's DeletedDate
        ' default applies. The INNER JOINs drop any link whose module or picker group row is
        ' missing, and the descriptions are returned under display column names.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Select Case filterArgs.OptionalStringArgument
            Case ""
                Dim sql As String = "SELECT [dbo].[SupplierModulePickerGroup].SupplierModulePickerGroupId AS [ID], dbo.SupplierModule.SupplierModuleId, dbo.SupplierModule.SupplierModuleDescription AS [Supplier Module], dbo.PickerGroup.PickerGroupId, dbo.PickerGroup.PickerGroupDescription AS [Picker Group], [dbo].[SupplierModulePickerGroup].DeletedDate AS [Deleted Date], [dbo].[SupplierModulePickerGroup].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SupplierModulePickerGroup] " &
                    " INNER JOIN dbo.SupplierModule ON [dbo].[SupplierModulePickerGroup].[SupplierModuleId] = dbo.SupplierModule.[SupplierModuleId] INNER JOIN dbo.PickerGroup ON [dbo].[SupplierModulePickerGroup].[PickerGroupId] = dbo.PickerGroup.[PickerGroupId]"
                Dim other As String = ""
                Dim where As String = CreateWhereFromArrayList(filterArgs)
                Return FetchList(filterArgs, sql, where, orderBySql, other)
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Locally no fetch names are defined, so every name throws NotImplementedException. Only web
    ''' clients can reach named data sets, through DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPDotNetNonServer, ISystemArguments.ClientTypeIndex.WebApplication
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Both overloads delegate to DalvaVanProvider for web clients. Locally no operation names are
    ''' defined, so each call returns False with errmsg naming the method and type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPDotNetNonServer, ISystemArguments.ClientTypeIndex.WebApplication
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPDotNetNonServer, ISystemArguments.ClientTypeIndex.WebApplication
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region "List As Functions"

    Public Function ListAsSupplierModulePickerGroups() As List(Of SupplierModulePickerGroup)
        Return ListAsSupplierModulePickerGroups(Nothing)
    End Function

    ''' <summary>
    ''' Like SupplierModulePickerGroups but returns the List itself. The public overload passes
    ''' Nothing instead of a new FilterArguments, so no filter object and none of its constructor
    ''' defaults take part in that call.
    ''' </summary>
    Private Function ListAsSupplierModulePickerGroups(ByVal filterArgs As IFilterArguments) As List(Of SupplierModulePickerGroup)
        Dim li As New List(Of SupplierModulePickerGroup)
        Dim sql As String = "SELECT  SupplierModulePickerGroupId, SupplierModuleId, PickerGroupId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierModulePickerGroup]"
        Dim other As String = String.Empty
        Dim dt As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, other)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In dt.Rows
            Dim myObject As New SupplierModulePickerGroup(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(row)
            li.Add(myObject)
        Next
        Return li
    End Function

    ''' <summary>
    ''' The base fetch decides which columns come back from propertyList, and each row is then
    ''' loaded into its own object with this instance's system arguments and transaction.
    ''' </summary>
    Public Function ListAsSupplierModulePickerGroupsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of SupplierModulePickerGroup)
        Dim li As New List(Of SupplierModulePickerGroup)
        Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each row As DataRow In dt.Rows
            Dim myObject As New SupplierModulePickerGroup(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(row)
            li.Add(myObject)
        Next
        Return li
    End Function

#End Region

#Region "SupplierModulePickerGroupsBySupplierModuleId( value, deletedDate) As IQueryable(Of SupplierModulePickerGroup)"

    ''' <summary>
    ''' This group of four methods builds the same filter, module id equality plus DeletedDate on or
    ''' after the given date, and returns it as a queryable, a DataTable, a list and a combo table.
    ''' For example, module 5 with deletedDate d matches links of module 5 whose DeletedDate is d or
    ''' later.
    ''' </summary>
    Public Function SupplierModulePickerGroupsBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of SupplierModulePickerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId("=") = value
        End With
        Return SupplierModulePickerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierModulePickerGroupsBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of SupplierModulePickerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId("=") = value
        End With
        Return ListAsSupplierModulePickerGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "SupplierModulePickerGroupsByPickerGroupId( value, deletedDate) As IQueryable(Of SupplierModulePickerGroup)"

    ''' <summary>
    ''' Mirrors the SupplierModuleId group, filtering on PickerGroupId equality and DeletedDate on
    ''' or after the given date, in the same four result shapes.
    ''' </summary>
    Public Function SupplierModulePickerGroupsByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of SupplierModulePickerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With
        Return SupplierModulePickerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierModulePickerGroupsByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of SupplierModulePickerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With
        Return ListAsSupplierModulePickerGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "SupplierModulePickerGroupsByDeletedDate( value, deletedDate) As IQueryable(Of SupplierModulePickerGroup)"

    ''' <summary>
    ''' Filters on DeletedDate alone, keeping rows whose DeletedDate is on or after the given value,
    ''' in the same four shapes.
    ''' </summary>
    Public Function SupplierModulePickerGroupsByDeletedDate(ByVal value As DateTime) As IQueryable(Of SupplierModulePickerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return SupplierModulePickerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierModulePickerGroupsByDeletedDate(ByVal value As DateTime) As List(Of SupplierModulePickerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsSupplierModulePickerGroups(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "Record Count Functions"
    ''' <summary>
    ''' The count methods use the same filters as the matching list groups, so a count agrees with
    ''' the length of the list built from the same arguments.
    ''' </summary>
    Public Function RecordCountBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructor & NewCommon"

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
    ''' Sets the readable class name used in error messages, and turns on the deleted-date handling
    ''' for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub


#End Region

#Region "Table Configuration & 'Open, Close... Methods"

    ''' <summary>
    ''' Must list the same columns as FieldNames.OpenRecordSelect, because rows from either query
    ''' are loaded into the same DataTable layout.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  SupplierModulePickerGroupId, SupplierModuleId, PickerGroupId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierModulePickerGroup]"
    End Function

    ''' <summary>
    ''' The getter turns the current row into a dictionary. The setter copies a dictionary into the
    ''' row, creating one first if none exists, and then derives the state from the incoming values.
    ''' For example, an id of 12 gives OldId 12 and mbIsNew False, so the next save updates row 12.
    ''' An id of 0 marks the record as new.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("SupplierModulePickerGroupId")) = 0
            RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property
    ''' <summary>
    ''' The defaults shape every new row. An identity of 0 means unsaved, and -1 in both foreign
    ''' keys means nothing selected in the combos, which the SupplierModule and PickerGroup
    ''' properties turn into a blank record. CreatedDateTime has no default because AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim c As DataColumn
        mDataTable = New DataTable

        c = New DataColumn("SupplierModulePickerGroupId", GetType(Integer))
        c.DefaultValue = 0
        mDataTable.Columns.Add(c)

        c = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
        c.DefaultValue = -1    'For not selected on FK combo
        mDataTable.Columns.Add(c)

        c = New DataColumn("PickerGroupId", GetType(Integer))
        c.DefaultValue = -1    'For not selected on FK combo
        mDataTable.Columns.Add(c)

        c = New DataColumn("DeletedDate", GetType(DateTime))
        c.DefaultValue = EmptyDateValue
        mDataTable.Columns.Add(c)

        c = New DataColumn("CreatedDateTime", GetType(DateTime))
        mDataTable.Columns.Add(c)

        c = New DataColumn("ConcurTimeStamp", GetType(Byte()))
        c.DefaultValue = Nothing
        mDataTable.Columns.Add(c)

    End Sub

#Region "LoadSupplierModulePickerGroups(sysArgs, module id)"
    ''' <summary>
    ''' Returns the picker group ids linked to one module, read straight from a data reader with no
    ''' transaction. There is no ORDER BY, so the order of ids is the database's.
    ''' </summary>
    Public Shared Function LoadSupplierModulePickerGroups(ByVal sysArgs As ISystemArguments, ByVal supplierModuleId As Integer) As List(Of Integer)
        Dim busObj As New SupplierModulePickerGroup(sysArgs)

        Dim filterArgs As New FilterArguments
        filterArgs.SupplierModuleId("=") = supplierModuleId


        Dim sql As String = "SELECT SupplierModulePickerGroup.PickerGroupId
                                        FROM dbo.SupplierModulePickerGroup"
        Dim other As String = ""
        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Dim li As New List(Of Integer)
        Using myDbCommand As DbCommand = CreateCommand(sysArgs.Db, Nothing, filterArgs, sql, where, "", other)
            Using reader As DbDataReader = ExecuteReader(sysArgs, Nothing, myDbCommand)
                While reader.Read
                    li.Add(reader.GetInt32(reader.GetOrdinal("PickerGroupId")))
                End While
            End Using
        End Using
        Return li
    End Function
#End Region

    ''' <summary>
    ''' Rebuilds a module's links by deleting all of them with EnforceDelete and then inserting one
    ''' row per id. For example, module 5 with ids {2, 3} ends with exactly (5, 2) and (5, 3). Each
    ''' id is converted to Integer by the loop, and the first failed save returns at once, without
    ''' restoring the deleted rows or undoing earlier inserts.
    ''' </summary>
    Public Shared Function UpdateSupplierModulePickerGroups(ByVal sysArgs As ISystemArguments, ByVal supplierModuleId As Integer, ByVal pickerGroupIds As List(Of Object)) As IMethodResult
        Dim savedPickerGroup = New SupplierModulePickerGroup(sysArgs) With {.EnforceDelete = True}
        Dim mr As IMethodResult = savedPickerGroup.DeleteRecordsBySupplierModuleId(supplierModuleId, False, True)
        If mr.Result <> MethodResultStatus.Successful Then Return mr
        For Each pickerGroupId As Integer In pickerGroupIds
            ' One instance is reused: AddNew gives it a fresh row before each save, so every pass
            ' inserts a new link rather than updating the previous one.
            savedPickerGroup.AddNew()
            savedPickerGroup.SupplierModuleId = supplierModuleId
            savedPickerGroup.PickerGroupId = pickerGroupId
            mr = savedPickerGroup.SaveRecord()
            If mr.Result <> MethodResultStatus.Successful Then Return mr
        Next
        savedPickerGroup = Nothing

        Return New MethodResult(MethodResultStatus.Successful)
    End Function
#End Region

End Class
