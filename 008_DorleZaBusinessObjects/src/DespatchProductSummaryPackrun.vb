' Maintains links between a despatch product summary and a packrun as rows of one table, with soft
' deletion through DeletedDate and optimistic concurrency through ConcurTimeStamp. Each instance
' holds one DataRow, mDataRow, built from the columns defined in mDataTableInit. The properties
' read and write that row, and FilterArguments collects the column conditions that opens, lists,
' counts and deletes turn into WHERE clauses. A record is started with AddNew or loaded with
' OpenRecord, then SaveRecord validates it, runs an INSERT or a timestamp-guarded UPDATE and
' writes the returned key and timestamp back into the row. For mobile and web client types, saves,
' deletes, lists and generic operations go to mSysArgs.DalvaVanProvider instead of the SQL built
' here.
Option Explicit On

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports Microsoft.VisualBasic.CompilerServices
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq.Expressions

''' <summary>
''' The members below work on inherited state (mDataRow, mSysArgs, mDbTransaction, mDb, mbIsNew,
''' OldId, RecordIsDeleted, EnforceDelete, ReOpenRequired), so the order in which methods set these
''' flags matters. Save, delete and validate all read them.
''' </summary>
<DataContract()> Public Class DespatchProductSummaryPackrun
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The four constructors only forward the optional system arguments and transaction to the
    ''' base. Most child objects created below (the linked DespatchProductSummary and Packrun, list
    ''' items, the blank row in InitDataRow and the reactivation copy) receive the same mSysArgs and
    ''' mDbTransaction, so their reads run inside the caller's transaction.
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
    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


#Region "Class Level Variables"
    ''' <summary>
    ''' These two fields cache the objects behind the DespatchProductSummary and Packrun properties.
    ''' They are created on first read and reopened whenever the matching foreign key in the row no
    ''' longer equals their ID.
    ''' </summary>
    Private _despatchProductSummary As DespatchProductSummary
    Private _packrun As Packrun
    Public SkipDbUniquesness As Boolean
#End Region

#Region "Feilds and Their Meta Data"
    ''' <summary>
    ''' The column names used for the DataRow, the SQL text and the filters. Id and
    ''' DespatchProductSummaryPackrunId hold the same key column name, so filtering or reading by
    ''' either one addresses the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DespatchProductSummaryPackrunId"
        Public Const DespatchProductSummaryPackrunId As String = "DespatchProductSummaryPackrunId"
        Public Const DespatchProductSummaryId As String = "DespatchProductSummaryId"
        Public Const PackrunId As String = "PackrunId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' This is a select list with no WHERE or ORDER BY. GetOpenRecordSelect and the list
        ''' methods hand it to Data.CreateCommand, which adds the conditions taken from a
        ''' FilterArguments.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchProductSummaryPackrunId" _
                    & ", DespatchProductSummaryId" _
                    & ", PackrunId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & DespatchProductSummaryPackrun.TABLE_NAME

        ''' <summary>
        ''' The order here matches the column order added in mDataTableInit. InitDataRow and
        ''' GetFieldNames both use this array as the full set of six columns.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchProductSummaryPackrunId _
                                 , DespatchProductSummaryId _
                                 , PackrunId _
                                 , DeletedDate _
                                 , CreatedDateTime _
                                 , ConcurTimeStamp
                               }
        End Function
    End Class

    ''' <summary>
    ''' Each property setter records a condition on one column of this table, using the comparison
    ''' operator passed as the optional index (default "="). Each getter reads the stored value
    ''' back, or its default (0 or Nothing) when no condition is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            ' Every new FilterArguments starts with a DeletedDate condition. Callers that need
            ' exact key matches (OpenRecord, RecordExists, IsTimeStampCurrent, DeleteRecord) call
            ' ClearFilterParameters before adding their own conditions.
            AddDefaultDeletedDateParameter(DespatchProductSummaryPackrun.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
        ''' <summary>
        ''' Sets the Id filter value
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Long
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(value As Long)
                ' The key is sent as Int64 to match the Long key column. For example, Id(">") =
                ' 100 adds a condition for keys greater than 100.
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int64, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets the field name DespatchProductSummaryPackrunId filter value
        ''' </summary>
        Public Property DespatchProductSummaryPackrunId(Optional arithOperator As String = "=") As Long
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchProductSummaryPackrunId, 0)
            End Get
            Set(value As Long)
                SetFilter(TABLE_NAME, FieldNames.DespatchProductSummaryPackrunId, DbType.Int64, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets the field name DespatchProductSummaryId filter value
        ''' </summary>
        Public Property DespatchProductSummaryId(Optional arithOperator As String = "=") As Long
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Long)
                ' DISPLAY_FIELDNAME holds the text "DespatchProductSummaryId", so this filter
                ' targets the same column that FieldNames.DespatchProductSummaryId names.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int64, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets the field name PackrunId filter value
        ''' </summary>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(value As Integer)
                ' PackrunId is the only foreign key handled as Int32 here. The row column, the
                ' save parameter and this filter all use Integer for it.
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets the field name DeletedDate filter value
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This sets a lower and an upper bound on DeletedDate in one call through SetDateRange,
        ''' instead of two separate operator filters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Sets the field name CreatedDateTime filter value
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Sets the field name ConcurTimeStamp filter value
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                ' IsTimeStampCurrent pairs this binary condition with the key condition to test
                ' whether the stored row still carries the timestamp this object was read with.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region "Object Factory Methods"
    ' Create instance of BaseFilterArguments
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Base-class code that builds filters gets this table's FilterArguments, so it inherits
        ' the DeletedDate default and this table's column names.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name taken from a filter expression into a column name. "ID" becomes
    ''' the key column, the four listed column properties map to themselves, and any other member,
    ''' for example the DespatchProductSummary navigation property, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PackrunId"
                Return "PackrunId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "User Interface Control Generation"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' Returning False tells callers that no generic UI is generated for this class.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns the DespatchProductSummaryId as text, so a link whose summary id is 42 displays
        ' as "42".
        Return Me.UniqueDescription
    End Function
#End Region

#Region "Meta Data"
    ''' <summary>
    ''' Shadows the base constant. Besides naming the display member, this value is used as the
    ''' DespatchProductSummaryId column name in the DataRow, the SQL and the parameters.
    ''' </summary>
    Public Shadows Const DISPLAY_FIELDNAME As String = "DespatchProductSummaryId"
    Public Const ClassNameToText As String = "Despatch Product Summary Packrun"
    ''' <UniqueDescription>
    ''' Gets the UniqueDescription of an object
    ''' </UniqueDescription>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so only the summary id is appended. The result is just
            ' DespatchProductSummaryId.ToString.
            Dim objSB As New System.Text.StringBuilder
            If objSB.Length > 0 Then
                objSB.Append(", ")
            End If
            objSB.Append(DespatchProductSummaryId.ToString)
            Return objSB.ToString
        End Get
    End Property

    ''' <FindMember>
    ''' Represents the allowable IFindMember method Member Value
    ''' Not currently Implimented - need to contribute to the string if any part of primary key.
    ''' </FindMember>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <Name="PrimaryKeyFieldName">
    ''' Returns the primary key field name as a string
    ''' Note that the primary key field name may be a combination of fields
    ''' Not currently Implimented - needs to contribute to the string if any part of primary key.
    ''' </Name>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' PrimaryKeyFieldName and ValueMember both return the single key column
            ' DespatchProductSummaryPackrunId, which list controls use as the value behind each
            ' displayed item.
            Return FieldNames.DespatchProductSummaryPackrunId
        End Get
    End Property


    ''' <Name="ValueMember">
    ''' Returns the primary key field name as a string
    ''' Note that the primary key field name may be a combination of fields
    ''' Not currently Implimented - needs to contribute to the string if any part of primary key.
    ''' </Name>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.DespatchProductSummaryPackrunId
        End Get
    End Property

    ''' <Name="DisplayMember">
    ''' Returns the display field name as a string
    ''' </Name>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' This is the schema-qualified, bracketed table name. It is concatenated directly into every
    ''' SQL string in this class and into the filter conditions.
    ''' </summary>
    Public Shadows Const TABLE_NAME As String = "[dbo].[DespatchProductSummaryPackrun]"
    ''' <Name="TableName">
    ''' Returns the tabke name as a String
    ''' </Name>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <Name="ObjectHasBeenUpdated">
    ''' Not currently Implimented - needs to handle business requirements.
    ''' </Name>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            ' No logic is added here; the base decides whether the object counts as updated.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. Callers such as RecordData and the SaveRecord checks can
            ' then treat 0 as "not yet stored".
            If IsDBNull(mDataRow(FieldNames.Id)) = True Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull. Any other value is written to the key
            ' column unchanged.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property


    <DisplayName("Despatch Product Summary")>
    <RadPropertyKey(TABLE_NAME, DespatchProductSummaryPackrun.FieldNames.DespatchProductSummaryId)>
    <Required(ErrorMessage:="Despatch Product Summary is required")>
    <UIHint("DDLDespatchProductSummarys")>
    <RadListFilterAttribute(True)>
    Public Property DespatchProductSummaryId() As Long
        Get
            ' The stored value is converted to Long on read. The column default of 0 is what
            ' ValidateRecord reports as "Despatch Product Summary must be specified."
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Long)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' On first read the cached summary is created with this object's arguments and transaction and
    ''' started as a new record. On each later read its ID is compared with
    ''' DespatchProductSummaryId. A value of -1 gives a blank new summary; any other differing value
    ''' reopens the summary by key. A failed open clears the cache and throws ApplicationException
    ''' carrying the open's error message.
    ''' </summary>
    Public ReadOnly Property DespatchProductSummary() As DespatchProductSummary
        Get
            If _despatchProductSummary Is Nothing Then
                _despatchProductSummary = New DespatchProductSummary(mSysArgs, mDbTransaction)
                _despatchProductSummary.AddNew()
            End If
            With _despatchProductSummary
                If CLng(.ID) <> DespatchProductSummaryId Then
                    If DespatchProductSummaryId = -1 Then
                        .AddNew()
                    Else
                        Dim mthR As IMethodResult = .OpenRecord(DespatchProductSummaryId)
                        If mthR.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _despatchProductSummary = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mthR.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatchProductSummary
        End Get
    End Property

    <DisplayName("Packrun")>
    <RadPropertyKey(TABLE_NAME, DespatchProductSummaryPackrun.FieldNames.PackrunId)>
    <Required(ErrorMessage:="Packrun is required")>
    <UIHint("DDLPackruns")>
    <RadListFilterAttribute(True)>
    Public Property PackrunId() As Integer
        Get
            ' The column default is -1 (see mDataTableInit), so on a fresh row the Packrun
            ' property below returns a blank new Packrun instead of querying id -1.
            Return mDataRow(FieldNames.PackrunId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.PackrunId) = value
        End Set
    End Property
    ''' <summary>
    ''' Works like DespatchProductSummary: the Packrun is created lazily, reloaded when PackrunId
    ''' changes, and started blank for -1. A failed open drops the cache before throwing, so the
    ''' next read starts over.
    ''' </summary>
    Public ReadOnly Property Packrun() As Packrun
        Get
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                If .ID <> PackrunId Then
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim mthR As IMethodResult = .OpenRecord(PackrunId)
                        If mthR.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _packrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mthR.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' AddNew and the column default both fill this with Constants.EmptyDateValue, so a new
            ' row never holds DBNull here.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' Nothing is stored as EmptyDateValue, and RecordIsDeleted is recomputed on every
            ' assignment. Assigning a real date marks the record deleted; assigning Nothing or
            ' EmptyDateValue marks it active again, which is how ReActivateRecord undeletes.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' This property has no setter. The time AddNew writes is kept only in memory, because
            ' the INSERT below does not send this column. A DBNull value reads as
            ' DateTime.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return DateTime.MinValue
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing while no timestamp has been stored, for example on a new row.
            ' SaveRecord fills the value from the command's output parameter after each successful
            ' write.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region "Initialise Methods"
    Public Overrides Sub AddNew()
        ' mbIsNew makes the next save an INSERT. OldId 0 clears the key that UPDATE and
        ' IsTimeStampCurrent would otherwise use. The new row takes its column defaults: both Long
        ' ids 0, PackrunId -1, and an empty timestamp.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Only the two date columns are set explicitly. CreatedDateTime has no column default, and
        ' DeletedDate is set to EmptyDateValue so the new record counts as active.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field value but zeroes the key and OldId and marks the object new, so the
        ' next SaveRecord inserts a copy. The old timestamp stays in the row, but the insert
        ' declares @ConcurTimeStamp as output only, so that value is not sent.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.DespatchProductSummaryPackrunId) = 0
    End Sub
