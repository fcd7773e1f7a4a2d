' Holds one mobile entity type record in a single-row DataTable (mDataRow) and supports opening,
' saving, deleting, reactivating and listing those records. Each persistence method checks
' mSysArgs.ClientType: AppServer and LocalDB clients forward the call to DalvaVanProvider, and
' every other client builds SQL here and runs it through mDb inside mDbTransaction. A save runs
' ValidateRecord, then the database checks for a duplicate code and a stale timestamp, then an
' INSERT or UPDATE that returns the new identity and the fresh ConcurTimeStamp through output
' parameters. OldId records the key the row was loaded or saved under, and updates and timestamp
' checks match on it. mbIsNew picks between insert and update, so AddNew, Clone and the RecordData
' setter must set both OldId and mbIsNew consistently.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

''' <summary>
''' One MobileEntityType row, held in mDataRow, with deletion recorded through DeletedDate. For
''' AppServer and LocalDB clients each operation is forwarded to DalvaVanProvider; otherwise SQL
''' runs directly through mDb, inside mDbTransaction when one is set.
''' </summary>
<DataContract()>
Public Class MobileEntityType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Undefined has no explicit value, so it is 0, which sits between NotApplicable (-1) and Order
    ''' (1).
    ''' </summary>
    Public Enum MobileEntityTypeIndex
        Undefined
        NotApplicable = -1
        Order = 1
        OrderLine = 2
    End Enum

#Region "Constants"

    ''' <summary>
    ''' Used both as the description column name in mDataRow and SQL and as the DisplayMember; its
    ''' text is the same as FieldNames.MobileEntityTypeDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "MobileEntityTypeDescription"
    Public Const ClassNameToText = "Mobile Entity Type"
    Public Const TABLE_NAME = "[dbo].[MobileEntityType]"
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The grid list aliases code and description to spaced captions but keeps MobileEntityTypeId
    ''' unaliased, so callers binding to the list read the key by its column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MobileEntityTypeId, MobileEntityTypeCode As [Mobile Entity Type Code], MobileEntityTypeDescription As [Mobile Entity Type Description] FROM [dbo].[MobileEntityType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MobileEntityTypeDescription"
#End Region

#Region "Class Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
        'Note: When inheriting from this class, you may have to replace
        'MyBase.New(sysArgs) with MyBase.New(sysArgs, transaction) So, no need to change this normally.
    End Sub

    ''' <summary>
    ''' Marks the class as using DeletedDate, so base-class code that checks UsesDeletedDate treats
    ''' this table as recording deletion in that column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        'The following code is used during code generation, or by the developer when customising this file.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub
