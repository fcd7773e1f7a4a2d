' Maps one row of the ThroughputChargeRate table, which is keyed by throughput type, variety and
' grade and holds a rate and a proposed rate, to a business object built on BaseBusinessClass.
' Field values live in a single DataRow (mDataRow) whose schema comes from mDataTableInit; the
' properties read and write that row, and the SQL builders turn it into INSERT or UPDATE
' parameters. Saves, deletes and list fetches either hand the whole call to the DalvaVanProvider
' for Silverlight and WCF clients or run SQL locally against mDb inside the optional
' mDbTransaction. On the local path, optimistic concurrency rests on the ConcurTimeStamp column,
' and OldId tracks the key of the row as last loaded or saved. The nested FilterArguments class
' builds the WHERE filters, and FieldNames holds the column names used by both.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Exposed as a WCF data contract; the object's state is the DataRow, which RecordData turns into a
''' dictionary and back.
''' </summary>
<DataContract()>
Public Class ThroughputChargeRate
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Names the ThroughputTypeId column; it serves as display member, find member and list filter
    ''' key, and is used as a SQL parameter name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ThroughputTypeId"
    Public Const ClassNameToText As String = "Throughput Charge Rate"
    ''' <summary>
    ''' Schema-qualified table name, used as the table key in every FilterArguments filter and in
    ''' the RadPropertyKey attributes.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ThroughputChargeRate]"

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments,
                   transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs during construction. UsesDeletedDate turns on soft-delete handling, so DeletedDate, not
    ''' a physical delete, marks a removed record in normal use.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Class Scope variables"

    ''' <summary>
    ''' Lazily created related objects returned by the ThroughputType, Variety and Grade properties.
    ''' Each is reused across calls and reloaded only when its ID no longer matches the foreign key
    ''' in mDataRow.
    ''' </summary>
    Private _throughputType As ThroughputType
    Private _variety As Variety
    Private _grade As Grade

    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region " Flexible List "

    ''' <summary>
    ''' Plain column list for ListAsDataTable. The WHERE clause built from the filter arguments is
    ''' placed between this text and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ThroughputChargeRateId, ThroughputTypeId As [Throughput Type] FROM [dbo].[ThroughputChargeRate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ThroughputTypeId"

#End Region

#Region "PartialClass - Overrides"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region "Class Helpers"

    ''' <summary>
    ''' Translates a reflected property name into its column name for filter expressions, for
    ''' example "Rate" gives "Rate" and "ID" gives "ThroughputChargeRateId". CreatedDateTime and
    ''' ConcurTimeStamp are mapped even though they are not part of the INSERT column list.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name

        Select Case propertyName
            Case "ID"
                Return FieldNames.ThroughputChargeRateId
            Case DISPLAY_FIELDNAME
                Return FieldNames.ThroughputTypeId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "GradeId"
                Return FieldNames.GradeId
            Case "Rate"
                Return FieldNames.Rate
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "ProposedRate"
                Return FieldNames.ProposedRate
        End Select

        ' Reached for any property not listed above, including the navigation properties
        ' ThroughputType, Variety and Grade, so a filter on them fails instead of producing a bad
        ' column name.
        Throw New NotSupportedException("Using the property '" + propertyName + "' in filter expressions is not supported.")
    End Function

#End Region

#Region "Overriden Properties/Functions"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is only the numeric ThroughputTypeId as text, for example "3". ToString
    ''' returns the same value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sbDescription As StringBuilder = New StringBuilder()

            If sbDescription.Length > 0 Then
                sbDescription.Append(", ")
            End If
            sbDescription.Append(ThroughputTypeId.ToString())

            Return sbDescription.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ThroughputChargeRateId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ThroughputChargeRateId"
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
    ''' Set/Get the Throughput Charge Rate Id for the current record 
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            ' A DBNull key reads as 0, the same value a new row gets from the column default, so
            ' callers see 0 before the first insert.
            If IsDBNull(mDataRow("ThroughputChargeRateId")) Then
                Return 0
            Else
                Return mDataRow("ThroughputChargeRateId")
            End If
        End Get
        Set(Value As Object)
            ' Both Nothing and DBNull clear the key to DBNull. The getter then reports it as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ThroughputChargeRateId") = DBNull.Value
            Else
                mDataRow("ThroughputChargeRateId") = Value
            End If
        End Set
    End Property

#End Region

#Region "Fields"

    ''' <summary>
    ''' Foreign key to the throughput type. The column default is -1, which the ThroughputType
    ''' property treats as "no record yet" and ValidateRecord rejects because it is not above zero.
    ''' </summary>
    <DisplayName("Throughput Type"),
        RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
        Required(ErrorMessage:="Throughput Type is required"),
        UIHint("DDLThroughputTypes"),
        RadListFilter(True, 0)>
    Public Property ThroughputTypeId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the cached ThroughputType in step with ThroughputTypeId. On first use it creates a
    ''' blank one. On later reads it compares IDs: with ThroughputTypeId 7 and a cached ID of 5, it
    ''' calls OpenRecord(7); with -1 it resets to a blank record. The same transaction is passed
    ''' along, so the lookup sees uncommitted changes made within it.
    ''' </summary>
    Public ReadOnly Property [ThroughputType]() As ThroughputType
        Get
            If _throughputType Is Nothing Then
                _throughputType = New ThroughputType(mSysArgs, mDbTransaction)
                _throughputType.AddNew()
            End If
            With _throughputType
                ' CInt on the cached ID works because a blank record reports 0 from its ID getter
                ' rather than DBNull.
                If Not CInt(.ID) = Me.ThroughputTypeId Then
                    If Me.ThroughputTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(Me.ThroughputTypeId)
                        If Not m.Result = IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next read starts over
                            ' with a new instance instead of reusing one left half-loaded.
                            _throughputType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _throughputType
        End Get
    End Property

    <DisplayName("Variety"),
        RadPropertyKey(TABLE_NAME, "VarietyId"),
        Required(ErrorMessage:="Variety is required"),
        UIHint("DDLVarietys"),
        RadListFilter(True, 0)>
    Public Property VarietyId() As Integer
        Get
            Return mDataRow("VarietyId")
        End Get
        Set(Value As Integer)
            mDataRow("VarietyId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy load and reload rules as ThroughputType, keyed on VarietyId: -1 gives a blank
    ''' Variety, any other mismatch opens that record, and a failed open clears the cache and
    ''' throws.
    ''' </summary>
    Public ReadOnly Property [Variety]() As Variety
        Get
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If Not CInt(.ID) = Me.VarietyId Then
                    If Me.VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(Me.VarietyId)
                        If Not m.Result = IMethodResult.MethodResultStatus.Success Then
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _variety
        End Get
    End Property

    <DisplayName("Grade"),
        RadPropertyKey(TABLE_NAME, "GradeId"),
        Required(ErrorMessage:="Grade is required"),
        UIHint("DDLGrades"),
        RadListFilter(True, 0)>
    Public Property GradeId() As Integer
        Get
            Return mDataRow("GradeId")
        End Get
        Set(Value As Integer)
            mDataRow("GradeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy load and reload rules as ThroughputType, keyed on GradeId.
    ''' </summary>
    Public ReadOnly Property [Grade]() As Grade
        Get
            If _grade Is Nothing Then
                _grade = New Grade(mSysArgs, mDbTransaction)
                _grade.AddNew()
            End If
            With _grade
                If Not CInt(.ID) = Me.GradeId Then
                    If Me.GradeId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(Me.GradeId)
                        If Not m.Result = IMethodResult.MethodResultStatus.Success Then
                            _grade = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _grade
        End Get
    End Property

    ''' <summary>
    ''' Stored as Decimal and sent as DbType.Decimal. StringLength is a display and validation
    ''' annotation only; the save path does not use it.
    ''' </summary>
    <DisplayName("Rate"),
        RadPropertyKey(TABLE_NAME, "Rate"),
        StringLength(12)>
    Public Property Rate() As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(Value As Decimal)
            mDataRow("Rate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker. A value other than Constants.EmptyDateValue means the record counts as
    ''' deleted. It is shown with a dd/MM/yy format.
    ''' </summary>
    <DisplayName("Deleted Date"),
        RadPropertyKey(TABLE_NAME, "DeletedDate"),
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(Value As Date)
            ' A Date of Nothing (the default Date) is turned into the empty-date marker so that
            ' both forms mean "not deleted".
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is kept in step with every assignment, so setting any real date
            ' soft-deletes the record in memory and setting the empty value reactivates it.
            Me.RecordIsDeleted = Not (Value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time"),
        RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull column gives Nothing, which for a Date is the default value, not an
            ' exception.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"),
        RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
        UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing until the row has been loaded or saved, for example after AddNew,
            ' because the column default is Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    <DisplayName("Proposed Rate"),
        RadPropertyKey(TABLE_NAME, "ProposedRate"),
        StringLength(12)>
    Public Property ProposedRate() As Decimal
        Get
            Return mDataRow("ProposedRate")
        End Get
        Set(Value As Decimal)
            mDataRow("ProposedRate") = Value
        End Set
    End Property

#End Region

#Region "Virtual Record Overloads - AddNew/Clone etc"

    ''' <summary>
    ''' Replaces mDataRow with a fresh row from the schema defaults: Id 0, the three foreign keys
    ''' -1, both rates 0 and DeletedDate empty. OldId 0 and mbIsNew make the next SaveRecord insert.
    ''' Cached related objects are left in place; their getters reload them when the keys differ.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False 'Set to False as we may be reopening a previously deleted record
        mDataRow = CreateDataRow()

        'Set defaults here
        mDataRow("CreatedDateTime") = Date.Now
        ' CreatedDateTime is set from the local clock, but the INSERT does not send it. Only
        ' DeletedDate of these two defaults reaches the database on insert.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and marks the object new, so the next SaveRecord
    ''' inserts a copy. The timestamp is left as is; an insert makes it an output-only parameter, so
    ''' the old value is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ThroughputChargeRateId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull key answers False without a query. Any other value becomes an Id equality
        ' filter, combined with the default deleted-date parameter that the FilterArguments
        ' constructor adds.
        If IsDBNull(value) Then Return False
        Dim filterArgs = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Builds a throwaway instance only to get an empty row with this class's column schema and
        ' defaults. The base call uses that row as the template for the nine columns in
        ' FieldNames.ToArray.
        Dim dataRowTemplate As DataRow = New ThroughputChargeRate(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, dataRowTemplate, FieldNames.ToArray())
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' A key of 0, which is what a new row reports, fails at once with a Fail result and no
        ' query. A value CInt cannot convert throws instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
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
    ''' Saves the row. Remote clients delegate the save to DalvaVanProvider. Locally the steps are:
    ''' validate, check the timestamp, skip the save if nothing changed, insert or update, read back
    ''' the key and new timestamp, audit, accept the changes, broadcast. OldId and mbIsNew are
    ''' updated only after a successful write. Any exception during the write is caught and returned
    ''' as an error result, not thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim m As IMethodResult = New MethodResult()
        Dim e As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            e = IObjectEvents.zalbeRexAction.NewItem
        Else
            e = IObjectEvents.zalbeRexAction.EditItem
        End If

        ' Silverlight and WCF clients hand the whole save to DalvaVanProvider. The local
        ' validation, concurrency check and audit below do not run on that path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.WCF
                Dim providerResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(e, Me.ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return providerResult

        End Select

        ' Cleared at the start so that only a concurrency miss in this call leaves it set.
        Me.ReOpenRequired = False
        ' Field checks and the database timestamp check are merged into one list. Any entry, such
        ' as a missing variety or a stale timestamp, returns a result that carries the errors, and
        ' nothing is written.
        Dim valErrs As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(valErrs)
        If valErrs.Count > 0 Then
            Return New MethodResult(valErrs)
        End If

        ' Nothing changed in the row, so the call reports Success without touching the database,
        ' auditing or broadcasting.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim myDbCmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero affected rows means the UPDATE's key-plus-timestamp WHERE matched nothing,
            ' usually because someone else changed the row. The call returns Warning with
            ' ReOpenRequired set, and the in-memory row keeps its unsaved changes.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Warning)
            End If
            ' For inserts, the identity value from SCOPE_IDENTITY comes back through the ReturnId
            ' output parameter and becomes the record's key.
            If mbIsNew Then
                mDataRow("ThroughputChargeRateId") = CInt(mDb.GetParameterValue(myDbCmd, "ReturnId"))
            End If

            ' The timestamp produced by this write is copied back into the row so the next
            ' UPDATE's WHERE clause matches it. Without this, every second save would look like a
            ' concurrency conflict.
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCmd, "ConcurTimeStamp")
            End If
            ' Audit runs before AcceptChanges, then the broadcast follows, so listeners are
            ' notified only after the row is committed in memory.
            SaveRecordAudit(e)
            mDataRow.AcceptChanges() ' make sure the temp datarow is reset 
            If broadCastEvents Then
                Broadcast(e, Me.ID)
            End If
            ' OldId now points at the saved key. The UPDATE WHERE clause and IsTimeStampCurrent
            ' both target OldId, not ID.
            OldId = Me.ID
            mbIsNew = False
            m.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            m = New MethodResult("Error Saving Throughput Charge Rate", ex)
        End Try
        Return m
    End Function

    ''' <summary>
    ''' Applies a checked-list edit. Remote clients delegate to the provider. Locally, the checked
    ''' loop adds and saves a new record whenever RecordExists returns False, and the unchecked loop
    ''' deletes by Id. The first failing save or delete returns its result at once, so items already
    ''' processed stay written.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues As Object(),
                                                  unCheckedValues As Object(),
                                                  optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            ' Silverlight and WCF clients hand the checked list to DalvaVanProvider and return
            ' its result.
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.WCF
                Dim providerResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return providerResult
        End Select

        ' Implicit narrowing conversion: a parentId that cannot be converted to Integer throws
        ' before any record is touched.
        Dim parentIdValue As Integer = parentId
        Dim defaultFilters As New FilterArguments
        With defaultFilters
            For i = 0 To checkedValues.Length - 1
                Dim checkedValue As Integer = checkedValues(i)

                .ClearFilterParameters()

                ' Saves go through SaveRecord(False), so no per-item broadcast is raised.
                If RecordExists(defaultFilters) Then
                    ' already assigned - nothing to do 
                Else
                    AddNew()

                    Dim saveResult As IMethodResult = SaveRecord(False)
                    If Not saveResult.Result = IMethodResult.MethodResultStatus.Success Then
                        Return saveResult
                    End If
                End If
            Next

            For i = 0 To unCheckedValues.Length - 1
                Dim uncheckedValue As Integer = unCheckedValues(i)
                .ClearFilterParameters()
                ' Each unchecked value is used as a ThroughputChargeRateId filter. Because
                ' ClearFilterParameters runs first, only that key filter applies, and the loop
                ' skips values whose record is not found.
                .Id = uncheckedValue
                If RecordExists(defaultFilters) Then
                    ' delete the record ! 

                    EnforceDelete = True
                    ' EnforceDelete is set on this instance and stays set after the loop. Later
                    ' DeleteRecord calls on the same object therefore skip the soft-delete no-op
                    ' path, and GetDeleteFilterArguments clears its parameters.
                    Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(defaultFilters, False, True)
                    If Not deleteResult.Result = IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If
                Else
                    ' already been deleted - nothing to do
                End If
            Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The insert-or-update choice follows mbIsNew. The bIsInsert argument only decides the
    ''' direction of the timestamp parameter, so the two should agree when this is called.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)

        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Builds the INSERT for the six writable columns. The parameter names must match those added
    ''' in SaveRecordDbCommandCreateAddParameters; CreatedDateTime and ConcurTimeStamp are not sent.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim sbSql As StringBuilder = New StringBuilder()
        sbSql.Append("INSERT INTO [dbo].[ThroughputChargeRate](")
        sbSql.Append(ThroughputChargeRate.DISPLAY_FIELDNAME)
        sbSql.Append(", VarietyId")
        sbSql.Append(", GradeId")
        sbSql.Append(", Rate")
        sbSql.Append(", DeletedDate")
        sbSql.Append(", ProposedRate")
        sbSql.Append(") VALUES(")

        sbSql.Append(" @ThroughputTypeId")
        sbSql.Append(", @VarietyId")
        sbSql.Append(", @GradeId")
        sbSql.Append(", @Rate")
        sbSql.Append(", @DeletedDate")
        sbSql.Append(", @ProposedRate")

        ' The same batch reads back the new identity and the timestamp of the inserted row into
        ' output parameters. SCOPE_IDENTITY limits this to the identity created by this statement.
        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ThroughputChargeRate] WHERE ThroughputChargeRateId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbSql.ToString())
    End Function

    ''' <summary>
    ''' Builds the UPDATE. The SET list comes from the base class, and the row is matched on both
    ''' key and timestamp, so a stale timestamp updates zero rows.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim sbSql As StringBuilder = New StringBuilder()
        sbSql.Append("UPDATE [dbo].[ThroughputChargeRate] SET ")
        sbSql.Append(SaveRecordUpdateSQLGet())
        sbSql.Append(" WHERE ThroughputChargeRateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT refreshes @ConcurTimeStamp from the row even when the UPDATE matched
        ' nothing.
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ThroughputChargeRate] WHERE ThroughputChargeRateId=@WhereId")

        Dim myDbCommand As DbCommand
        myDbCommand = myDb.GetSqlStringCommand(sbSql.ToString())
        ' WhereId is bound to OldId, the key as last loaded or saved. A changed ID in memory
        ' therefore does not retarget the update.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the six column parameters, the timestamp parameter and the ReturnId output. The same
    ''' set is used for inserts and updates; the UPDATE also binds WhereId.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ThroughputTypeId)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, "GradeId", DbType.Int32, GradeId)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ProposedRate", DbType.Decimal, ProposedRate)

        ' The timestamp parameter is created directly on SqlCommand to use SqlDbType.Binary. The
        ' CType throws InvalidCastException if mDb produces a command of another type.
        Dim ConcurrencyTimeStampParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no old timestamp to send, so the parameter is output-only. On update
        ' it carries the loaded value into the WHERE clause and brings the new one back.
        If bIsInsert Then
            ConcurrencyTimeStampParam.Direction = ParameterDirection.Output
        Else
            ConcurrencyTimeStampParam.Direction = ParameterDirection.InputOutput
            ConcurrencyTimeStampParam.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only the three foreign keys, with no database access. The -1 defaults fail the
    ''' ThroughputType and Variety checks because those require a value above zero.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim valErrs As New List(Of IValidateRecordResult)

        If Me.ThroughputTypeId <= 0 Then
            valErrs.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Throughput Type must be specified."))
        End If

        If Me.VarietyId <= 0 Then
            valErrs.Add(New ValidateRecordResult("VarietyId", "Variety must be specified."))
        End If

        If Me.GradeId = 0 Then
            valErrs.Add(New ValidateRecordResult("GradeId", "Grade must be specified."))
        End If

        Return valErrs
    End Function

    ' Add to Validate Record if business rules not satisifed ! 
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' Check that the record has not been altered by another user before we reload the data
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Checks the timestamp against the row stored under OldId. For a record that has not been
    ''' inserted yet, OldId is 0 and the timestamp is Nothing; the result then depends on the
    ''' filter-based overload in the base class.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        ' Builds a filter on the key and the in-memory timestamp, and the base overload decides
        ' from it.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes one record by key. Remote clients delegate to the provider. Locally the record is
    ''' opened, a record already marked deleted is left alone unless EnforceDelete is set,
    ''' DeleteRecordOK and DeleteChildren must both succeed, and then the DELETE command runs,
    ''' followed by audit and broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) is True only for a boxed Integer zero. A zero of another numeric type
        ' passes this check and then fails in OpenRecord instead, which returns Fail with a
        ' different message.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where ThroughputChargeRateId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.WCF
                Dim providerResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteItem, value)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return providerResult

        End Select
        Dim m As IMethodResult
        Try
            m = OpenRecord(value)
            ' Success with no work when the loaded DeletedDate is earlier than the server date and
            ' EnforceDelete is off. A record soft-deleted in the past is reported as deleted
            ' without running the DELETE again.
            If m.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success) ' Become a no-op and just exit ! 
            End If
            If Not m.Result = IMethodResult.MethodResultStatus.Success Then
                Return m
            End If
            ' Passes True for ignoreWarnings, so on the local path warnings do not block the
            ' delete. The caller's ignoreWarnings only goes on to DeleteChildren.
            m = DeleteRecordOK(value, True)
            If Not m.Result = IMethodResult.MethodResultStatus.Success Then
                Return m
            End If
            ' CInt throws on a value that cannot be converted; the Catch below turns that into the
            ' generic delete error.
            m = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If Not m.Result = IMethodResult.MethodResultStatus.Success Then
                Return m
            End If
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            ' The row count is not checked. If the row vanished between OpenRecord and this
            ' command, the call still reports Success.
            Using myDbCmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd)
            End Using

            Me.RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.DeleteItem, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Only a SqlException with this Number is turned into the foreign-key message.
            ' Every other exception returns the generic delete error with the exception
            ' attached.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Throughput Charge Rate' Record: " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Remote clients get the provider's answer with both messages filled in. Locally m starts as
    ''' Fail with empty messages, so with ignoreWarnings True the result is a new Success, and
    ''' otherwise Success is reached after both length checks.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim m As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.WCF
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, m.ErrorMessage, m.WarningMessage, ignoreWarnings) Then
                    m.Result = IMethodResult.MethodResultStatus.Success
                Else
                    m.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return m
        End Select


        Dim s As String = Me.ClassNameAsWords

        If Len(m.ErrorMessage) > 0 Then
            Return m
        End If

        ' With warnings ignored, a fresh Success is returned, so any warning text already in m is
        ' dropped.
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        If Len(m.WarningMessage) > 0 Then Return m

        m.Result = IMethodResult.MethodResultStatus.Success
        Return m
    End Function

    ''' <summary>
    ''' Hands bulk deletion by key to the base class, giving it a new instance built from mSysArgs
    ''' alone, without mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New ThroughputChargeRate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a FilterArguments with only its constructor defaults and no key filter, without
    ''' broadcasting or ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete all child records
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' No child tables are deleted here. The method always returns Success, and DeleteRecord
        ' relies on that result.
        Dim m As IMethodResult
        Try
            m = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            m = New MethodResult("Error deleting child records for Throughput Charge Rate", ex)
        End Try
        Return m
    End Function

    ''' <summary>
    ''' Shared start for the DeleteRecordsBy* helpers. When EnforceDelete is set, the parameters are
    ''' cleared before the caller adds its key filter; otherwise the constructor's default
    ''' deleted-date parameter stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every record matching one throughput type. The Variety and Grade helpers below work
    ''' the same way on their own columns.
    ''' </summary>
    Public Function DeleteRecordsByThroughputTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ThroughputTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByVarietyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.VarietyId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByGradeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.GradeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Undeletes a record by opening a separate instance in the same transaction, clearing its
    ''' DeletedDate and saving. Open and save failures are thrown as ApplicationException rather
    ''' than returned. The check on the literal string always passes, so the block always runs.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If Not "DeletedDate".Length = 0 Then
            Dim record As New ThroughputChargeRate(mSysArgs, mDbTransaction)
            Dim m As IMethodResult = record.OpenRecord(value)
            If Not m.Result = IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(m.ErrorMessage)
            End If

            ' The date handed to child reactivation is one minute before the parent's deletion,
            ' for example 14:05 becomes 14:04. It is taken before DeletedDate is cleared on the
            ' next line.
            Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
            record.DeletedDate = Constants.EmptyDateValue
            m = record.SaveRecord()
            If Not m.Result = IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(m.ErrorMessage)
            End If

            ' Runs only after the parent save succeeded, so children are never reactivated under a
            ' parent that is still deleted.
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Has no body, so reactivating this record reaches no other table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region "FetchList functions"

    ''' <summary>
    ''' Loads every record that matches a default FilterArguments, including its deleted-date
    ''' default, as fully built objects.
    ''' </summary>
    Public Function ThroughputChargeRates() As IQueryable(Of ThroughputChargeRate)
        Return ThroughputChargeRates(New FilterArguments())
    End Function

    ''' <summary>
    ''' Runs one SELECT of all nine columns and opens a separate object for each row, all sharing
    ''' this instance's transaction. The IQueryable wraps an array that is already filled, so
    ''' further LINQ runs in memory and does not go back to SQL.
    ''' </summary>
    Private Function ThroughputChargeRates(filterArgs As IFilterArguments) As IQueryable(Of ThroughputChargeRate)

        Dim result As New List(Of ThroughputChargeRate)
        Dim dt As DataTable
        Dim record As ThroughputChargeRate

        Dim sSelectFields = "SELECT  ThroughputChargeRateId, ThroughputTypeId, VarietyId, GradeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProposedRate FROM [dbo].[ThroughputChargeRate]"

        Dim orderBySql As String = String.Empty
        Using myDbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelectFields, orderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCmd)
        End Using

        For Each row As DataRow In dt.Rows
            record = New ThroughputChargeRate(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            result.Add(record)
        Next

        Return result.ToArray.AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally the LIST_SQL column set is combined with
    ''' the WHERE clause built from filterArgs and sorted by ThroughputTypeId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.WCF

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select
        Dim sSelectClause As String
        Dim sOrderByClause As String
        Dim sGroupByClause As String

        ' Only an empty OptionalStringArgument is supported. Any other value throws
        ' SystemException before a query is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelectClause = LIST_SQL
                sOrderByClause = LIST_SQL_ORDER_BY
                sGroupByClause = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Using myDbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectClause, sWhereClause, sOrderByClause, sGroupByClause)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCmd)
        End Using

        Return dt
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Combo list of ID and throughput type description, sorted by that description. Unlike
    ''' ListAsDataTable, this method has no remote-client branch.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sSelectClause As String
        Dim sOrderByClause As String
        Dim sGroupByClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupByClause = ""
                sOrderByClause = ""
                ' LEFT OUTER JOIN keeps a rate row whose ThroughputTypeId has no match, for
                ' example -1; it is listed with a null description. The ORDER BY assigned next
                ' replaces the empty one set above.
                sSelectClause = "SELECT  [dbo].[ThroughputChargeRate].ThroughputChargeRateId As [ID], [dbo].[ThroughputType].ThroughputTypeDescription AS [Throughput Type] FROM [dbo].[ThroughputChargeRate] " + " LEFT OUTER JOIN [dbo].[ThroughputType] ON [dbo].[ThroughputChargeRate].ThroughputTypeId = [dbo].[ThroughputType].ThroughputTypeId"
                sOrderByClause = " ORDER BY dbo.ThroughputType.ThroughputTypeDescription ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, sSelectClause, sWhereClause, sOrderByClause, sGroupByClause)
    End Function

    ''' <summary>
    ''' Starts from an empty column list, lets GetMappedFieldNames fill it in, and then tests
    ''' whether the row is unique on those columns within datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim uniqueColumns() As String
        ReDim uniqueColumns(-1)
        uniqueColumns = GetMappedFieldNames(uniqueColumns)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueColumns)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Grid-style listing joined to the type, variety, grade and produce descriptions, sorted by
    ''' the caller's ORDER BY text. Nothing is replaced with a fresh FilterArguments, so its default
    ''' deleted-date parameter applies.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New ThroughputChargeRate.FilterArguments()
        End If

        Dim sSelectClause As String
        Dim sGroupByClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs leave out any rate row whose type, variety or grade is missing, and
                ' any row whose variety has no matching produce. Produce is reached only through
                ' Variety.ProduceId.
                sSelectClause = "SELECT ThroughputChargeRate.ThroughputChargeRateId AS ID
                    , ThroughputType.ThroughputTypeId
                    , ThroughputType.ThroughputTypeDescription AS [Throughput Type]
                    , Variety.VarietyId
                    , Variety.VarietyDescription AS Variety
                    , Grade.GradeId
                    , Grade.GradeDescription AS Grade
                    , ThroughputChargeRate.Rate
                    , ThroughputChargeRate.DeletedDate AS [Deleted Date]
                    , ThroughputChargeRate.ConcurTimeStamp AS [Concur Time Stamp]
                    , ThroughputChargeRate.ProposedRate AS [Proposed Rate]
                    , Produce.ProduceDescription AS Produce
                    FROM ThroughputChargeRate INNER JOIN
                     ThroughputType ON ThroughputChargeRate.ThroughputTypeId = ThroughputType.ThroughputTypeId INNER JOIN
                     Variety ON ThroughputChargeRate.VarietyId = Variety.VarietyId INNER JOIN
                     Grade ON ThroughputChargeRate.GradeId = Grade.GradeId INNER JOIN
                     Produce ON Variety.ProduceId = Produce.ProduceId"
                sGroupByClause = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, sSelectClause, sWhereClause, orderBySql, sGroupByClause)

    End Function

    ''' <summary>
    ''' Only remote clients get a result. Locally every fetchName reaches Case Else and throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.WCF

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select
        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " + fetchName + " is not supported for " + Me.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Remote clients delegate to the provider. Locally no method name is handled, so the call
    ''' always returns False and sets errmsg. The DataSet overload below behaves the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.WCF

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.WCF

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType().Name
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Passes Nothing as the filter, so the WHERE clause is left to CreateCommand. The public
    ''' IQueryable form uses a fresh FilterArguments instead.
    ''' </summary>
    Public Function ListAsThroughputChargeRates() As List(Of ThroughputChargeRate)
        Return ListAsThroughputChargeRates(Nothing)
    End Function

    'Returns a strongly typed list 
    Private Function ListAsThroughputChargeRates(filterArgs As IFilterArguments) As List(Of ThroughputChargeRate)

        Dim result As New List(Of ThroughputChargeRate)
        Dim dt As DataTable
        Dim record As ThroughputChargeRate

        Dim sSelectFields = "SELECT  ThroughputChargeRateId, ThroughputTypeId, VarietyId, GradeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProposedRate FROM [dbo].[ThroughputChargeRate]"

        Dim orderBySql As String = String.Empty
        Using myDbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelectFields, orderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCmd)
        End Using

        For Each row As DataRow In dt.Rows
            record = New ThroughputChargeRate(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            result.Add(record)
        Next

        Return result

    End Function

    ''' <summary>
    ''' Matches rows for one throughput type whose DeletedDate is on or after deletedDate. The other
    ''' ByThroughputTypeId, ByVarietyId and ByGradeId helpers apply the same pair of filters before
    ''' handing off to their list, table or combo fetch.
    ''' </summary>
    Public Function ThroughputChargeRatesByThroughputTypeId(value As Integer, deletedDate As Date) As IQueryable(Of ThroughputChargeRate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId = value
        Return ThroughputChargeRates(filterArgs)
    End Function

    Public Function ListAsDataTableByThroughputTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsThroughputChargeRatesByThroughputTypeId(value As Integer, deletedDate As Date) As List(Of ThroughputChargeRate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId = value
        Return ListAsThroughputChargeRates(filterArgs)
    End Function

    Public Function FetchListForComboControlByThroughputTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ThroughputChargeRatesByVarietyId(value As Integer, deletedDate As Date) As IQueryable(Of ThroughputChargeRate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return ThroughputChargeRates(filterArgs)
    End Function

    Public Function ListAsDataTableByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsThroughputChargeRatesByVarietyId(value As Integer, deletedDate As Date) As List(Of ThroughputChargeRate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return ListAsThroughputChargeRates(filterArgs)
    End Function

    Public Function FetchListForComboControlByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ThroughputChargeRatesByGradeId(value As Integer, deletedDate As Date) As IQueryable(Of ThroughputChargeRate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return ThroughputChargeRates(filterArgs)
    End Function

    Public Function ListAsDataTableByGradeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsThroughputChargeRatesByGradeId(value As Integer, deletedDate As Date) As List(Of ThroughputChargeRate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return ListAsThroughputChargeRates(filterArgs)
    End Function

    Public Function FetchListForComboControlByGradeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate at or after value alone, with no key filter. The following
    ''' ByDeletedDate helpers differ only in the shape they return.
    ''' </summary>
    Public Function ThroughputChargeRatesByDeletedDate(value As Date) As IQueryable(Of ThroughputChargeRate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ThroughputChargeRates(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsThroughputChargeRatesByDeletedDate(value As Date) As List(Of ThroughputChargeRate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsThroughputChargeRates(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


#End Region

#Region "RecordCount Functions "

    ''' <summary>
    ''' Counts with the same filters as the matching list helpers, DeletedDate at or after
    ''' deletedDate plus one key, so a count and a list built from the same arguments agree.
    ''' </summary>
    Public Function RecordCountByThroughputTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByVarietyId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByGradeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Command Object "

#Disable Warning SF02
    ''' <summary>
    ''' Base SELECT for opening records, with the same nine columns and order as
    ''' FieldNames.OpenRecordSelect and FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ThroughputChargeRateId, ThroughputTypeId, VarietyId, GradeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProposedRate FROM [dbo].[ThroughputChargeRate]"
    End Function
#Enable Warning SF02

#End Region

#Region "Class RecordData Helper for Compression"

    ''' <summary>
    ''' Moves the row to and from a dictionary for transport. The setter rebuilds the record's state
    ''' from the data alone: OldId from the key, new when the key is 0, deleted when DeletedDate is
    ''' not the empty value.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, since RecordDataToDataRow writes into an
            ' existing row.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' Assigned after copying, so a later UPDATE targets the key carried in the data.
            OldId = ID

            ' A key of 0 marks the record as new, so the next save inserts it. Data carrying a
            ' real key is treated as an existing row.
            mbIsNew = (CInt(mDataRow("ThroughputChargeRateId")) = 0)

            Me.RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " ****** Internal Private Subroutines ****** "

    ' Overloaded to Create the schema for the data table

    Protected Overrides Sub mDataTableInit()

        ' Defines the nine columns and their defaults, which AddNew picks up through
        ' CreateDataRow. Their order and names must agree with FieldNames and the SELECT strings.
        mDataTable = New DataTable()

        With mDataTable
            Dim c As DataColumn

            c = New DataColumn("ThroughputChargeRateId", GetType(Integer))
            c.DefaultValue = 0
            .Columns.Add(c)

            ' -1 is the "unset" marker for all three foreign keys. The lazy related-object getters
            ' and ValidateRecord both rely on it.
            c = New DataColumn("ThroughputTypeId", GetType(Integer))
            c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn("VarietyId", GetType(Integer))
            c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn("GradeId", GetType(Integer))
            c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn("Rate", GetType(Decimal))
            c.DefaultValue = 0
            .Columns.Add(c)

            ' New rows start as not deleted, and CreatedDateTime has no default, so it is DBNull
            ' until set.
            c = New DataColumn("DeletedDate", GetType(Date))
            c.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(c)

            c = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(c)

            c = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)

            c = New DataColumn("ProposedRate", GetType(Decimal))
            c.DefaultValue = 0
            .Columns.Add(c)
        End With

    End Sub