#End Region

#Region "Open Methods"
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Exists only to satisfy the override; existence is decided by the base using the supplied
        ' filter.
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key returns False without a query. Any other value is converted with CLng and
        ' matched against the key column of a cleared filter.
        If IsDBNull(value) Then
            Return False
        End If
        Dim f As New FilterArguments
        f.ClearFilterParameters()
        f.Id = CLng(value)
        Return RecordExists(f)
    End Function
#End Region

#Region "RecordExists"
#End Region

#Region "PopulateDataRowWithFields"
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Blank object is required because .Net has an anomoly - when Columns have been explicitly defined and "in place" changes is made to columns, these changes are pushed back into the Columns collection.
        Dim blankRow As DataRow = New DespatchProductSummaryPackrun(mSysArgs, mDbTransaction).mDataTable.NewRow
        ' FieldNames.ToArray tells the base InitDataRow which six columns to take from the blank
        ' row built by a separate instance.
        InitDataRow(dataRow, blankRow, FieldNames.ToArray)
    End Sub
#End Region

#Region "Lookup Methods"

    Public Overloads Function GetIdByCode(value As String) As Long
        ' Calls the base generic lookup with Long as the key type, which matches the key column
        ' type.
        Return MyBase.GetIdByCode(Of Long)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region

#Region "Read Methods"
    'Open Methods
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'Only one record should match! - Open it
        If CLng(value) = 0 Then
            ' A value that CLng turns into 0, including an unsaved record's key, is refused here
            ' with Unsuccessful, without a query.
            Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Unable to open record where Id has not been specified.")
        End If
        ' The filter is cleared before the key is set, so the only condition added here is the key
        ' match. That lets a soft-deleted row still be opened by key, which DeleteRecord and
        ' ReActivateRecord rely on.
        Dim f As New FilterArguments
        f.ClearFilterParameters()
        f.Id = CLng(value)
        Return OpenRecordByFilterArguments(f)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        ' Opening by filter stays with the base. These overrides exist so the class can change
        ' them without touching callers.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

    'Create/Update Methods