#End Region
#Region "Filter Arguments"

    ''' <summary>
    ''' Each property takes an optional comparison operator that defaults to "="; for example,
    ''' setting Id("&lt;&gt;") = 5 adds a "not equal to 5" condition on MobileEntityTypeId.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reading back a filter that was never set gives the default passed here, 0 for
                ' Id.
                Return GetFilterValue(TABLE_NAME, FieldNames.MobileEntityTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.MobileEntityTypeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MobileEntityTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.MobileEntityTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MobileEntityTypeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MobileEntityTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.MobileEntityTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MobileEntityTypeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Unset, this reads back as Date.MinValue; the date-range helper below sets both bounds in
        ''' one call.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Compared as Binary, so IsTimeStampCurrent can match the stored row version byte for
        ''' byte.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the default DeletedDate parameter, which is why
        ''' the single-record lookups below call ClearFilterParameters before setting their own
        ''' conditions.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    'Note: This class enables Field Names to be accessible by casing
    Public Class FieldNames
        ''' <summary>
        ''' Id is an alias for the key column, so mDataRow.Item(FieldNames.Id) and
        ''' mDataRow.Item(FieldNames.MobileEntityTypeId) address the same column.
        ''' </summary>
        Public Const Id As String = FieldNames.MobileEntityTypeId
        Public Const MobileEntityTypeId As String = "MobileEntityTypeId"
        Public Const MobileEntityTypeCode As String = "MobileEntityTypeCode"
        Public Const MobileEntityTypeDescription As String = "MobileEntityTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Lists the columns in the same order as ToArray and mDataTableInit; the list methods use
        ''' it as their SELECT and turn each returned row into an object.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " _
                            & FieldNames.MobileEntityTypeId & ", " _
                            & FieldNames.MobileEntityTypeCode & ", " _
                            & FieldNames.MobileEntityTypeDescription & ", " _
                            & FieldNames.DeletedDate & ", " _
                            & FieldNames.CreatedDateTime & ", " _
                            & FieldNames.ConcurTimeStamp _
                            & " FROM " & TABLE_NAME

        ''' <summary>
        ''' InitDataRow and GetFieldNames use this list to decide which columns are copied, so a new
        ''' column must be added here as well as to OpenRecordSelect and mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                FieldNames.MobileEntityTypeId,
                FieldNames.MobileEntityTypeCode,
                FieldNames.MobileEntityTypeDescription,
                FieldNames.DeletedDate,
                FieldNames.CreatedDateTime,
                FieldNames.ConcurTimeStamp}

        End Function
    End Class

#End Region

#Region "Overriding and Required Properties"
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New MobileEntityType.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property met in a filter expression to its column: "ID" maps to the key column, and
    ''' the other supported properties map to columns of the same name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return MobileEntityType.FieldNames.MobileEntityTypeId
            Case MobileEntityType.FieldNames.MobileEntityTypeCode
                Return MobileEntityType.FieldNames.MobileEntityTypeCode
            Case MobileEntityType.DISPLAY_FIELDNAME
                Return MobileEntityType.DISPLAY_FIELDNAME
            Case MobileEntityType.FieldNames.DeletedDate
                Return MobileEntityType.FieldNames.DeletedDate
            Case MobileEntityType.FieldNames.CreatedDateTime
                Return MobileEntityType.FieldNames.CreatedDateTime
            Case MobileEntityType.FieldNames.ConcurTimeStamp
                Return MobileEntityType.FieldNames.ConcurTimeStamp
        End Select

        ' Any member not matched above, such as CreatedDateTime's siblings added later or a
        ' method, ends here, so new filterable properties need a Case added.
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Lists and combos that call ToString show the code, because UniqueDescription returns
    ''' MobileEntityTypeCode and nothing else.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim Description As New System.Text.StringBuilder
            If Description.Length > 0 Then
                Description.Append(", ")
            End If
            Description.Append(Me.MobileEntityTypeCode)
            Return Description.ToString

        End Get
    End Property

    ''' <summary>
    ''' Lookups by text search the code column, while bound controls store the key and show the
    ''' description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.MobileEntityTypeCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.MobileEntityTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.MobileEntityTypeId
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' A DBNull key reads as 0, the same value a new row gets from the column default, so
    ''' OpenRecord and DeleteRecord treat both as no record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.Id)) Then
                Return 0
            End If
            Return mDataRow.Item(FieldNames.Id)
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both store DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(FieldNames.Id) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.Id) = value
            End If
        End Set
    End Property

#End Region

#Region "Properties"


    ''' <summary>
    ''' The attributes describe the limits to annotation-aware UI; ValidateRecord itself checks only
    ''' that the code is not empty, and the 50-character limit is not checked in this class.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.MobileEntityTypeCode)>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property MobileEntityTypeCode() As String
        Get
            Return mDataRow.Item(FieldNames.MobileEntityTypeCode)
        End Get
        Set(ByVal value As String)
            ' Trimmed on the way in, so " ORD " is stored as "ORD" and the duplicate-code check
            ' compares trimmed values.
            mDataRow.Item(FieldNames.MobileEntityTypeCode) = Trim(value)
        End Set
    End Property
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(100)>
    <Required(ErrorMessage:="Description is required")>
    Public Property MobileEntityTypeDescription() As String
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The stored EmptyDateValue marks an active record; any other date marks it deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' A Date set to Nothing is Date.MinValue, so clearing the property stores
            ' EmptyDateValue rather than the minimum date.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' Keeps RecordIsDeleted in step with the column: setting EmptyDateValue makes it
            ' False, and any other date makes it True.
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property


    ''' <summary>
    ''' Read-only here; AddNew sets the value, and the INSERT column list does not include it.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default in mDataTableInit, so a row that never got a value is
            ' DBNull and reads back as Nothing, which for DateTime is DateTime.MinValue.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            End If
            Return mDataRow.Item(FieldNames.CreatedDateTime)
        End Get
    End Property


    ''' <summary>
    ''' Carries the row version read from the database; SaveRecord sends it with updates and
    ''' replaces it with the value the SQL returns.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return mDataRow.Item(FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal value() As Byte)
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Starts a fresh unsaved record: OldId 0 and mbIsNew True make the next save an INSERT, and
    ''' the new row takes its column defaults before the two dates are set.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ' The creation time comes from the local clock, not the server date that DeleteRecord
        ' uses.
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps all current column values but zeroes the key and OldId and sets mbIsNew, so the next
    ''' save inserts a copy under a new identity.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        Me.mDataRow(MobileEntityType.FieldNames.MobileEntityTypeId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by key only; the filter is cleared first, so the default DeletedDate parameter is not
    ''' part of the query.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key cannot match, so this returns False without a query.
        If IsDBNull(value) Then Return False
        Dim Filter As New FilterArguments
        With Filter
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(Filter)
    End Function

    ''' <summary>
    ''' The following routine is heavily used and therefore must remain fast.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Builds a throwaway instance to get a row that carries every column default, then lets
        ' the base class fill in dataRow from it for the listed fields.
        Dim template = New MobileEntityType(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, template, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return MobileEntityType.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' The key is converted with CType first, so Nothing or 0 fails with a message and no query; a
    ''' value that cannot convert to Integer throws.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim Filter As New FilterArguments
        With Filter
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(Filter)
    End Function

    ''' <remarks>This method is used for high performance scenarios.  All Columns from the underlying table are loaded.  If required, properties not
    ''' initialised in the dataRow retain their current value.</remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code rather than key; since codes are checked for uniqueness on save, at most one
    ''' row is expected.
    ''' </summary>
    Public Function OpenRecordByMobileEntityTypeCode(ByVal mobileEntityTypeCode As String) As IMethodResult
        Dim Filter As New FilterArguments
        With Filter
            .ClearFilterParameters()
            .MobileEntityTypeCode("=") = mobileEntityTypeCode
        End With
        Return OpenRecordByFilterArguments(Filter)
    End Function

    Public Function RecordExistsForMobileEntityTypeCode(ByVal mobileEntityTypeCode As String) As Boolean
        Dim Filter As New FilterArguments
        With Filter
            .ClearFilterParameters()
            .MobileEntityTypeCode("=") = mobileEntityTypeCode
        End With
        Return RecordExists(Filter)
    End Function
#End Region

#Region "DataBase Section: SELECT Statement for Opening a Record"


#End Region

#Region "DataBase Section: SAVING a Record"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns a MethodResult rather than throwing: validation errors, a lost concurrency race and
    ''' SQL exceptions each become a result status.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim EventAction As IObjectEvents.zalbeRexAction
        Dim Result As IMethodResult = New MethodResult
        If mbIsNew Then
            EventAction = IObjectEvents.zalbeRexAction.Creating
        Else
            EventAction = IObjectEvents.zalbeRexAction.Updating
        End If

        Select Case mSysArgs.ClientType
            ' AppServer and LocalDB clients hand the whole save to DalvaVanProvider: none of
            ' the validation below runs here, and events are broadcast only when
            ' broadCastEvents is set and the provider reports success.
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.LocalDB
                'Note: This section of code is is only used when fetching the Recordset via AppServer.
                Dim ProviderResult As MethodResult = New MethodResult
                ' The provider fills ErrorMessage through the argument; events are broadcast only
                ' after the provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ProviderResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(EventAction, Me.ID)
                    End If
                    ProviderResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ProviderResult.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return ProviderResult

            Case Else
                ' Cleared before each local attempt so a flag left over from an earlier failed
                ' save does not linger.
                Me.ReOpenRequired = False
                ' Field rules run first and then the database checks, which append to the same
                ' list, so one failed save reports all problems at once.
                Dim Errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(Errors)
                If Errors.Count > 0 Then
                    Return New MethodResult(Errors)
                Else
                    ' With nothing changed no SQL runs and no event is broadcast, yet the call
                    ' still reports success.
                    If Not HasChanges Then
                        'Nothing to do, so just return success
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        Try
                            Dim DbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' The UPDATE matches on both the old key and the timestamp, so zero
                            ' affected rows means the record changed or disappeared since it was
                            ' read; the caller must reopen before saving again.
                            If ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand) = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired)
                            End If

                            If mbIsNew Then
                                ' Only inserts read the new identity from the ReturnId output; for
                                ' updates the key in the row stays as it was.
                                Dim ReturnId As Integer = CInt(mDb.GetParameterValue(DbCommand, "ReturnId"))
                                mDataRow(FieldNames.Id) = ReturnId
                            End If
                            ' The constant is never empty, so the refreshed timestamp is always
                            ' copied back into the row after a successful statement.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(DbCommand, "ConcurTimeStamp")
                            End If
                            ' The audit runs before AcceptChanges, so it can still see the row's
                            ' pending changes.
                            SaveRecordAudit(EventAction)
                            mDataRow.AcceptChanges()

                            If broadCastEvents Then Broadcast(EventAction, Me.ID)
                            ' From now on OldId is the saved key, which the next UPDATE uses as
                            ' @WhereId and IsTimeStampCurrent uses to find the row.
                            OldId = ID
                            mbIsNew = False
                            Result.Result = IMethodResult.MethodResultStatus.Success
                        Catch ex As Exception
                            ' Any exception, including one from the audit or broadcast, becomes a
                            ' failed result; mbIsNew and OldId keep their old values when the
                            ' failure comes before they are set.
                            Result = New MethodResult("Error Saving Mobile Entity Type", ex)
                        End Try
                        Return Result
                    End If
                End If
        End Select
    End Function
    ''' <summary>
    ''' Note, for the sqlRecordSet, for existing records, we delete all child records and re-add them.
    ''' </summary>
    ''' <param name="datObject">An instantiated parent object.</param>
    ''' <param name="checkedValues">An array of one or more values (Could be Id or Code depending on lookup type)</param>
    ''' <returns>Successfull if data has been saved, SaveFailed if not.</returns>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' AppServer and LocalDB clients hand the whole checked-list update to the provider, which
        ' reports errors through Result.ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.LocalDB
                Dim Result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, Result.ErrorMessage) Then
                    Result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Result.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return Result
            Case Else
                Dim ID As Integer = CInt(parentId)
                Dim Filter As New FilterArguments
                With Filter
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim RecordToFind As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(Filter) Then
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next

                    ' Each unchecked value is treated as a key; only keys that still exist are
                    ' deleted, and the first failing delete stops the loop and is returned.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim RecordToFind As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = RecordToFind
                        If RecordExists(Filter) Then
                            ' EnforceDelete stays True on this instance after the loop, so later
                            ' deletes through this same instance also run as enforced deletes.
                            EnforceDelete = True
                            Dim DeleteResult As IMethodResult = DeleteRecordsByFilterArguments(Filter, False, True)
                            If DeleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return DeleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew while parameter directions follow bIsInsert; SaveRecord
    ''' passes mbIsNew for both, and other callers must keep the two equal.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim MyDbCommand As DbCommand
        If mbIsNew Then
            MyDbCommand = CreateInsertDbCommand(myDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, MyDbCommand, bIsInsert)
        Return MyDbCommand
    End Function

    ''' <summary>
    ''' The INSERT writes only code, description and DeletedDate; the key and timestamp come from
    ''' the database and are read back by the trailing SELECT.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        sb.Append(FieldNames.MobileEntityTypeCode)
        sb.Append(", " & FieldNames.MobileEntityTypeDescription)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.MobileEntityTypeCode)
        sb.Append(", @" & FieldNames.MobileEntityTypeDescription)
        sb.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY gives the identity created by this INSERT in the same scope, so the
        ' SELECT returns the new key and that row's timestamp into the output parameters.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.MobileEntityTypeId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class; this method adds the key
    ''' and timestamp conditions and the read-back.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE " & TABLE_NAME & " SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE " & FieldNames.MobileEntityTypeId & " = @WhereId")
        ' This timestamp condition is what makes a concurrent change leave zero rows updated.
        sb.Append(" AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")

        ' Reads the refreshed timestamp of the same row so SaveRecord can store it; @ReturnId is
        ' simply echoed from @WhereId.
        sb.Append("; SELECT @ReturnId=@WhereId" & ", @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.MobileEntityTypeId & "=@WhereId")
        Dim MyDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' Matches on OldId, not on the ID in the row, so the row is found under the key it was
        ' loaded with.
        myDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return MyDbCommand
    End Function

    ''' <summary>
    ''' Parameter names must match the @ names in the insert and update SQL, which are built from
    ''' the same FieldNames constants.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.MobileEntityTypeCode, DbType.String, MobileEntityTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, MobileEntityTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        ' The timestamp parameter is added through SqlCommand, so this works only when mDb
        ' produces SqlClient commands; any other command type fails the cast.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            ' Inserts leave it as pure output for the SELECT to fill; updates also send the
            ' current value for the WHERE condition.
            With .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
                If bIsInsert Then
                    '@ConcurTimeStamp will get populated by our select statement
                    .Direction = ParameterDirection.Output
                Else
                    .Direction = ParameterDirection.InputOutput
                    .Value = ConcurTimeStamp
                End If
            End With
        End With
        ' ReturnId is an output for both command types, since each SQL statement ends by assigning
        ' it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only emptiness is checked here; duplicate codes and stale timestamps are checked against the
    ''' database by ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim Errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.MobileEntityTypeCode) Then
            Errors.Add(New ValidateRecordResult(FieldNames.MobileEntityTypeCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.MobileEntityTypeDescription) Then
            Errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return Errors
    End Function

    ''' <summary>
    ''' Two queries run on every local save, one for a duplicate code and one for the timestamp,
    ''' even when ValidateRecord has already found errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim Filter As New FilterArguments
        With Filter
            .ClearFilterParameters()
            .MobileEntityTypeCode("=") = Me.MobileEntityTypeCode
            ' Excluding the record's own key lets an update keep its code; for a new record ID is
            ' 0, so every other row with the same code counts.
            .Id("<>") = Me.ID
        End With
        If Me.RecordCount(Filter) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.MobileEntityTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' The timestamp is checked before the UPDATE as well as by its WHERE clause, so a stale
        ' record is usually reported as a validation error rather than as ReOpenRequired.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is never empty, so the database check below always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim Filter As New FilterArguments
        With Filter
            .ClearFilterParameters()
            ' Looks up the row by OldId together with the timestamp held in memory; the base
            ' overload decides the result from that filter.
            .Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(Filter)
    End Function

