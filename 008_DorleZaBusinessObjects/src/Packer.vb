' Maps one row of the [dbo].[Packer] table to an editable business object, together with its list
' queries, validation, saving, deletion and reactivation. Field values live in mDataRow, whose
' columns mDataTableInit defines. The typed properties read and write that row. The nested
' FilterArguments class builds the column filters that lookups, counts and deletes hand to the
' base class. SaveRecord, DeleteRecord, ListAsDataTable and several other methods pass the work to
' mSysArgs.DalvaVanProvider for Winform and WebApi client types, and otherwise run SQL directly.
' On the direct path a save runs ValidateRecord and ValidateRecordUsingDatabase before issuing an
' INSERT or a timestamp-guarded UPDATE, and a delete first refuses when Facility records still
' refer to the packer.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.CoolstoreMap
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Text
Imports System.Linq
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' One instance holds one Packer row at a time in mDataRow. OldId keeps the key the row was loaded
''' or last saved with, and mbIsNew decides whether the next save inserts or updates.
''' </summary>
<DataContract()> _
Public Class Packer
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The description column name is used both as the DisplayMember and as
    ''' FieldNames.PackerDescription, so a change here moves both.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackerDescription"
    Public Const ClassNameToText As String = "Packer"
    ''' <summary>
    ''' The bracketed table name keys every filter entry and every RadPropertyKey attribute in this
    ''' class, so filters and property metadata agree on the table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Packer]"

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored timestamp no longer matches the one held in
    ''' memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by ListAsDataTable when OptionalStringArgument is empty; its display-ready aliases
    ''' contain spaces, and the WHERE part is appended later from CreateWhereFromArrayList.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackerId, PackerCode As [Packer Code], PackerDescription As [Packer Description] FROM [dbo].[Packer]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackerDescription"