#Region "SaveRecord"
    Public Overrides Function SaveRecord() As IMethodResult
        ' The parameterless overload is left to the base. The broadcasting overload below holds
        ' this class's save logic.
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Mobile and web clients hand the whole save to DalvaVanProvider, which skips local
    ''' validation, the concurrency check and the audit. Events are broadcast only when the
    ''' provider reports success.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The event type is chosen from mbIsNew before the save, because a successful insert
        ' clears mbIsNew. Reading it afterwards would report Updated for a new record.
        Dim mthResult As IMethodResult = New MethodResult
        Dim objEventType As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            objEventType = IObjectEvents.zalbeRexAction.Created
        Else
            objEventType = IObjectEvents.zalbeRexAction.Updated
        End If
        ' Mobile and web clients send every data operation through DalvaVanProvider. Only the
        ' other client types reach the SQL below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeMobile,
                 ISystemArguments.ClientTypeIndex.ClientTypeWeb
                ' Use DalvaVanProvider 
                Dim mthR As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mthR.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(objEventType, ID)
                    End If
                    mthR.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mthR.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return mthR
        End Select
        ' ReOpenRequired is cleared at the start of each local save. It becomes True again only
        ' when the write affects no rows, which signals that the row should be reloaded before
        ' retrying.
        ReOpenRequired = False

        ' Field checks and the concurrency check feed one error list. Any entry returns a
        ' MethodResult built from that list before any SQL runs.
        Dim lstE As List(Of IValidateRecordResult) = ValidateRecord()      ' Just checks the fields of this record
        ValidateRecordUsingDatabase(lstE)     ' Checks things that may require access to the database

        If lstE.Count > 0 Then
            Return New MethodResult(lstE)
        End If
        ' With no pending changes the save reports success without SQL, audit or broadcast, and
        ' mbIsNew and OldId stay as they were.
        If HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
        Try
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim rtCnt As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            ' The count from Data.ExecuteNonQuery is the number of rows the INSERT or UPDATE
            ' affected. Because the UPDATE matches on both OldId and the timestamp, a row changed
            ' or removed since it was read gives 0.
            If rtCnt = 0 Then
                ' Unable to update - Usually meanes date has changed 
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful)
            End If

            If mbIsNew Then
                ' The new key comes from the ReturnId output parameter, which the batch sets from
                ' SCOPE_IDENTITY in the same scope. It is stored with CInt into the Long key
                ' column.
                mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If
            ' The field name is non-empty, so the new timestamp output is copied back on every
            ' save. The next UPDATE compares against this stored value; without it the following
            ' save would match no row.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If
            ' The audit runs before AcceptChanges, while the row still holds its pending changes.
            ' Broadcasting runs after AcceptChanges, so listeners see a saved row.
            SaveRecordAudit(objEventType)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(objEventType, ID)
            End If
            ' OldId becomes the saved key. The next UPDATE uses it as @WhereId, and
            ' IsTimeStampCurrent matches on it.
            OldId = ID
            mbIsNew = False
            mthResult.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' Any exception becomes a failed MethodResult. The row keeps its pending changes and
            ' mbIsNew keeps its value, so the same object can be saved again.
            mthResult = New MethodResult("Error Saving Despatch Product Summary Packrun", ex)
        End Try
        Return mthResult

    End Function


    ''' <SaveCheckedListData>
    ''' Method provide the logic for a users checked selection from the UI
    ''' </SaveCheckedListData>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Remote clients pass the whole checked and unchecked selection to DalvaVanProvider in
        ' one call.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeMobile,
                 ISystemArguments.ClientTypeIndex.ClientTypeWeb
                ' Use DalvaVanProvider 
                Dim mthR As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mthR.ErrorMessage) Then
                    mthR.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mthR.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return mthR
        End Select

        ' This method is called when a user selects items to be included in another object, in this case the many to many relationship
        ' Parents ID => ParentId
        ' Checked Values of MyClass Id
        ' Unchecked Values of MyClass ID
        '   Currently optionalArgument is not used in implementations
        Dim myParentId As Integer = CInt(parentId)
        ' One filter object is reused for every value and cleared before each check, so conditions
        ' from the previous id never carry over.
        Dim f As New FilterArguments

        ' For each checked id, a link is inserted only when the (parent, id) pair is missing. Each
        ' insert reuses this instance through AddNew and saves without broadcasting. The first
        ' failed save returns at once, and links already inserted stay. Example: parent 10 with
        ' checked {3, 5}, where (10, 3) already exists, inserts only (10, 5).
        For i As Integer = 0 To checkedValues.Length - 1
            Dim checkedId As Integer = CInt(checkedValues(i))
            f.ClearFilterParameters()
            f.DespatchProductSummaryId = myParentId
            f.PackrunId = checkedId
            If Not RecordExists(f) Then
                AddNew()
                DespatchProductSummaryId = myParentId
                PackrunId = checkedId
                Dim mR = SaveRecord(False)
                If mR.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return mR
                End If
            End If
        Next

        ' For each unchecked id that still has a link, EnforceDelete is set and the matching rows
        ' are deleted through the base with True for both flags. EnforceDelete is not reset
        ' afterwards, so it stays set on this object for later deletes.
        For i As Integer = 0 To unCheckedValues.Length - 1
            Dim unCheckedId As Integer = CInt(unCheckedValues(i))
            f.ClearFilterParameters()
            f.DespatchProductSummaryId = myParentId
            f.PackrunId = unCheckedId
            If RecordExists(f) Then
                EnforceDelete = True
                Dim mR = DeleteRecordsByFilterArguments(f, True, True)
                If mR.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return mR
                End If
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Change detection is left to the base. SaveRecord uses it to skip the database when
            ' nothing changed.
            Return MyBase.HasChanges
        End Get
    End Property


    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database,
                                                      bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        ' The statement is chosen from mbIsNew, while the parameters follow bIsInsert. SaveRecord
        ' passes mbIsNew for both, so the two choices agree.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function


    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        With New StringBuilder
            .Append("INSERT INTO " & TABLE_NAME)
            .Append("(" & DISPLAY_FIELDNAME)
            .Append(", " & FieldNames.PackrunId)
            .Append(", " & FieldNames.DeletedDate)
            .Append(") VALUES(")
            .Append(" @" & DISPLAY_FIELDNAME)
            .Append(", @" & FieldNames.PackrunId)
            .Append(", @" & FieldNames.DeletedDate)
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & DespatchProductSummaryPackrun.TABLE_NAME & " WHERE DespatchProductSummaryPackrunId= SCOPE_IDENTITY()")
            Return myDb.GetSqlStringCommand(.ToString)
        End With
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        With New StringBuilder
            .Append("UPDATE " & TABLE_NAME & " SET ")
            .Append(SaveRecordUpdateSQLGet)
            .Append(" WHERE DespatchProductSummaryPackrunId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & DespatchProductSummaryPackrun.TABLE_NAME & " WHERE DespatchProductSummaryPackrunId=@WhereId")
            Dim cmd As DbCommand = myDb.GetSqlStringCommand(.ToString)
            myDb.AddInParameter(cmd, "WhereId", DbType.Int64, OldId)
            Return cmd
        End With
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' The parameter names equal the column names, which matches the @-placeholders written in
        ' the INSERT and in the SET list.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int64, DespatchProductSummaryId)
        myDb.AddInParameter(myDbCommand, FieldNames.PackrunId, DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' DirectCast requires the command to be a SqlCommand; any other provider's command throws
        ' InvalidCastException here. On insert the 14-byte timestamp is output only; on update it
        ' is InputOutput, carrying the value the WHERE compares before it receives the new one.
        Dim p As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
        ' ReturnId is declared as output for both statements. The UPDATE batch sets it to
        ' @WhereId, so it is always assigned.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim lst As New List(Of IValidateRecordResult)
        ' Each foreign key equal to 0 adds one error under its column name. A new row whose
        ' summary id was never set therefore fails with the summary message before any SQL runs.
        If DespatchProductSummaryId = 0 Then
            lst.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch Product Summary must be specified."))
        End If
        If PackrunId = 0 Then
            lst.Add(New ValidateRecordResult(FieldNames.PackrunId, "Packrun must be specified."))
        End If
        Return lst
    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Overridable so subclasses can add more database checks to the same error list. Here it only
    ''' adds the concurrency message when the stored timestamp no longer matches.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        'Check concurrency
        If Me.IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region "IsTimeStampCurrent"
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The field name is never empty here, so the database check always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        ' The check matches on the key last read or saved (OldId) and the timestamp held in the
        ' row, starting from a cleared filter. The base overload then decides from that filter
        ' whether the stored row still matches.
        Dim f As New FilterArguments
        f.ClearFilterParameters()
        f.Id = CLng(OldId)
        f.ConcurTimeStamp = Me.ConcurTimeStamp
        Return IsTimeStampCurrent(f)
    End Function