#End Region

#Region "DataBase Section: DELETING a Record"

    ''' <summary>
    ''' Deletes by key; the local path loads the record into this instance first, runs the delete
    ''' checks, removes children, runs the delete SQL and then audits and broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares type and value, so only a boxed Integer 0 is rejected here; a Long 0 or
        ' the string "0" passes on to the later steps.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where MobileEntityTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.LocalDB
                Dim DeleteResult As New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings, and reports failure as
                ' SaveFailed with its message.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, DeleteResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleting, value)
                    DeleteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    DeleteResult.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return DeleteResult

            Case Else
                Try
                    ' OpenRecord is run on this instance, so its current row is the record being
                    ' deleted from here on.
                    Dim DeleteResult = OpenRecord(value)
                    ' AndAlso binds more loosely than And, so the check reads: open succeeded and
                    ' (DeletedDate is before the server date and EnforceDelete is off); when that
                    ' holds, success returns without running the delete SQL.
                    If DeleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        'Nothing to delete
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If DeleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return DeleteResult
                        End If

                        'Check parent and/or child records permit deletion (for more information, see method implementation note).
                        DeleteResult = DeleteRecordOK(value, True)

                        ' DeleteRecordOK is called with ignoreWarnings True, so on the local path
                        ' only an error message can stop the delete.
                        If DeleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return DeleteResult
                        End If
                        ' The value is converted to Integer here, so a key that cannot convert
                        ' throws and is turned into the generic delete error below.
                        DeleteResult = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)

                        If DeleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return DeleteResult
                        End If
                        Dim Filter As New FilterArguments
                        With Filter
                            .ClearFilterParameters()
                            .Id("=") = CType(value, Integer)
                            ' The statement comes from CreateDeleteDbCommand with a key-only
                            ' filter; its affected-row count is not checked.
                            Using DbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(Filter)
                                ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand)
                            End Using

                        End With
                        ' Set after the statement runs and before the audit, so the audit sees the
                        ' record as deleted.
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleting, value)
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    End If
                Catch ex As Exception
                    ' SQL errors numbered 547 get a message built by
                    ' CreateForeignKeyConstraintErrorMessage; every other exception gets the
                    ' generic text plus its own message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Mobile Entity Type' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Returns DeleteResult.Result = Failed if not ok to delete this record,
    '''         DeleteResult.Result = DeleteWarning with warnings if there may be consequences,
    '''         DeleteResult.Result = Success if ok to delete this record immediately without warnings. 
    '''         Other values of MethodResult depending on the results.
    ''' Note: This method returns success if the record can be deleted.
    ''' </summary>
    ''' <param name="value">The Primary Key Id for the required record to be deleted</param>
    ''' <param name="ignoreWarnings">Boolean: When true, rows where parent(s) have been deleted may not be recognized.</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>This generic method handles constraints on this table, usually "enabled" records, but only on 
    ''' parent tables (this table's parents or grand-parents).
    ''' This method is called from the DeleteRecord routine in order to ensure that no pre-requisite conditions exist before deleting the record.
    ''' The default action if not overridden is to simply check that no child (or grand-child) records exist in the database.
    ''' Note, inherited child components such as PartyAddress and PartyUser should not invoke this as child/grand-children are
    ''' handled in the Delete method where all child records will be checked.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Provider clients get the provider's verdict, with errors and warnings written into the
        ' result; local clients only check the result's own messages, since no parent tables are
        ' checked here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.LocalDB
                Dim DeleteResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, DeleteResult.ErrorMessage, DeleteResult.WarningMessage, ignoreWarnings) Then
                    DeleteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    DeleteResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return DeleteResult

            Case Else
                Dim MyClassNameAsWords = ClassNameAsWords 'So we get an exception if ClassNameAsWords is not set
                Dim Result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                ' Checked in this order: a non-empty ErrorMessage returns the Failed result,
                ' ignoreWarnings returns Success, a non-empty WarningMessage returns the Failed
                ' result, and otherwise the result becomes Success.
                If Len(Result.ErrorMessage) > 0 Then
                    Return Result
                Else
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If Len(Result.WarningMessage) > 0 Then
                            Return Result
                        Else
                            Result.Result = IMethodResult.MethodResultStatus.Success
                            Return Result
                        End If
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Passes a fresh instance built from mSysArgs only, so it does not share this instance's
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New MobileEntityType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new filter, which still carries the constructor's default DeletedDate parameter, with
    ''' events off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim Filter As New FilterArguments
        Return DeleteRecordsByFilterArguments(Filter, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled here, so this always succeeds and DeleteRecord goes straight on
    ''' to the delete SQL.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            'Check for Foreign Key violations (Note see DeleteRecordOK method header for more information)
            'Children Delete Record Ok is not called here as if this is called twice (by Delete and DeleteChildren), all Child/Grandchild records are regarded as warnings and therefore ignored.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Mobile Entity Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new filter; when EnforceDelete is set, its default DeletedDate parameter is
    ''' cleared first.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim Result As New FilterArguments
        If EnforceDelete Then
            Result.ClearFilterParameters()
        End If
        Return Result
    End Function

#End Region
#Region "DataBase Section: REACTIVATING a Record"
    ''' <summary>
    ''' Opens the record in a separate instance sharing this transaction, clears its DeletedDate,
    ''' saves it, then hands the original deletion time to ReActivateChildRecords; a failed open or
    ''' save throws InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The constant is never empty, so this exit is never taken.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim ExisitingMobileEntityType As New MobileEntityType(mSysArgs, mDbTransaction)
        Dim openResult As IMethodResult = ExisitingMobileEntityType.OpenRecord(value)
        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(openResult.ErrorMessage)
        Else
            ' One minute is taken off the stored time; for example, a record deleted at 10:30
            ' passes 10:29, so children deleted in the same minute fall after it.
            Dim originalDeletedDate As Date = ExisitingMobileEntityType.DeletedDate.AddMinutes(-1)
            'Mark this record as active.
            ExisitingMobileEntityType.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' Goes through the full SaveRecord path, so reactivation also faces the duplicate-code
            ' and timestamp checks and can fail on them.
            openResult = ExisitingMobileEntityType.SaveRecord()
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(openResult.ErrorMessage)

            'ReActivate child Records that were deleted at the same time as the parent 
            '(Note: If they were deleted separately, i.e. at a different datetime, they will not be reactivated. For example users delete one or more individual child records without first deleting the parent record.)
            ReActivateChildRecords(value, originalDeletedDate)
        End If

    End Sub
    ''' <summary>
    ''' This type has no child records to reactivate, so the body is empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub
#End Region

#Region "Public Methods To Return a collection of Mobile Entity Types"
    ''' <summary>
    ''' No ClientType branch is taken here, so this always queries through mDb, even for AppServer
    ''' and LocalDB clients.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of MobileEntityType)
        Dim List As New List(Of MobileEntityType)
        Dim dataTable As DataTable
        Dim MySelect As String = FieldNames.OpenRecordSelect
        Dim MyWhere As String = String.Empty
        ' The WHERE text passed is empty; any filtering depends on what CreateCommand does with
        ' filterArgs.
        Using MyDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, MySelect, MyWhere)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using
        ' Each row becomes its own instance that shares this object's system arguments and
        ' transaction.
        For Each row As DataRow In dataTable.Rows
            Dim Obj As New MobileEntityType(mSysArgs, mDbTransaction)
            Obj.OpenRecordByDataRow(row)
            List.Add(Obj)
        Next
        Return List
    End Function

    ''' <summary>
    ''' Starts from a new filter, so the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function MobileEntityTypes() As IQueryable(Of MobileEntityType)
        Return MobileEntityTypes(New FilterArguments)
    End Function

    Private Function MobileEntityTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of MobileEntityType)
        Dim List As New List(Of MobileEntityType)
        Dim dataTable As DataTable
        Dim MySelect As String = FieldNames.OpenRecordSelect
        Dim MyWhere As String = String.Empty
        Using MyDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, MySelect, MyWhere)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using
        For Each row As DataRow In dataTable.Rows
            Dim Obj As New MobileEntityType(mSysArgs, mDbTransaction)
            Obj.OpenRecordByDataRow(row)
            List.Add(Obj)
        Next
        ' The list is loaded in full before it is wrapped, so later LINQ operators run in memory
        ' over the loaded objects, not as SQL.
        Return List.ToArray().AsQueryable
    End Function
#End Region

#Region "Public Methods To Return a DataTable of Mobile Entity Types"
    ''' <summary>
    ''' Starts from a new filter, so the constructor's default DeletedDate parameter applies to the
    ''' grid list.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

#Region "Sql and SqlDataSet Procedures."
    ''' <summary>
    ''' If sSqlString Parameter = "", then default SELECT statement for 
    ''' the gridcontrol fetch is used to populate the Infragistics UltraGrid.
    ''' This procedure is used together with "OpenRecord."
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>The datatable returned is typically bound to a grid control to display a list of records.</remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.LocalDB  ' True = Client/Server, False = Peer to Peer.
                ' The provider builds the DataTable for these clients; the SQL below is not used
                ' for them.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim MySelect As String
                Dim MyOrderBy As String
                Dim MyGroupBy As String
                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' NotImplementedException before a query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        'Do nothing
                        MySelect = LIST_SQL
                        MyOrderBy = LIST_SQL_ORDER_BY
                        MyGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE comes from the filter's parameters, and the grid list is ordered by
                ' description.
                Dim MyWhere As String = CreateWhereFromArrayList(filterArgs)
                Using MyDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, MySelect, MyWhere, MyOrderBy, MyGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
                End Using
        End Select

    End Function
    ''' <summary>
    ''' This procedure is used in combination with the ExecuteDataSet routine and the SELECT statement is not
    ''' saved in the class instance. Therefore it cannot be used together with OpenRecord procedure.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>The datatable returned is typically bound to a Combo control.</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        ' Starts from a new filter, so the constructor's default DeletedDate parameter applies to
        ' the combo list.
        Return FetchListForComboControl(New FilterArguments)
    End Function
#End Region
    ''' <summary>
    ''' If sSqlString Parameter = "", then default SELECT statement for 
    ''' the combo control is used to populate the Infragistics UltraCombo.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>The datatable returned is typically bound to a combo control.</remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim MyWhere As String
        Dim MyOrderBy As String
        Dim MyGroupBy As String
        Dim MySelect As String

        ' Only an empty OptionalStringArgument is supported; any other value throws before a query
        ' is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Do nothing
                MyGroupBy = ""
                MyOrderBy = ""
                ' The combo gets just two columns, the key as [ID] and the code as [Code], and is
                ' ordered by code ascending.
                MySelect = "SELECT " + " " _
                     & TABLE_NAME & "." & FieldNames.MobileEntityTypeId & " As [ID], " _
                     & TABLE_NAME & "." & FieldNames.MobileEntityTypeCode & " AS [Code] " _
                     & "FROM " & TABLE_NAME & ""

                MyOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.MobileEntityTypeCode & " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        MyWhere = CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the assembled SELECT, WHERE, ORDER BY and GROUP BY.
        Return FetchListForComboControl(filterArgs, MySelect, MyWhere, MyOrderBy, MyGroupBy)
    End Function

    ''' <summary>
    ''' Uniqueness in a fetched table is tested on the code alone, after GetMappedFieldNames maps
    ''' the column name for that table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim UniqueFields() As String = {FieldNames.MobileEntityTypeCode}
        UniqueFields = GetMappedFieldNames(UniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, UniqueFields)
    End Function

    ''' <summary>
    ''' Please Note: for a fetchList, the column names for the dataTable should be hard coded and include "As [ID]" for the primary key.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' The caller gives no order, so the base FetchList gets an empty ORDER BY.
        Dim OrderBySql As String = String.Empty
        Return FetchList(filterArgs, OrderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A missing filter becomes a new one, which still carries the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        'For the select statement, unless you want to use the default setting, use the same list or subset of fields as above, but change the table names as below
        Dim MySelect As String
        Dim MyWhere As String
        Dim MyGroupBy As String

        ' Only an empty OptionalStringArgument is supported; the columns are aliased to [ID],
        ' [Code], [Description], [Deleted Date] and [Concur Time Stamp], and the key must keep the
        ' [ID] alias.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Do nothing
                MySelect = "SELECT " & TABLE_NAME & "." & FieldNames.MobileEntityTypeId & " AS [ID], " _
                   & TABLE_NAME & "." & FieldNames.MobileEntityTypeCode & " AS [Code], " _
                   & TABLE_NAME & "." & FieldNames.MobileEntityTypeDescription & " AS [Description], " _
                   & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " _
                   & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] " _
                   & "FROM " & TABLE_NAME & " "

                MyGroupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Create the where clause from the filter arguments
        MyWhere = CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql is passed through unchanged and no ORDER BY is added here.
        Return MyBase.FetchList(filterArgs, MySelect, MyWhere, orderBySql, MyGroupBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.LocalDB  ' True = Client/Server, False = Peer to Peer.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined for local clients, so every name throws
                ' NotImplementedException.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

                End Select
        End Select
    End Function
    ''' <summary>
    ''' Local clients support no generic operations: the method sets errmsg and returns False for
    ''' every name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.LocalDB  ' True = Client/Server, False = Peer to Peer.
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
    ''' The same applies to the DataSet overload: local clients get False and a message for every
    ''' fetch name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.LocalDB  ' True = Client/Server, False = Peer to Peer.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#Region "Public Methods To Return a collection of Mobile Entity Types"

    ''' <summary>
    ''' Passes Nothing as the filter, so CreateCommand gets no filter parameters.
    ''' </summary>
    Public Function ListAsMobileEntityTypes() As List(Of MobileEntityType)
        Return ListAsMobileEntityTypes(Nothing)
    End Function

    ''' <summary>
    ''' Built the same way as ListByFilterArguments, but kept private and reached only through the
    ''' wrappers.
    ''' </summary>
    Private Function ListAsMobileEntityTypes(ByVal filterArgs As IFilterArguments) As List(Of MobileEntityType)
        Dim List As New List(Of MobileEntityType)
        Dim dataTable As DataTable
        Dim MySelect As String = FieldNames.OpenRecordSelect
        Dim MyWhere As String = String.Empty
        Using MyDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, MySelect, MyWhere)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using
        For Each row As DataRow In dataTable.Rows
            Dim Obj As New MobileEntityType(mSysArgs, mDbTransaction)
            Obj.OpenRecordByDataRow(row)
            List.Add(Obj)
        Next
        Return List
    End Function


    ''' <summary>
    ''' The base class fetches only the listed properties; columns not fetched keep their defaults
    ''' in each new object.
    ''' </summary>
    Public Function ListAsMobileEntityTypesWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of MobileEntityType)
        Dim List As New List(Of MobileEntityType)
        Dim dataTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        For Each row As DataRow In dataTable.Rows
            Dim Obj As New MobileEntityType(mSysArgs, mDbTransaction)
            Obj.OpenRecordByDataRow(row)
            List.Add(Obj)
        Next
        Return List
    End Function
#End Region

#Region "Public Methods To Return a collection of Mobile Entity Types By DeletedDate"
    ''' <summary>
    ''' Returns an Enumerable of MobileEntityTypes where DeletedDate >= value
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MobileEntityTypesByDeletedDate(ByVal value As Date) As IQueryable(Of MobileEntityType)
        ' This filter is not cleared first, unlike the single-record lookups, so it keeps whatever
        ' the constructor added along with the ">=" condition.
        Dim FilterArguments As New FilterArguments
        FilterArguments.DeletedDate(">=") = value
        Return MobileEntityTypes(FilterArguments)
    End Function

    ''' <summary>
    '''Returns a DataTable of MobileEntityTypes where DeletedDate >= value 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>The datatable returned is typically bound to a grid control to display a list of records by DeletedDate.</remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim FilterArguments As New FilterArguments
        FilterArguments.DeletedDate(">=") = value
        Return ListAsDataTable(FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a collection of MobileEntityTypes where DeletedDate >= value 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsMobileEntityTypesByDeletedDate(ByVal value As Date) As List(Of MobileEntityType)
        Dim FilterArguments As New FilterArguments
        FilterArguments.DeletedDate(">=") = value
        Return ListAsMobileEntityTypes(FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a DataTable for populating a ComboControl of MobileEntityTypes where DeletedDate >= value 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim FilterArguments As New FilterArguments
        FilterArguments.DeletedDate(">=") = value
        Return FetchListForComboControl(FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a count of MobileEntityTypes where DeletedDate >= value 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Counts through RecordCount with the same uncleared filter as the other ByDeletedDate
        ' methods.
        Dim FilterArguments As New FilterArguments
        FilterArguments.DeletedDate(">=") = value
        Return RecordCount(FilterArguments)
    End Function
#End Region

#Region "Data Information"
    ''' <summary>
    ''' Returns the same column list the list methods use, so any code reading rows back gets every
    ''' column that mDataTableInit defines.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
    ''' <summary>
    ''' The getter turns the current row into a dictionary; the setter copies one back in and
    ''' rebuilds the save state from it.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first when none exists, so RecordDataToDataRow always has a target.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            ' OldId must follow the incoming key, since the next UPDATE and timestamp check match
            ' on it.
            OldId = ID
            ' A key of 0 marks the data as unsaved, so the next save inserts; any other key makes
            ' it an update.
            mbIsNew = CType(mDataRow(FieldNames.MobileEntityTypeId), Integer) = 0
            ' Derives the deleted flag from the copied date, as the DeletedDate setter does.
            RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property
    ''' <summary>
    ''' The defaults here are what every new row starts with: key 0, empty code and description,
    ''' DeletedDate EmptyDateValue, and CreatedDateTime with no default, so it is DBNull until
    ''' AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim MyColumn As DataColumn
            MyColumn = New DataColumn(FieldNames.MobileEntityTypeId, GetType(Integer))
            MyColumn.DefaultValue = 0
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn(FieldNames.MobileEntityTypeCode, GetType(String))
            MyColumn.DefaultValue = ""
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            MyColumn.DefaultValue = ""
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            MyColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            MyColumn.DefaultValue = Nothing
            .Columns.Add(MyColumn)
        End With
    End Sub
#End Region

End Class