#Region "Filter class and FieldNames"

    ''' <summary>
    ''' Returns the Packer-specific filter class, so base-class code that asks for filter arguments
    ''' gets one that knows this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        CreateInstanceOfFilterArguments = New FilterArguments

    End Function

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new FilterArguments starts with a DeletedDate parameter for this table;
            ' methods that call ClearFilterParameters afterwards do so before adding their own
            ' conditions.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' The optional operator changes the comparison used for the filter; for example
        ''' .Id("&lt;&gt;") = 5 adds a PackerId &lt;&gt; 5 condition, as ValidateRecordUsingDatabase
        ''' does to exclude the record being edited. The getter reads the value back with 0 as its
        ''' fallback argument.
        ''' </summary>
        Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackerId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String filters take "" as their fallback argument and bind as DbType.String;
        ''' OpenRecordByPackerCode and RecordExistsForPackerCode use this one with the default "="
        ''' operator.
        ''' </summary>
        Property [PackerCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackerCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Property [PackerDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                ' Goes through DISPLAY_FIELDNAME rather than a literal, so it always targets the
                ' same column the class uses as its display member.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ValidateRecordUsingDatabase sets this to find another Packer that already uses the same
        ''' packing code.
        ''' </summary>
        Property [PackerPackingCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackerPackingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackerPackingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The two counter filters bind as Int32 and exist for completeness with the other columns;
        ''' nothing in this class sets them.
        ''' </summary>
        Property [NextUniquePackNumber](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "NextUniquePackNumber", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "NextUniquePackNumber", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property [NextUniquePalletNumber](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "NextUniquePalletNumber", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "NextUniquePalletNumber", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The DeletedDate("&gt;=") form is what the ByDeletedDate and ByBatchCreationRuleId
        ''' helpers use to pick records whose deleted date is on or after a given date.
        ''' </summary>
        Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Builds a from/to condition on DeletedDate through SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper applied to CreatedDateTime.
        ''' </summary>
        Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter used by IsTimeStampCurrent to match the row's key and its concurrency
        ''' timestamp together.
        ''' </summary>
        Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Used by DeleteRecordsByBatchCreationRuleId and the ByBatchCreationRuleId list and count
        ''' helpers to select packers by their rule.
        ''' </summary>
        Property [BatchCreationRuleId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BatchCreationRuleId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "BatchCreationRuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names for the Packer table; Id and PackerId both name the primary key column, so code
    ''' may use either.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PackerId"
        Public Const PackerId As String = "PackerId"
        Public Const PackerCode As String = "PackerCode"
        Public Const PackerDescription As String = Packer.DISPLAY_FIELDNAME
        Public Const PackerPackingCode As String = "PackerPackingCode"
        Public Const NextUniquePackNumber As String = "NextUniquePackNumber"
        Public Const NextUniquePalletNumber As String = "NextUniquePalletNumber"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const BatchCreationRuleId As String = "BatchCreationRuleId"

        ''' <summary>
        ''' Carries the same column list, in the same order, as GetOpenRecordSelect and the SQL
        ''' constants in Packers and ListAsPackers; a new column has to be added to all of them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackerId, PackerCode, PackerDescription, PackerPackingCode, NextUniquePackNumber, NextUniquePalletNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp, BatchCreationRuleId FROM [dbo].[Packer]"

        ''' <summary>
        ''' The order matches the columns built in mDataTableInit and the SELECT lists;
        ''' GetFieldNames and InitDataRow both rely on this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackerId, PackerCode, PackerDescription, PackerPackingCode, NextUniquePackNumber, NextUniquePalletNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp, BatchCreationRuleId}
        End Function


    End Class

    'Overridden to handle interface use
    Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Maps a reflected property name to its column for filter expressions. "ID" covers the
        ' overridden key property; any name not listed throws NotSupportedException, so a new
        ' property is only filterable once it is added here.
        Select Case m.Name
            Case "ID"
                GetPropertysFieldName = FieldNames.PackerId
            Case "PackerCode"
                GetPropertysFieldName = FieldNames.PackerCode
            Case "PackerDescription"
                GetPropertysFieldName = FieldNames.PackerDescription
            Case "PackerPackingCode"
                GetPropertysFieldName = FieldNames.PackerPackingCode
            Case "NextUniquePackNumber"
                GetPropertysFieldName = FieldNames.NextUniquePackNumber
            Case "NextUniquePalletNumber"
                GetPropertysFieldName = FieldNames.NextUniquePalletNumber
            Case "DeletedDate"
                GetPropertysFieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                GetPropertysFieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                GetPropertysFieldName = FieldNames.ConcurTimeStamp
            Case "BatchCreationRuleId"
                GetPropertysFieldName = FieldNames.BatchCreationRuleId

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

    End Function

#End Region

    ' change to hide the null record 
    Property HideNullRecord() As Boolean

        Get
            ' Read only by FetchListForComboControl, which then adds a PackerId > -1 condition to
            ' the caller's filter.
            Return _HideNullRecord
        End Get

        Set(ByVal Value As Boolean)
            _HideNullRecord = Value
        End Set

    End Property
    Dim _HideNullRecord As Boolean

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Fixed at False for this class regardless of any setting.
            Return False
        End Get
    End Property

#Region "    Properties"

    Public Overrides Function ToString() As String
        ' Delegates to UniqueDescription, so a Packer prints as its code.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim stb As New System.Text.StringBuilder
            If stb.Length > 0 Then stb.Append(", ")
            ' The result is the stored code alone, for example "P01"; the PackerCode setter has
            ' already trimmed it.
            stb.Append(PackerCode)
            Return stb.ToString
        End Get
    End Property

    Overrides ReadOnly Property FindMember() As String
        Get
            ' Names the code column, so the natural key used by GetIdByCode and the uniqueness
            ' checks is also the find member.
            Return FieldNames.PackerCode
        End Get
    End Property

    Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            ' The key column serves as both the primary key and the value member, while the
            ' description column is the display member.
            Return FieldNames.PackerId
        End Get
    End Property
    Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PackerId
        End Get
    End Property

    Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Overrides Property ID As Object
        Get
            ' A DBNull key reads as 0, so callers doing CInt(ID) on an unsaved row get 0 instead
            ' of an exception. The setter stores DBNull for Nothing or DBNull.
            If IsDBNull(mDataRow(FieldNames.PackerId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PackerId)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PackerId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackerId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Length and Required rules are declared here; uniqueness of the code across rows is checked
    ''' separately in ValidateRecordUsingDatabase.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackerCode)>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Property [PackerCode]() As String
        Get
            ' CStr throws on DBNull, so this relies on the "" default from mDataTableInit or on a
            ' loaded row having a value.
            Return CStr(mDataRow(FieldNames.PackerCode))
        End Get
        Set(ByVal Value As String)
            ' Trim turns Nothing into "" and strips surrounding spaces, so " P01 " is stored as
            ' "P01" and is compared that way in the uniqueness check.
            mDataRow(FieldNames.PackerCode) = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackerDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Property [PackerDescription]() As String
        Get
            Return CStr(mDataRow(FieldNames.PackerDescription))
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.PackerDescription) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' The attribute caps the length at 3, while ValidateRecord separately requires exactly the
    ''' registry's PackingCodeLength digits.
    ''' </summary>
    <DisplayName("Packing Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackerPackingCode)>
    <StringLength(3)>
    <Required(ErrorMessage:="Packing Code is required")>
    Property [PackerPackingCode]() As String
        Get
            ' Kept as a string so leading zeros survive; "007" stays three characters long for the
            ' length check in ValidateRecord.
            Return CStr(mDataRow(FieldNames.PackerPackingCode))
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.PackerPackingCode) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord requires a value above 0 with no more digits than 10 minus the packing code
    ''' length.
    ''' </summary>
    <DisplayName("Next Unique Pack Number")>
    <RadPropertyKey(TABLE_NAME, FieldNames.NextUniquePackNumber)>
    <Required(ErrorMessage:="Next Unique Pack Number is required")>
    Property [NextUniquePackNumber]() As Integer
        Get
            Return CInt(mDataRow(FieldNames.NextUniquePackNumber))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.NextUniquePackNumber) = Value
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord requires a value above 0 with no more digits than the registry pallet number
    ''' length minus the packing code length.
    ''' </summary>
    <DisplayName("Next Unique Pallet Number")>
    <RadPropertyKey(TABLE_NAME, FieldNames.NextUniquePalletNumber)>
    <Required(ErrorMessage:="Next Unique Pallet Number is required")>
    Property [NextUniquePalletNumber]() As Integer
        Get
            Return CInt(mDataRow(FieldNames.NextUniquePalletNumber))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.NextUniquePalletNumber) = Value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Property [DeletedDate]() As Date
        Get
            ' CDate throws on DBNull; new rows get the empty-date marker as a default from
            ' mDataTableInit, and AddNew sets it again explicitly.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)
            ' For a Date, Nothing is Date.MinValue, so assigning MinValue or Nothing stores the
            ' empty marker and clears RecordIsDeleted. Any other date sets RecordIsDeleted to
            ' True; for example, assigning today's date marks the record deleted.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    ReadOnly Property [CreatedDateTime]() As Date
        Get
            ' The column has no default in mDataTableInit, so a row not created by AddNew or
            ' loaded from the table holds DBNull here and this returns Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            ' Nothing until a load or an insert fills it; the insert command writes the new
            ' timestamp back through its output parameter.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    <DisplayName("Batch Creation Rule")>
    <RadPropertyKey(TABLE_NAME, FieldNames.BatchCreationRuleId)>
    <Required(ErrorMessage:="Batch Creation Rule is required")>
    <UIHint("DDLBatchCreationRules")>
    <RadListFilter(True, 0)>
    Property [BatchCreationRuleId]() As Integer
        Get
            ' A value of 0 means no rule is chosen, and ValidateRecord rejects it; CInt throws if
            ' the column holds DBNull.
            Return CInt(mDataRow(FieldNames.BatchCreationRuleId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.BatchCreationRuleId) = Value
        End Set
    End Property


#End Region

#Region "        Parent and Child Properties"

    ''' <summary>
    ''' Cached parent object built on this object's mSysArgs and transaction, so it reads within the
    ''' same transaction.
    ''' </summary>
    Dim _batchCreationRule As BatchCreationRule
    Public ReadOnly Property BatchCreationRule() As BatchCreationRule
        Get
            ' The first access creates an empty record via AddNew before any comparison, so .ID
            ' below always has a row to read.
            If _batchCreationRule Is Nothing Then
                _batchCreationRule = New BatchCreationRule(mSysArgs, mDbTransaction)
                _batchCreationRule.AddNew()
            End If
            With _batchCreationRule
                ' Reopens only when the cached record's key differs from BatchCreationRuleId; -1
                ' gives a blank new record instead of a database read.
                If CInt(.ID) <> BatchCreationRuleId Then
                    If BatchCreationRuleId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(BatchCreationRuleId)
                        If mr.Result <> IMethodResult.MethodResultStatus.ResultOk Then
                            ' The cache is dropped before throwing, so the next access starts over
                            ' instead of returning a half-loaded rule.
                            _batchCreationRule = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            BatchCreationRule = _batchCreationRule
        End Get
    End Property
    Public ReadOnly Property Facilitys() As List(Of Facility)
        Get
            Dim oChild As New Facility(mSysArgs, mDbTransaction)
            ' No cache: every read builds a new Facility helper and runs a fresh query by this
            ' packer's key, passing CreatedDateTime as the date argument.
            Return oChild.ListAsFacilitysByPackerId(CInt(ID), CreatedDateTime)
        End Get
    End Property
#End Region

#Region "        CRUD Functions"

    ''' <summary>
    ''' Resets the instance for a new record: OldId 0 and mbIsNew True make the next save an INSERT,
    ''' and the DeletedDate marker makes the record count as live.
    ''' </summary>
    Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Local clock time kept only in memory; CreateInsertDbCommand does not list
        ' CreatedDateTime among the columns it writes.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and OldId, so the next save inserts a copy; the
    ''' insert then returns a fresh key and timestamp.
    ''' </summary>
    Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub

    Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no key and returns False without a query; any other value goes through
        ' CInt, so a non-numeric value throws.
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

    Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' The blank template row comes from a separate Packer's data table, so defaults follow
        ' mDataTableInit and do not touch this instance's row.
        Dim newRow As DataRow = New Packer(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    ' Simpler get id by natural key
    Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Looks up the Integer key for a PackerCode through the base helper.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Overrides Function GetFieldNames() As String()
        ' Same array that InitDataRow uses, so field lists stay in one place.
        Return FieldNames.ToArray()
    End Function

    Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so both 0 and Nothing return Failed without touching the database.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            OpenRecord = OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The argument is not trimmed, unlike values stored through the PackerCode setter, so " P01"
    ''' does not match a stored "P01".
    ''' </summary>
    Overloads Function OpenRecordByPackerCode(ByVal packerCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackerCode = packerCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same exact-match code filter as OpenRecordByPackerCode, answering existence only without
    ''' loading a row.
    ''' </summary>
    Overloads Function RecordExistsForPackerCode(ByVal packerCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackerCode = packerCode
        End With
        Return RecordExists(filterArgs)
    End Function


    Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim mRes As IMethodResult = New MethodResult
        ' The action is chosen before saving because mbIsNew is cleared after a successful insert
        ' and would otherwise report an update.
        Dim rAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rAction = IObjectEvents.zalbeRexAction.actionAdd
        Else
            rAction = IObjectEvents.zalbeRexAction.actionUpdate
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.WebApi
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(rAction, ID)
                    mr.Result = IMethodResult.MethodResultStatus.ResultOk
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return mr
            Case Else
                ' Reset on every attempt and set True only when the update hits no row, which
                ' tells the caller to reload before retrying.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database checks append to the same list as field checks, so the caller receives
                ' every problem at once rather than the first.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.ResultOk)
                End If
                Try
                    Using myCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE matches on both key and timestamp, so zero affected rows means
                    ' another save changed the row first and is reported as a concurrency error.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    Else
                        ' ReturnId is read only for inserts, so the new identity replaces the 0
                        ' key before auditing and broadcasting.
                        If mbIsNew Then mDataRow(FieldNames.PackerId) = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))
                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the refreshed
                        ' timestamp is always copied back for the next concurrency check.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")
                        SaveRecordAudit(rAction)
                        ' DataRow.AcceptChanges marks the row unchanged once the database write is
                        ' done.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(rAction, ID)
                        ' OldId takes the saved key so the next update's WHERE targets this row;
                        ' for an insert that is the new identity.
                        OldId = ID
                        mbIsNew = False
                        mRes.Result = IMethodResult.MethodResultStatus.ResultOk
                    End If
                    End Using
                Catch ex As Exception
                    ' Any exception, including one from building the command, becomes a failed
                    ' MethodResult instead of propagating.
                    mRes = New MethodResult("Error Saving Packer", ex)
                End Try
                Return mRes
        End Select
    End Function

    ''' <summary>
    ''' Adds and removes Packer records to match a set of checked and unchecked values, delegating
    ''' to the provider for Winform and WebApi client types.
    ''' </summary>
    Overrides Function SaveCheckedListData(
        ByVal datObject As IDataObject,
        ByVal parentObjectTypeName As String,
        ByVal parentId As Object,
        ByVal checkedValues() As Object,
        ByVal unCheckedValues() As Object,
        ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.WebApi
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.ResultOk
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return mr
            Case Else
                Dim tempParentId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        ' When RecordExists reports no match for the filter, a new record is
                        ' created and saved without broadcasting; the first failed save ends the
                        ' method with that result.
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            Dim mr As IMethodResult = SaveRecord(False)
                            If mr.Result <> IMethodResult.MethodResultStatus.ResultOk Then Return mr
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim checkedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        ' Each unchecked value becomes a key filter, and a matching record is
                        ' deleted with warnings ignored and no event broadcast.
                        .Id = checkedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, which
                            ' affects later DeleteRecord and GetDeleteFilterArguments calls.
                            Me.EnforceDelete = True
                            Dim mr As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If mr.Result <> IMethodResult.MethodResultStatus.ResultOk Then Return mr
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.ResultOk)
        End Select
    End Function

    Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region "Saving a record - legacy implementation"

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        ' The INSERT or UPDATE text is chosen from mbIsNew, while the timestamp parameter
        ' direction follows bIsInsert; SaveRecord passes mbIsNew for both, so they agree.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder

        ' Identity, CreatedDateTime and ConcurTimeStamp are left out of the column list, so only
        ' the seven editable columns are written.
        sql.Append("INSERT INTO [dbo].[Packer](")
        sql.Append(FieldNames.PackerCode)
        sql.Append(", " & FieldNames.PackerDescription)
        sql.Append(", " & FieldNames.PackerPackingCode)
        sql.Append(", " & FieldNames.NextUniquePackNumber)
        sql.Append(", " & FieldNames.NextUniquePalletNumber)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(", " & FieldNames.BatchCreationRuleId)
        sql.Append(") VALUES(")
        sql.Append(" @" & FieldNames.PackerCode)
        sql.Append(", @" & FieldNames.PackerDescription)
        sql.Append(", @" & FieldNames.PackerPackingCode)
        sql.Append(", @" & FieldNames.NextUniquePackNumber)
        sql.Append(", @" & FieldNames.NextUniquePalletNumber)
        sql.Append(", @" & FieldNames.DeletedDate)
        sql.Append(", @" & FieldNames.BatchCreationRuleId)
        ' SCOPE_IDENTITY returns the identity created in this batch's scope, and the trailing
        ' SELECT hands both the new key and its timestamp back through the output parameters.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Packer] WHERE PackerId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        Dim myDbCommand As DbCommand
        sql.Append("UPDATE [dbo].[Packer] SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet; the parameters it refers to are added in
        ' SaveRecordDbCommandCreateAddParameters.
        sql.Append(SaveRecordUpdateSQLGet())
        ' Matching the timestamp as well as the key is the optimistic concurrency guard that
        ' SaveRecord turns into a ConcurrencyError when no row is affected.
        sql.Append(" WHERE PackerId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Packer] WHERE PackerId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' Binds OldId rather than ID, so the update targets the key the record was loaded with
        ' even if the row's key column was later changed.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter names equal the column names, matching the @-placeholders built in
        ' CreateInsertDbCommand.
        myDb.AddInParameter(myDbCommand, FieldNames.PackerCode, DbType.String, Me.PackerCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PackerDescription, DbType.String, Me.PackerDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.PackerPackingCode, DbType.String, Me.PackerPackingCode)
        myDb.AddInParameter(myDbCommand, FieldNames.NextUniquePackNumber, DbType.Int32, Me.NextUniquePackNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.NextUniquePalletNumber, DbType.Int32, Me.NextUniquePalletNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.BatchCreationRuleId, DbType.Int32, Me.BatchCreationRuleId)
        ' The command is cast to SqlCommand, so this path needs a SQL Server command. The
        ' timestamp is output-only on insert and input/output on update, where it is both checked
        ' and refreshed.
        Dim prm As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        If bIsInsert Then
            prm.Direction = ParameterDirection.Output
        Else
            prm.Direction = ParameterDirection.InputOutput
            prm.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId receives SCOPE_IDENTITY on insert and the WhereId value on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region


    ''' <summary>
    ''' Adds errors for checks that need the table: a duplicate code, a stale timestamp and a
    ''' duplicate packing code.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackerCode = Me.PackerCode
            ' The key exclusion stops a record from matching itself. For example, when Packer 5 is
            ' edited with code "ABC" while Packer 9 also has "ABC", the count is 1 and the error
            ' is added; a new record has key 0, so every existing row counts.
            .Id("<>") = CInt(Me.ID)
            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.PackerCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        ' Checked here as well as by the UPDATE, so a stale edit is reported as a validation error
        ' before any write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

        ' A second, separate filter is used so the code condition from the first check does not
        ' carry into the packing-code check.
        Dim filterArgs2 As New FilterArguments
        With filterArgs2
            .ClearFilterParameters()
            .PackerPackingCode = Me.PackerPackingCode
            .Id("<>") = CInt(Me.ID)
            If Me.RecordCount(filterArgs2) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.PackerPackingCode, "A record with this Packer Packing Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

    End Sub

    Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is non-empty, so the database comparison below always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' Matches OldId and the timestamp held in memory; the base overload decides
                ' whether such a row still exists.
                .Id = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
                Return IsTimeStampCurrent(filterArgs)
            End With
        End If
    End Function

    Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares with a boxed Integer 0, so only an Integer zero is caught here;
        ' OpenRecord below also refuses values that CInt turns into 0.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PackerId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.WebApi
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.actionDelete, value)
                    mr.Result = IMethodResult.MethodResultStatus.ResultOk
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return mr
            Case Else
                Try
                    ' Loading the record first supplies the DeletedDate for the next check and
                    ' confirms the key exists.
                    Dim mr As IMethodResult = OpenRecord(value)

                    'Special case for a record that is already deleted
                    If mr.Result <> IMethodResult.MethodResultStatus.ResultOk Then
                        Return mr
                    ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.ResultOk)
                    End If

                    ' Passes True for ignoreWarnings, so only blocking errors, such as Facility
                    ' records still linked, stop the delete.
                    mr = DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.ResultOk Then
                        Return mr
                    End If

                    ' DeleteChildren runs before the record's own delete command so dependent rows
                    ' are handled first; here it always reports success.
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.ResultOk Then
                        Return mr
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                        Using myCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                        End Using
                    End With
                    ' RecordIsDeleted, the audit and the broadcast happen only after the delete
                    ' command has run without throwing.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.actionDelete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.ResultOk)
                Catch ex As Exception
                    ' SQL Server error 547 is raised when a statement conflicts with a constraint,
                    ' such as a row still referenced by a foreign key, so it gets a dedicated
                    ' message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Packer' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Decides whether a Packer may be deleted by counting Facility records that still refer to it;
    ''' any such record is a blocking error.
    ''' </summary>
    Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.WebApi
                Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.ResultOk
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
            Case Else
                Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                Dim myClassNameAsWords As String = ClassNameAsWords

                ' if (the record is being used by another table) then record reason code & increment warning count
                Dim oFacility As New Facility(mSysArgs, mDbTransaction)
                Dim count As Integer
                ' Counts with the local clock as the reference date, through the Facility class's
                ' own by-packer count.
                count = oFacility.RecordCountByPackerId(CInt(value), Date.Now)
                If count > 0 Then
                    With mr
                        ' For example, 3 linked facilities add a line saying the packer is
                        ' assigned to 3 Facility record(s) and cannot be deleted; each message
                        ' ends with CR LF so several can be stacked.
                        .ErrorMessage &= String.Format("{0} is currently assigned to {1} {2} record(s), cannot delete" & Chr(13) & Chr(10), myClassNameAsWords, count, oFacility.ClassNameAsWords)
                    End With
                End If

                ' Errors are checked before ignoreWarnings, so a blocking error stops the delete
                ' even when warnings are ignored; only warnings can be skipped.
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.ResultOk)
                ElseIf Len(mr.WarningMessage) > 0 Then
                    Return mr
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ResultOk
                    Return mr
                End If
        End Select

    End Function

    Overloads Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the work to the base helper with a fresh Packer built from mSysArgs alone as the
        ' worker object.
        Return DeleteRecordsByIds(New Packer(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The filter carries only what the FilterArguments constructor adds, the DeletedDate
        ' parameter; no events are broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Nothing is deleted here; linked Facility records are instead handled by
            ' DeleteRecordOK, which refuses the delete.
            Return New MethodResult(IMethodResult.MethodResultStatus.ResultOk)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packer", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' ClearFilterParameters is called only when EnforceDelete is set; otherwise the filter
        ' keeps the DeletedDate parameter added by the constructor.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Overloads Function DeleteRecordsByBatchCreationRuleId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' Deletes every Packer matching the rule key through the shared filter-based delete.
        filterArgs.BatchCreationRuleId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The constant is non-empty, so this early exit is never taken for Packer.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' A separate instance is loaded and saved, so this object's own row and state are left as
        ' they were.
        Dim oNew As New Packer(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = oNew.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.ResultOk Then Throw New ApplicationException(mr.ErrorMessage)
        ' The deleted date is captured before it is cleared; a record deleted at 10:30 passes
        ' 10:29 to the child lookup.
        Dim originalDeletedDate As Date = oNew.DeletedDate.AddMinutes(-1)
        oNew.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        mr = oNew.SaveRecord()
        ' Children are reactivated only after the parent save succeeds; any failure throws
        ' ApplicationException with the result's message.
        If mr.Result <> IMethodResult.MethodResultStatus.ResultOk Then Throw New ApplicationException(mr.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim oChild As New Facility(mSysArgs, mDbTransaction)
        ' Lists this packer's facilities using the adjusted deleted date and reactivates each one
        ' with its own key.
        Dim facilitys As List(Of Facility) = oChild.ListAsFacilitysByPackerId(CInt(value), originalDeletedDate)
        For Each child As Facility In facilitys
            child.ReActivateRecord(child.ID)
        Next
    End Sub

#End Region

#Region "        Fetch Functions"

    Public Function Packers() As System.Linq.IQueryable(Of Packer)
        ' Starts from a new filter, so the FilterArguments constructor's DeletedDate parameter is
        ' the only condition.
        Return Packers(New FilterArguments)
    End Function

    Private Function Packers(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of Packer)
        Dim myDataList As New List(Of Packer)
        Const sql As String = "SELECT  PackerId, PackerCode, PackerDescription, PackerPackingCode, NextUniquePackNumber, NextUniquePalletNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp, BatchCreationRuleId FROM [dbo].[Packer]"

        Const sqlWhere As String = ""
        Dim dt As DataTable
        ' The WHERE text is empty here; the conditions come from filterArgs through CreateCommand.
        Using myCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using
        Dim myRow As DataRow
        Dim myobject As Packer
        For Each myRow In dt.Rows
            ' Each row becomes its own Packer sharing this object's mSysArgs and transaction.
            myobject = New Packer(mSysArgs, mDbTransaction)
            myobject.OpenRecordByDataRow(myRow)
            myDataList.Add(myobject)
        Next
        ' AsQueryable over an in-memory array, so later LINQ operators run over loaded objects,
        ' not as SQL.
        Packers = myDataList.ToArray.AsQueryable
    End Function

    ''' <exclude />
    Public Overrides Function ListAsDataTable() As DataTable
        ' Starts from a new filter, so the FilterArguments constructor's DeletedDate parameter is
        ' the only condition.
        ListAsDataTable = ListAsDataTable(New FilterArguments)
    End Function

    ''' <exclude />
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only the empty OptionalStringArgument is known on the direct path; any other
                ' value throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from filterArgs, and rows come back ordered by
                ' description with the aliased column names.
                sqlWhere = CreateWhereFromArrayList(filterArgs)
                Using myCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, sqlOrderBy, sqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
                End Using
        End Select

    End Function

#Region "        Fetch For Combo Controls"

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Starts from a new filter, so the FilterArguments constructor's DeletedDate parameter is
        ' the only condition.
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sqlFirstLine, sqlFields, sqlOrderBy As String
        With filterArgs
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    sqlFields = ""
                    sqlOrderBy = ""
                    sqlFirstLine = "SELECT  [dbo].[Packer].PackerId As [ID], [dbo].[Packer].PackerCode AS [Code] FROM [dbo].[Packer]"
                    sqlOrderBy = " ORDER BY [dbo].[Packer].PackerCode ASC"
                    ' The query that is run returns ID, Code and Description, ordered by code.
                    sqlFirstLine = "SELECT  [dbo].[Packer].PackerId As [ID], [dbo].[Packer].PackerCode AS [Code], [dbo].[Packer].PackerDescription AS [Description] FROM [dbo].[Packer]"
                    ' Adds the PackerId > -1 condition to the caller's own filter object, so the
                    ' condition remains on it after the call.
                    If Me.HideNullRecord Then CType(filterArgs, FilterArguments).Id(">") = -1
                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
            Dim SQLWhere As String = CreateWhereFromArrayList(filterArgs)
            Return FetchListForComboControl(filterArgs, sqlFirstLine, SQLWhere, sqlOrderBy, sqlFields)
        End With
    End Function

    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Checks that a row's PackerCode is unique within a DataTable, after mapping the name
        ' through GetMappedFieldNames.
        Dim fields() As String = {FieldNames.PackerCode}
        fields = GetMappedFieldNames(fields)
        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

#End Region

    ''' <exclude />
    Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        FetchList = FetchList(filterArgs, String.Empty)
    End Function

    ''' <exclude />
    Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter becomes a new FilterArguments, so the DeletedDate parameter from the
        ' constructor still applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sqlFirstLine As String, sqlFields As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN adds the rule's code as a display column and leaves out any
                ' packer whose BatchCreationRuleId matches no BatchCreationRule row.
                sqlFirstLine = "SELECT [dbo].[Packer].PackerId AS [ID], [dbo].[Packer].PackerCode AS [Code], [dbo].[Packer].PackerDescription AS [Description], [dbo].[Packer].PackerPackingCode AS [Packing Code], [dbo].[Packer].NextUniquePackNumber AS [Next Unique Pack Number], [dbo].[Packer].NextUniquePalletNumber AS [Next Unique Pallet Number], [dbo].[Packer].DeletedDate AS [Deleted Date], [dbo].[Packer].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[BatchCreationRule].BatchCreationRuleId, [dbo].[BatchCreationRule].BatchCreationRuleCode AS [Batch Creation Rule] FROM [dbo].[Packer]  INNER JOIN dbo.[BatchCreationRule] ON [dbo].[Packer].[BatchCreationRuleId] = dbo.[BatchCreationRule].[BatchCreationRuleId]"
                sqlFields = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim SQLWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlFirstLine, SQLWhere, orderBySql, sqlFields)
    End Function

    ''' <exclude />
    Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' No fetch names exist for the direct path, so any name there throws SystemException;
        ' other client types go to the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <exclude />
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' No methods are defined for the direct path, so every name returns False with errmsg set.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <exclude />
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        ' The DataSet overload behaves the same way: False with errMsg set for any name on the
        ' direct path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Overloads Function ListAsPackers() As List(Of Packer)
        ' Passes Nothing as the filter, leaving the WHERE part to CreateCommand's handling of a
        ' missing filter.
        Return ListAsPackers(Nothing)
    End Function

    Private Overloads Function ListAsPackers(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of Packer)
        Dim myDataList As New List(Of Packer)
        Const sql As String = "SELECT  PackerId, PackerCode, PackerDescription, PackerPackingCode, NextUniquePackNumber, NextUniquePalletNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp, BatchCreationRuleId FROM [dbo].[Packer]"

        Const sqlWhere As String = ""
        Dim dt As DataTable
        Using myCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using
        Dim myRow As DataRow
        Dim myobject As Packer
        For Each myRow In dt.Rows
            ' Rows are wrapped one by one, like in Packers, but the result stays a List for
            ' callers that need one.
            myobject = New Packer(mSysArgs, mDbTransaction)
            myobject.OpenRecordByDataRow(myRow)
            myDataList.Add(myobject)
        Next
        Return myDataList

    End Function

    Public Function PackersByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of Packer)
        Dim filterArgs As New FilterArguments
        ' Uses the ">=" operator, so records whose DeletedDate is on or after the given date are
        ' returned.
        filterArgs.DeletedDate(">=") = value
        Return Packers(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackersByDeletedDate(ByVal value As Date) As List(Of Packer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackers(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function PackersByBatchCreationRuleId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of Packer)
        Dim filterArgs As New FilterArguments
        ' Both conditions apply together: DeletedDate on or after the given date and the matching
        ' BatchCreationRuleId.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchCreationRuleId = value
        Return Packers(filterArgs)
    End Function

    Public Function ListAsDataTableByBatchCreationRuleId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchCreationRuleId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackersByBatchCreationRuleId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchCreationRuleId = value
        Return ListAsPackers(filterArgs)
    End Function

    Public Function FetchListForComboControlByBatchCreationRuleId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchCreationRuleId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Counts with the same ">=" deleted-date condition as the list helpers, without loading
        ' rows.
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByBatchCreationRuleId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchCreationRuleId = value
        ' Counts packers for one rule with the same combined conditions as the
        ' ByBatchCreationRuleId lists.
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "        Constructors"

    ''' <summary>
    ''' The parameterless constructor runs only the base parameterless constructor; the others pass
    ''' their system arguments and transaction on.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' The base setup runs first; ClassNameAsWords feeds the delete messages, and
        ' UsesDeletedDate flags this table as having a DeletedDate column.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "Regions dont currently support Multiple inheritence of partials - for Overrides Properties or methods"

#Region "         base class overrides"

    Public Overrides Function GetOpenRecordSelect() As String
        ' Must stay in step with FieldNames.OpenRecordSelect and the column order in
        ' FieldNames.ToArray.
        Return "SELECT  PackerId, PackerCode, PackerDescription, PackerPackingCode, NextUniquePackNumber, NextUniquePalletNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp, BatchCreationRuleId FROM [dbo].[Packer]"
    End Function

#End Region

#End Region

#Region "ValidateRecord Functions"

    Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))

            ' Create the data row when there is none yet
            If mDataRow Is Nothing Then NewData()

            ' Copies the dictionary into the row; OldId and mbIsNew are then derived from the
            ' copied key.
            RecordDataToDataRow(Value, mDataRow)

            OldId = ID
            ' A key of 0 means the data has never been saved, so the next save inserts; any other
            ' key makes it an update.
            mbIsNew = CInt(mDataRow(FieldNames.PackerId)) = 0
            ' need to sync the RecordIsDeleted flag
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Column order and types match FieldNames.ToArray. The defaults let the typed getters read a
    ''' fresh row without hitting DBNull, except CreatedDateTime and ConcurTimeStamp, whose getters
    ''' check for it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim mColumn As DataColumn
            mColumn = New DataColumn(FieldNames.PackerId, GetType(System.Int32))
            mColumn.DefaultValue = 0
            .Columns.Add(mColumn)
            mColumn = New DataColumn(FieldNames.PackerCode, GetType(System.String))
            mColumn.DefaultValue = ""
            .Columns.Add(mColumn)
            mColumn = New DataColumn(FieldNames.PackerDescription, GetType(System.String))
            mColumn.DefaultValue = ""
            .Columns.Add(mColumn)
            mColumn = New DataColumn(FieldNames.PackerPackingCode, GetType(System.String))
            mColumn.DefaultValue = ""
            .Columns.Add(mColumn)
            mColumn = New DataColumn(FieldNames.NextUniquePackNumber, GetType(System.Int32))
            mColumn.DefaultValue = 0
            .Columns.Add(mColumn)
            mColumn = New DataColumn(FieldNames.NextUniquePalletNumber, GetType(System.Int32))
            mColumn.DefaultValue = 0
            .Columns.Add(mColumn)
            mColumn = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            ' New rows start with the empty-date marker, so they count as not deleted.
            mColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(mColumn)
            ' No default is set, so the column holds DBNull until AddNew stamps it or a load fills
            ' it.
            mColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))

            .Columns.Add(mColumn)
            mColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            mColumn.DefaultValue = Nothing
            .Columns.Add(mColumn)
            mColumn = New DataColumn(FieldNames.BatchCreationRuleId, GetType(System.Int32))
            mColumn.DefaultValue = 0
            .Columns.Add(mColumn)

        End With

    End Sub

    ''' <summary>
    ''' Field-level checks that need no database; SaveRecord follows them with
    ''' ValidateRecordUsingDatabase and adds its errors to the same list.
    ''' </summary>
    Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ValidateRecord = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PackerCode) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.PackerCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(PackerDescription) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.PackerDescription, "Description must be specified."))
        End If
        ' The registry supplies the packing code length and the pallet number length, so the
        ' limits below follow configuration.
        Dim reg As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(mSysArgs)
        Dim packingCodeLength As Integer = reg.PackingCodeLength
        If String.IsNullOrEmpty(PackerPackingCode) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.PackerPackingCode, "Packing Code must be specified."))
        ElseIf Not IsNumeric(PackerPackingCode) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.PackerPackingCode, "Packing Code must be a " & packingCodeLength.ToString & " digit number."))
        ElseIf CInt(PackerPackingCode) < 0 OrElse PackerPackingCode.Length <> packingCodeLength Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.PackerPackingCode, "Packing Code must be a positive " & packingCodeLength.ToString & " digit number."))
        End If
        ' Pack numbers share ten digits with the packing code. With a packing code length of 3 the
        ' limit is 7 digits, so 1234567 passes and 12345678 fails.
        Dim packNumberLength As Integer = 10 - packingCodeLength
        If NextUniquePackNumber <= 0 Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.NextUniquePackNumber, "Next Unique Pack Number must be specified."))
        ElseIf CStr(NextUniquePackNumber).Length > packNumberLength Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.NextUniquePackNumber, "Next Unique Pack Number but be less than or equal to " & packNumberLength & " digits."))
        End If
        ' With a pallet number length of 9 and a packing code length of 3, at most 6 digits are
        ' allowed. A packing code longer than the pallet number gives a negative length, which is
        ' reported instead of the digit check.
        Dim palletNumberLength As Integer = Registry.AppReg(mSysArgs).PalletNumberLength - packingCodeLength
        If NextUniquePalletNumber <= 0 Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.NextUniquePalletNumber, "Next Unique Pallet Number must be specified."))
        ElseIf palletNumberLength < 0 Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.NextUniquePalletNumber, "Packing Code Length must be less than the Pallet number Length."))
        ElseIf CStr(NextUniquePalletNumber).Length > palletNumberLength Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.NextUniquePalletNumber, "Next Unique Pallet Number but be less than or equal to " & palletNumberLength & " digits."))
        End If
        ' Rejects 0, the column default for new rows, so a rule has to be chosen before saving.
        If BatchCreationRuleId = 0 Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.BatchCreationRuleId, "Batch Creation Rule must be specified."))
        End If

    End Function

#End Region

End Class