#End Region
#Region "Delete Method"

    ''' <summary>
    ''' A key of 0 is rejected before any work. Mobile and web clients delegate to
    ''' DalvaVanProvider and pass EnforceDelete through.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Unable to delete " & ClassNameAsWords & " & record where DespatchProductSummaryPackrunId has not been specified.")
        End If

        Dim mthR As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeMobile,
                 ISystemArguments.ClientTypeIndex.ClientTypeWeb
                ' Use DalvaVanProvider 
                mthR = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mthR.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    mthR.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mthR.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return mthR
        End Select
        Try
            'Check that the record has been previously deleted
            mthR = OpenRecord(value)
            ' When the record opens, its DeletedDate is before the server's current date, and
            ' EnforceDelete is False, the call returns success without deleting again. Repeating a
            ' delete on an already deleted record is therefore harmless.
            If mthR.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                'Already Deleted
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            'Make sure record is ok to delete
            If mthR.Result <> IMethodResult.MethodResultStatus.Successful Then Return mthR
            ' True is passed for ignoreWarnings whatever the caller supplied, so at this step only
            ' errors stop the delete.
            mthR = DeleteRecordOK(value, True)
            If mthR.Result <> IMethodResult.MethodResultStatus.Successful Then Return mthR

            'Delete children
            mthR = DeleteChildren(CLng(value), broadCastEvents, ignoreWarnings)
            If mthR.Result <> IMethodResult.MethodResultStatus.Successful Then Return mthR

            'Implement deletion
            Dim f As New FilterArguments
            ' The delete filter is cleared and restricted to the key. CreateDeleteDbCommand in the
            ' base builds the statement from it, and the returned row count is not checked.
            f.ClearFilterParameters()
            f.Id = CLng(value)

            Using cmd As DbCommand = CreateDeleteDbCommand(f)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            'Delete record 
            RecordIsDeleted = True

            'Prepare Audit Record
            DeleteRecordAudit()

            'Broadcast 
            If broadCastEvents Then
                ' The broadcast uses the key that was passed in, because the object's own row may
                ' describe a different record.
                Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' SQL Server error 547 gets the message from
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other exception, SQL
            ' or not, returns a generic message that includes ex.Message.
            If TypeOf ex Is SqlClient.SqlException Then
                'ms-help://MS.MSSQLSVR.v9.en/mssql9/html/7bd3c3ba-e9b3-4151-b435-a080f44025cd.htm
                ' ReferenceError 547 when system deleting records that are constrained by foreign key
                Dim sEx As SqlClient.SqlException = CType(ex, SqlClient.SqlException)
                If sEx.Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Despatch Product Summary Packrun' Record: " & ex.Message, ex)
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Unsuccessful. For remote clients the provider fills the error and
        ' warning messages. For other clients no checks run; the outcome depends only on messages
        ' already on mthR and on ignoreWarnings, and ends as Successful.
        Dim mthR As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeMobile,
                 ISystemArguments.ClientTypeIndex.ClientTypeWeb
                ' Use DalvaVanProvider 
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mthR.ErrorMessage, mthR.WarningMessage, ignoreWarnings) Then
                    mthR.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mthR.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return mthR
        End Select
        Dim m As String = ClassNameAsWords

        If Len(mthR.ErrorMessage) > 0 Then
            Return mthR
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(mthR.WarningMessage) > 0 Then
            Return mthR
        End If
        mthR.Result = IMethodResult.MethodResultStatus.Successful
        Return mthR
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The instance used for the deletes is built from mSysArgs only, with no transaction
        ' argument, unlike most other objects this class creates.
        Return DeleteRecordsByIds(New DespatchProductSummaryPackrun(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter carries only the constructor's default DeletedDate condition, so the base
        ' deletes whatever rows that condition matches.
        Dim f As New FilterArguments()
        Return DeleteRecordsByFilterArguments(f)
    End Function


    ''' <summary>
    ''' This table has no child tables handled here, so the method always reports success. The Try
    ''' block only catches errors if code is added later.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Despatch Product Summary Packrun", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim DFA As New FilterArguments
        ' With EnforceDelete set, the filter is cleared, which drops the constructor's default
        ' DeletedDate condition. Otherwise that condition stays, and the caller's foreign-key
        ' condition is added to it.
        If EnforceDelete = True Then
            DFA.ClearFilterParameters()
        End If
        Return DFA
    End Function


    ''' <summary>
    ''' Removes every link for one summary, or one packrun in the next method, through the base
    ''' filter delete. EnforceDelete decides, through GetDeleteFilterArguments, whether the default
    ''' DeletedDate condition still applies.
    ''' </summary>
    Public Function DeleteRecordsByDespatchProductSummaryId(ByVal value As Long, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim DFA As FilterArguments = GetDeleteFilterArguments()
        DFA.DespatchProductSummaryId = value
        Return DeleteRecordsByFilterArguments(DFA, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim DFA As FilterArguments = GetDeleteFilterArguments()
        DFA.PackrunId = value
        Return DeleteRecordsByFilterArguments(DFA, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        ' The field name is never empty, so this branch always runs. A separate instance opens and
        ' saves the record, which leaves this object's own row untouched.
        If FieldNames.DeletedDate.Length > 0 Then
            'Deleted Date set to EmpyDate
            Dim df As New DespatchProductSummaryPackrun(mSysArgs, mDbTransaction)
            Dim mR As IMethodResult = df.OpenRecord(value)
            If mR.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New InvalidOperationException(mR.ErrorMessage)
            End If
            ' The stored deleted time minus one minute is kept for the child step. For example, a
            ' record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
            Dim originalDeletedDate As DateTime = df.DeletedDate.AddMinutes(-1)
            ' Assigning EmptyDateValue also clears RecordIsDeleted on the copy. Any failed open or
            ' save throws InvalidOperationException before children are reactivated.
            df.DeletedDate = Constants.EmptyDateValue
            mR = df.SaveRecord()
            If mR.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New InvalidOperationException(mR.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Nothing is reactivated here because this class has no child records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'Parent should override this method!
    End Sub
#End Region

    'Note: The next block of code is replicated as it is used in a weired format for compatablity with the CheckedListBox control which
    ' requires an Array list to be supplied for a given DataSource

#Region "ListBy and RecordCountBy Methods"
    'ListByFilterArgs
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of DespatchProductSummaryPackrun)
        ' The select is run with the conditions from filterArgs and no ordering. Each returned row
        ' becomes its own object through OpenRecordByDataRow, sharing this transaction. No rows
        ' gives an empty list.
        Dim objAL As New List(Of DespatchProductSummaryPackrun)
        Dim datObj As DataTable
        Dim obj As DespatchProductSummaryPackrun
        Const sSelect As String = FieldNames.OpenRecordSelect
        Dim sSelectOrderBy As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sSelectOrderBy)
            datObj = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dRow As DataRow In datObj.Rows
            obj = New DespatchProductSummaryPackrun(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            objAL.Add(obj)
        Next
        Return objAL
    End Function
#End Region

#Region "Fetch Methods"
    ' Note: The following DespatchProductSummaryPackruns Function is replicated as if returns an IQueryable which allows the record to be consumed
    ' via Linq. The above identical method can not return Linq IQueryable (using .AsQueryable has not has no effect in returning a queriable Linq record.
    ' Therefore the function below replicates the previous method to return an IQueryable object and the function named ListByFilterArguments provides a List(of ) 
    ' which is compatable with the DataView Grid control.
    Public Function DespatchProductSummaryPackruns() As IQueryable(Of DespatchProductSummaryPackrun)
        ' A new FilterArguments is passed, so the constructor's DeletedDate condition is the only
        ' restriction.
        Return DespatchProductSummaryPackruns(New FilterArguments)
    End Function

    Private Function DespatchProductSummaryPackruns(ByVal filterArgs As IFilterArguments) As IQueryable(Of DespatchProductSummaryPackrun)
        Dim objAL As New List(Of DespatchProductSummaryPackrun)
        Dim datObj As DataTable
        Dim obj As DespatchProductSummaryPackrun
        Const sSelect As String = FieldNames.OpenRecordSelect
        Dim sSelectOrderBy As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sSelectOrderBy)
            datObj = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dRow As DataRow In datObj.Rows
            obj = New DespatchProductSummaryPackrun(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            objAL.Add(obj)
        Next
        ' The SQL runs at once. The IQueryable wraps the loaded array, so LINQ operators applied
        ' afterwards run in memory, not in the database.
        Return objAL.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' This is the list shape used for data tables: the key plus the summary id, aliased to the
    ''' display caption. Rows are ordered by summary id.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchProductSummaryPackrunId" _
                        & ", DespatchProductSummaryId As [Despatch Product Summary]" _
                        & " FROM " & DespatchProductSummaryPackrun.TABLE_NAME
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchProductSummaryId"
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Remote clients get their table from the provider. For other clients only an empty
    ''' OptionalStringArgument is handled, and anything else throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim res As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeMobile,
                 ISystemArguments.ClientTypeIndex.ClientTypeWeb
                res = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                Return res
        End Select
        ' Get default Select, OrderBy and groupBy SQL strings
        Dim xSelect As String
        Dim xOrderBy As String
        Dim xGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                xSelect = LIST_SQL
                xOrderBy = LIST_SQL_ORDER_BY
                xGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter separately and passed alongside the select,
        ' ORDER BY and GROUP BY strings to Data.CreateCommand.
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, xSelect, sWhere, xOrderBy, xGroupBy)
            res = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return res
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSelect, orderBySQL, groupBy As String
        ' Get default Select, OrderBy and groupBy SQL strings
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBySQL = ""
                ' The LEFT OUTER JOIN keeps links whose summary row is missing; they show an empty
                ' caption. Rows are sorted ascending by the summary's display column.
                sSelect = "SELECT  " & DespatchProductSummaryPackrun.TABLE_NAME & ".DespatchProductSummaryPackrunId As [ID]" _
                        & ", [dbo].[DespatchProductSummary]." & DespatchProductSummary.DISPLAY_FIELDNAME _
                        & " AS [Despatch Product Summary]" _
                        & " FROM " & DespatchProductSummaryPackrun.TABLE_NAME _
                        & "  LEFT OUTER JOIN [dbo].[DespatchProductSummary] ON " _
                        & DespatchProductSummaryPackrun.TABLE_NAME & ".DespatchProductSummaryId = [dbo].[DespatchProductSummary].DespatchProductSummaryId"
                orderBySQL = " ORDER BY dbo.DespatchProductSummary." & DespatchProductSummary.DISPLAY_FIELDNAME _
                        & " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, orderBySQL, groupBy)
    End Function

    ''' <FetchListTestUnique>
    ''' Checks if proposed record (before it is added to the table) is unique (when compared with other records, in the table(datTable).
    ''' Use this method to test Row added via the Fetch List facility before Row is Added to FetchList table.
    ''' Note: FieldNames listed below must be Mapped into connected Database.
    ''' </FetchListTestUnique>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The field array starts empty and is filled by GetMappedFieldNames. The row is then
        ' checked for uniqueness against the table's rows on those fields only.
        Dim sFields(-1) As String           ' Unique Description fields read from database
        sFields = GetMappedFieldNames(sFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, sFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A missing filter is replaced by a new FilterArguments, so the default DeletedDate
        ' condition still applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sSelect, groupbySQL As String
        ' Get default Select, OrderBy and groupBy SQL strings
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN drops links whose PackrunId has no Packrun row, unlike the LEFT
                ' JOIN used for the combo list. The Packrun column shows Packrun.Comments.
                sSelect = "SELECT " + DespatchProductSummaryPackrun.TABLE_NAME + ".DespatchProductSummaryPackrunId AS [ID]" _
                          & ", " + DespatchProductSummaryPackrun.TABLE_NAME + ".DespatchProductSummaryId AS [Despatch Product Summary]" _
                          & ", dbo.Packrun.PackrunId" _
                          & ", dbo.Packrun.Comments" _
                          & " AS [Packrun]" _
                          & ", " + DespatchProductSummaryPackrun.TABLE_NAME + "." _
                          & FieldNames.DeletedDate & " AS [Deleted Date]" _
                          & ", " + DespatchProductSummaryPackrun.TABLE_NAME + "." _
                          & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" _
                          & " FROM " + DespatchProductSummaryPackrun.TABLE_NAME _
                          & "  INNER JOIN dbo.Packrun ON " & DespatchProductSummaryPackrun.TABLE_NAME & ".[PackrunId] = dbo.Packrun.[PackrunId]"
                groupbySQL = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, sSelect, sWhere, orderBySql, groupbySQL)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' Provide the logic for various FetchDataSet calls that relate to this business object
        ' fetchName is used to identify the call/procedure/name of report etc.
        ' Not coded yet to handle specific fetchName
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeMobile,
                 ISystemArguments.ClientTypeIndex.ClientTypeWeb
                ' Remote clients delegate to the provider. For other clients no fetch name is
                ' handled, so every call throws NotImplementedException naming the fetch and the
                ' type.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    ' Each case where the fetchName is a different version of the call 
                    ' Uses filterArgs to modify query as needed for the case
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeMobile,
                 ISystemArguments.ClientTypeIndex.ClientTypeWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    ' Each case where the methodName is a different version of the call 
                    Case Else
                        ' For non-remote clients no method name is handled. The call returns False
                        ' and explains why through errmsg instead of throwing.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        ' Provide the logic for various FetchDataSet calls that relate to this business object
        ' fetchName is used to identify the call/procedure/name of report etc.
        ' Not coded yet to handle specific fetchName
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeMobile,
                 ISystemArguments.ClientTypeIndex.ClientTypeWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    ' Each case where the fetchName is a different version of the call 
                    Case Else
                        ' Like the string overload, every non-remote call fails with an error
                        ' message and False. The DataSet is not read.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#Region "List Methods"
    Public Function ListAsDespatchProductSummaryPackruns() As List(Of DespatchProductSummaryPackrun)
        ' Nothing is passed as the filter, so Data.CreateCommand gets no FilterArguments and no
        ' DeletedDate condition from this call.
        Return ListAsDespatchProductSummaryPackruns(Nothing)
    End Function
    Private Function ListAsDespatchProductSummaryPackruns(ByVal filterArgs As IFilterArguments) As List(Of DespatchProductSummaryPackrun)
        Dim objAL As New List(Of DespatchProductSummaryPackrun)
        Dim datObj As DataTable
        Dim obj As DespatchProductSummaryPackrun
        Const sSelect As String = FieldNames.OpenRecordSelect
        Dim sSelectOrderBy As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sSelectOrderBy)
            datObj = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dRow As DataRow In datObj.Rows
            obj = New DespatchProductSummaryPackrun(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            objAL.Add(obj)
        Next
        Return objAL
    End Function

    'ListWithProperties
    Public Function ListAsDespatchProductSummaryPackrunsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of DespatchProductSummaryPackrun)
        ' FetchListWithProperties in the base supplies the rows, limited to the requested
        ' properties. Each row is loaded into its own object, the same way as the other list
        ' methods.
        Dim objAL As New List(Of DespatchProductSummaryPackrun)
        Dim datObj As DataTable = FetchListWithProperties(filterArgs, propertyList)
        Dim obj As DespatchProductSummaryPackrun

        For Each dRow As DataRow In datObj.Rows
            obj = New DespatchProductSummaryPackrun(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            objAL.Add(obj)
        Next
        Return objAL
    End Function

#End Region

#Region "List By Id - Interger Methods"
    ''' <summary>
    ''' The ...ByDespatchProductSummaryId methods each build a new filter with DeletedDate "&gt;="
    ''' the given cutoff and an exact summary id, and return the same query as a queryable, a data
    ''' table, a list or a combo table.
    ''' </summary>
    Public Function DespatchProductSummaryPackrunsByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummaryPackrun)
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.DespatchProductSummaryId() = value
        Return DespatchProductSummaryPackruns(fA)
    End Function
    Public Function ListAsDataTableByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As DateTime) As DataTable
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.DespatchProductSummaryId() = value
        Return ListAsDataTable(fA)
    End Function
    Public Function ListAsDespatchProductSummaryPackrunsByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As DateTime) As List(Of DespatchProductSummaryPackrun)
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.DespatchProductSummaryId() = value
        Return ListAsDespatchProductSummaryPackruns(fA)
    End Function

    Public Function FetchListForComboControlByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As DateTime) As DataTable
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.DespatchProductSummaryId() = value
        Return FetchListForComboControl(fA)
    End Function

    ''' <summary>
    ''' The ...ByPackrunId methods follow the same pattern keyed on PackrunId. The cutoff keeps only
    ''' links whose DeletedDate is on or after it.
    ''' </summary>
    Public Function DespatchProductSummaryPackrunsByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchProductSummaryPackrun)
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.PackrunId() = value
        Return DespatchProductSummaryPackruns(fA)
    End Function
    Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.PackrunId() = value
        Return ListAsDataTable(fA)
    End Function
    Public Function ListAsDespatchProductSummaryPackrunsByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchProductSummaryPackrun)
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.PackrunId() = value
        Return ListAsDespatchProductSummaryPackruns(fA)
    End Function

    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.PackrunId() = value
        Return FetchListForComboControl(fA)
    End Function
#End Region

#Region "ListBy Date, Bool, Money, Decimal..., Methods"

    ''' <summary>
    ''' These four filter on DeletedDate "&gt;=" the given value alone, so they cover links for
    ''' every summary and packrun.
    ''' </summary>
    Public Function DespatchProductSummaryPackrunsByDeletedDate(ByVal value As Date) As IQueryable(Of DespatchProductSummaryPackrun)
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = value
        Return DespatchProductSummaryPackruns(fA)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = value
        Return ListAsDataTable(fA)
    End Function
    Public Function ListAsDespatchProductSummaryPackrunsByDeletedDate(ByVal value As Date) As List(Of DespatchProductSummaryPackrun)
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = value
        Return ListAsDespatchProductSummaryPackruns(fA)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = value
        Return FetchListForComboControl(fA)
    End Function

#End Region

#Region "RecordCount Methods"
    ''' <summary>
    ''' The counts apply the same filters as the matching list methods and hand them to the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As DateTime) As Integer
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.DespatchProductSummaryId() = value
        Return RecordCount(fA)
    End Function
    Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = deletedDate
        fA.PackrunId() = value
        Return RecordCount(fA)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim fA As New FilterArguments()
        fA.DeletedDate(">=") = value
        Return RecordCount(fA)
    End Function
#End Region

#Region "New object"
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        ' ClassNameAsWords feeds the error messages built in DeleteRecord and in the linked object
        ' properties. UsesDeletedDate tells the base that this table soft-deletes through
        ' DeletedDate.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "SQL to Open a record"
    Public Overrides Function GetOpenRecordSelect() As String
        ' Base open logic uses this select, so a record is opened with all six columns in
        ' FieldNames order.
        Return FieldNames.OpenRecordSelect
    End Function

#End Region
    ''' <summary>
    ''' Provide a Dictionary of the current data
    ''' The dictionary format is compatible with RecordData from another DateObject.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A missing row is created first, then the dictionary values are copied in. OldId,
            ' mbIsNew and RecordIsDeleted are derived from the copied values. For example, key 57
            ' gives OldId 57 and not new, so the next save updates row 57, while key 0 marks the
            ' record new.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CLng(mDataRow(FieldNames.Id)) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#Region "Create DataTable"
    Protected Overrides Sub mDataTableInit()
        ' The column types and defaults set here are what AddNew's rows start with: both Long ids
        ' 0, PackrunId -1, DeletedDate EmptyDateValue, and a timestamp of Nothing. CreatedDateTime
        ' has no default and is filled by AddNew.
        mDataTable = New DataTable

        With mDataTable
            Dim col As New DataColumn(FieldNames.Id, GetType(Long))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Long))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.PackrunId, GetType(Integer))
            col.DefaultValue = -1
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
#End Region

End Class       'DespatchProductSummaryPackrun