#End Region

    ''' <remarks>This class is used when defining sql fetch parameters (FilterArguments)</remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new filter starts with a deleted-date parameter from the base class, so fetches
        ''' built from a fresh instance take it into account unless ClearFilterParameters is called.
        ''' </summary>
        Public Sub New()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Each property stores one condition on a column of this table under TABLE_NAME. The
        ''' optional operator, "=" by default, goes into the comparison, for example
        ''' DeletedDate("&gt;=") = d gives DeletedDate &gt;= d. Getters return 0 or Nothing when no
        ''' filter is set.
        ''' </summary>
        Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ThroughputChargeRate.TABLE_NAME, "ThroughputChargeRateId", 0)
            End Get
            Set(Value As Integer)
                SetFilter(ThroughputChargeRate.TABLE_NAME, "ThroughputChargeRateId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property ThroughputTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ThroughputChargeRate.TABLE_NAME, ThroughputChargeRate.DISPLAY_FIELDNAME, 0)
            End Get
            Set(Value As Integer)
                SetFilter(ThroughputChargeRate.TABLE_NAME, ThroughputChargeRate.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ThroughputChargeRate.TABLE_NAME, "VarietyId", 0)
            End Get
            Set(Value As Integer)
                SetFilter(ThroughputChargeRate.TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ThroughputChargeRate.TABLE_NAME, "GradeId", 0)
            End Get
            Set(Value As Integer)
                SetFilter(ThroughputChargeRate.TABLE_NAME, "GradeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ThroughputChargeRate.TABLE_NAME, "Rate", Nothing)
            End Get
            Set(Value As Decimal)
                SetFilter(ThroughputChargeRate.TABLE_NAME, "Rate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ThroughputChargeRate.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(Value As Date)
                SetFilter(ThroughputChargeRate.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange instead of a single
        ''' comparison. CreatedDateTimeRangeSet does the same for CreatedDateTime.
        ''' </summary>
        Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            Me.SetDateRange(ThroughputChargeRate.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ThroughputChargeRate.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(Value As Date)
                SetFilter(ThroughputChargeRate.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
            Me.SetDateRange(ThroughputChargeRate.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ThroughputChargeRate.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(Value As Byte())
                SetFilter(ThroughputChargeRate.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Property ProposedRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ThroughputChargeRate.TABLE_NAME, "ProposedRate", Nothing)
            End Get
            Set(Value As Decimal)
                SetFilter(ThroughputChargeRate.TABLE_NAME, "ProposedRate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Provides shared names for table fields - use in code to reference fields.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and ThroughputChargeRateId name the same key column, so code can use either.
        ''' </summary>
        Public Const Id As String = "ThroughputChargeRateId"
        Public Const ThroughputChargeRateId As String = "ThroughputChargeRateId"
        Public Const ThroughputTypeId As String = "ThroughputTypeId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ProposedRate As String = "ProposedRate"

        ''' <summary>
        ''' Same SELECT text as GetOpenRecordSelect, with the same nine columns in the same order.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ThroughputChargeRateId, ThroughputTypeId, VarietyId, GradeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProposedRate FROM [dbo].[ThroughputChargeRate]"

        ''' <summary>
        ''' Returns the nine column names in schema order, used by InitDataRow and GetFieldNames. Id
        ''' is left out because it would repeat the key.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {ThroughputChargeRateId, ThroughputTypeId, VarietyId, GradeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProposedRate}
        End Function

    End Class
End Class
