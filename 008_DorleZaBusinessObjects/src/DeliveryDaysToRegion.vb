' Holds one row of the DeliveryDaysToRegion table, which pairs a source facility with a region and
' a DeliveryDays count. Every value lives in the inherited mDataRow, so AddNew, OpenRecord or
' RecordData must run before the properties are read. The nested FilterArguments turn
' property-style settings into WHERE parameters for the base command builders. A save runs
' ValidateRecord, then database checks for a duplicate facility/region pair and a stale
' ConcurTimeStamp, then an INSERT, or an UPDATE guarded by that timestamp. WindowsForm and Mobile
' client types hand saves, deletes, lists and generic operations to mSysArgs.DalvaVanProvider
' instead.
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Reflection
Imports System.Data

Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core.Data
Imports System.Text


<DataContract>
Public Class DeliveryDaysToRegion
    Inherits BaseBusinessClass


    Public Const DISPLAY_FIELDNAME As String = ""
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which then appears in the delete and open error
    ''' messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Delivery Days To Region"
    ''' <summary>
    ''' Used as the table key by every FilterArguments property and by TableName, but the SQL
    ''' strings below spell the same table out literally, so a rename must touch both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DeliveryDaysToRegion]"

    ''' <summary>
    ''' When True, ValidateRecordUsingDatabase skips its duplicate-pair query, but only while the
    ''' record is new. Updates to existing rows are still checked.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Reported against the ConcurTimeStamp field when IsTimeStampCurrent finds that the stored
    ''' timestamp no longer matches the one this instance loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Maps a property name, as found in a filter expression, to its column. Only ID is renamed, to
    ''' DeliveryDaysToRegionId; the other six pass through unchanged. Any other member, including
    ''' SourceFacility or Region, throws NotSupportedException instead of returning a value.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case = "ID"
                GetPropertysFieldName = "DeliveryDaysToRegionId"
            Case = "SourceFacilityId"
                GetPropertysFieldName = "SourceFacilityId"
            Case = "RegionId"
                GetPropertysFieldName = "RegionId"
            Case = "DeliveryDays"
                GetPropertysFieldName = "DeliveryDays"
            Case = "DeletedDate"
                GetPropertysFieldName = "DeletedDate"
            Case = "CreatedDateTime"
                GetPropertysFieldName = "CreatedDateTime"
            Case = "ConcurTimeStamp"
                GetPropertysFieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Builds the filter for this table. Each property setter registers a column, DbType, value and
    ''' comparison operator with the base class, and each getter reads back the stored value or a
    ''' type default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Sub New()
            ' Every new instance starts with the base class's default DeletedDate parameter. Key
            ' lookups such as OpenRecord and RecordExists call ClearFilterParameters before adding
            ' their keys; the By... list and count methods keep this default parameter and add
            ' their own.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


        ''' <summary>
        ''' The optional argument picks the comparison, so .Id("&lt;&gt;") = 12 registers
        ''' DeliveryDaysToRegionId &lt;&gt; 12. The getter ignores the operator and returns 0 when
        ''' no Id filter has been set.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            'Get
            Get
                Id = GetFilterValue(TABLE_NAME, "DeliveryDaysToRegionId", 0)
            End Get
            'Set
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DeliveryDaysToRegionId", DbType.Int32, value, arithOperator)
            End Set
            'End property
        End Property
        ''' <summary>
        ''' Same shape as Id. SourceFacilityId and RegionId together form the pair that validation
        ''' checks for duplicates.
        ''' </summary>
        Public Overloads Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            'Get
            Get
                SourceFacilityId = GetFilterValue(TABLE_NAME, "SourceFacilityId", 0)
            End Get
            'Set
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
            End Set
            'End property
        End Property
        Public Overloads Property RegionId(Optional ByVal arithOperator As String = "=") As Integer
            'Get
            Get
                RegionId = GetFilterValue(TABLE_NAME, "RegionId", 0)
            End Get
            'Set
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "RegionId", DbType.Int32, value, arithOperator)
            End Set
            'End property
        End Property
        Public Overloads Property DeliveryDays(Optional ByVal arithOperator As String = "=") As Integer
            'Get
            Get
                DeliveryDays = GetFilterValue(TABLE_NAME, "DeliveryDays", 0)
            End Get
            'Set
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DeliveryDays", DbType.Int32, value, arithOperator)
            End Set
            'End property
        End Property
        ''' <summary>
        ''' Date filter sent as DbType.DateTime. The getter yields Date.MinValue when unset. The
        ''' By... methods set it with "&gt;=", so it acts as a lower bound.
        ''' </summary>
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            'Get
            Get
                DeletedDate = GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get 'Set
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set 'End property
        End Property
        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call through the base SetDateRange, instead
        ''' of two operator-based assignments.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            'Get
            Get
                CreatedDateTime = GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get 'Set
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set 'End property
        End Property
        Public Overloads Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Byte-array filter that IsTimeStampCurrent pairs with an Id. When unset, the getter
        ''' returns Nothing rather than an empty array.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            'Get
            Get
                ConcurTimeStamp = GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get 'Set
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set 'End property
        End Property
    End Class
    ''' <summary>
    ''' The column names in one place. The order in ToArray, in OpenRecordSelect and in
    ''' mDataTableInit is the same, and new columns should keep those three aligned.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DeliveryDaysToRegionId"
        ''' <summary>
        ''' Alias for Id, so code can refer to the key column by either name and get the same
        ''' string.
        ''' </summary>
        Public Const DeliveryDaysToRegionId As String = Id
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const RegionId As String = "RegionId"
        Public Const DeliveryDays As String = "DeliveryDays"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' This SELECT is also typed out literally in GetOpenRecordSelect and in both list-loading
        ''' methods. A column added here must be added in each of those places as well.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DeliveryDaysToRegionId, SourceFacilityId, RegionId, DeliveryDays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DeliveryDaysToRegion]"


        ''' <summary>
        ''' Builds a new array on every call, so callers may modify the result. InitDataRow and
        ''' GetFieldNames both depend on this order.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ToArray = New String() {Id, SourceFacilityId, RegionId, DeliveryDays, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Lets base-class code create a filter of this table's type, including the default DeletedDate
    ''' parameter that the constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        CreateInstanceOfFilterArguments = New DeliveryDaysToRegion.FilterArguments
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            GenericUIEnabled = False
        End Get
    End Property
    ''' <summary>
    ''' Returns UniqueDescription. Because that reads SourceFacility and Region, calling ToString
    ''' can query the database and can throw if either related record fails to open.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = UniqueDescription
    End Function
    ''' <summary>
    ''' Joins the two related descriptions with a comma and space; for example, facility "A" and
    ''' region "B" give "A, B". The first length check is always false on the empty builder, so no
    ''' leading separator is written.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New System.Text.StringBuilder


            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(SourceFacility.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Region.UniqueDescription)
            UniqueDescription = sb.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        'Allows derived classes to specify a field in the object to be highlighted when user browses for the object
        Get
            FindMember = DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The key column is used both as the primary key and as the list value member. Both return the
    ''' same literal name as FieldNames.Id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            PrimaryKeyFieldName = "DeliveryDaysToRegionId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            ValueMember = "DeliveryDaysToRegionId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            DisplayMember = DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get
            TableName = TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' A DBNull key reads as 0, which is also the column default, so an unsaved record reports ID
    ''' 0. Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("DeliveryDaysToRegionId")) Then
                ID = 0
            Else
                ID = mDataRow("DeliveryDaysToRegionId")
            End If
        End Get
        Set(ByVal vNewValue As Object)
            If vNewValue Is Nothing OrElse IsDBNull(vNewValue) Then
                mDataRow("DeliveryDaysToRegionId") = DBNull.Value
            Else
                mDataRow("DeliveryDaysToRegionId") = vNewValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the raw cell with implicit Integer conversion. The column default of -1
    ''' means no facility is chosen; ValidateRecord rejects it, and SourceFacility treats it as a
    ''' blank Facility.
    ''' </summary>
    <DisplayName("Source Facility"), _
  RadPropertyKey(TABLE_NAME, FieldNames.SourceFacilityId), _
     Required(ErrorMessage:="Source Facility is required"), _
    UIHint("DDLFacilitys"), _
    RadListFilterAttribute(True, 0)> _
    Public Property SourceFacilityId() As Integer
        Get
            SourceFacilityId = mDataRow(FieldNames.SourceFacilityId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.SourceFacilityId) = value
        End Set
    End Property

    ''' <summary>
    ''' Cached related Facility, created lazily on the first read of SourceFacility and reused while
    ''' its ID still matches SourceFacilityId.
    ''' </summary>
    Private _sourceFacility As Facility
    ''' <summary>
    ''' Loads the Facility only when its ID differs from SourceFacilityId. If 5 is cached and the
    ''' key is still 5, no query runs; changing the key to 9 triggers OpenRecord(9). A key of -1
    ''' calls AddNew instead. The Facility shares this object's system arguments and transaction.
    ''' </summary>
    Public ReadOnly Property SourceFacility As Facility
        Get
            If _sourceFacility Is Nothing Then
                _sourceFacility = New Facility(mSysArgs, mDbTransaction)
                _sourceFacility.AddNew()
            End If
            With _sourceFacility
                If .ID <> SourceFacilityId Then
                    If SourceFacilityId = -1 Then 'Must be -1 to indicate No Facility is selected
                        .AddNew()
                    Else
                        Dim ret As IMethodResult = .OpenRecord(SourceFacilityId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read starts again
                            ' from a new Facility instead of reusing the one whose open failed.
                            _sourceFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With
            SourceFacility = _sourceFacility
        End Get
    End Property
    <DisplayName("Region"), _
  RadPropertyKey(TABLE_NAME, FieldNames.RegionId), _
     Required(ErrorMessage:="Region is required"), _
    UIHint("DDLRegions"), _
    RadListFilterAttribute(True, 0)> _
    Public Property RegionId() As Integer
        Get
            RegionId = mDataRow(FieldNames.RegionId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.RegionId) = value
        End Set
    End Property

    ''' <summary>
    ''' Cached related Region. It follows the same lazy-load rules as _sourceFacility, keyed on
    ''' RegionId.
    ''' </summary>
    Private _region As Region
    ''' <summary>
    ''' Same rules as SourceFacility: reopen only when the cached ID differs, AddNew for -1, and
    ''' clear the cache and throw when the open fails.
    ''' </summary>
    Public ReadOnly Property Region As Region
        Get
            If _region Is Nothing Then
                _region = New Region(mSysArgs, mDbTransaction)
                _region.AddNew()
            End If
            With _region
                If .ID <> RegionId Then
                    If RegionId = -1 Then 'Must be -1 to indicate No Region is selected
                        .AddNew()
                    Else
                        Dim ret As IMethodResult = .OpenRecord(RegionId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _region = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Region = _region
        End Get
    End Property
    ''' <summary>
    ''' Required in the annotations. ValidateRecord only rejects the value 0, which is also the
    ''' column default for a new row.
    ''' </summary>
    <DisplayName("Delivery Days"), _
  RadPropertyKey(TABLE_NAME, FieldNames.DeliveryDays), _
     Required(ErrorMessage:="Delivery Days is required")> _
    Public Property DeliveryDays() As Integer
        Get
            DeliveryDays = mDataRow(FieldNames.DeliveryDays)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.DeliveryDays) = value
        End Set
    End Property
    ''' <summary>
    ''' The deleted date doubles as the soft-delete marker. The display format shows only the date
    ''' part, although the column and its filters keep the time as well.
    ''' </summary>
    <DisplayName("Deleted Date"), _
  RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
Public Property DeletedDate() As Date
        Get
            DeletedDate = mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is the default date value, so an unset date is stored as
            ' EmptyDateValue and the column never receives the type's default date.
            If value = Nothing = True Then
                value = EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the stored value: any date other than
            ' EmptyDateValue marks the record as deleted.
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
    ''' <summary>
    ''' Has no setter. Only AddNew writes this value, with the local Date.Now, and the INSERT
    ''' statement does not list this column. A DBNull cell reads as Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), _
  RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                CreatedDateTime = Date.MinValue
            Else
                CreatedDateTime = mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get

    End Property
    ''' <summary>
    ''' Hidden in generated UIs so the value can be posted back with an edit. CreateUpdateDbCommand
    ''' sends it as the concurrency check, and SaveRecord replaces it with the value returned after
    ''' each save.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), _
  RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), _
   UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                ConcurTimeStamp = Nothing
            Else
                ConcurTimeStamp = mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    'End Properties
    Public Overrides Sub AddNew()
        ' OldId is reset so that a later IsTimeStampCurrent or UPDATE is not aimed at a previously
        ' loaded row. CreateDataRow gives the column defaults from mDataTableInit: -1 for both
        ' keys and 0 for the key and DeliveryDays.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue 'Set this to this value so it's not NULL (if allowed) and will appear in a search
    End Sub
    ''' <summary>
    ''' Keeps every value except the key, which becomes 0, so the next SaveRecord inserts a new row.
    ''' The old ConcurTimeStamp stays in the row, but the INSERT's timestamp parameter is
    ''' output-only, so it is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        'Sets object up as New but retains current data
        mbIsNew = True
        OldId = 0
        mDataRow("DeliveryDaysToRegionId") = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        RecordExists = MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull returns False without querying. Any other value becomes an Id filter on a fresh,
    ''' cleared FilterArguments. The inner call resolves to the IFilterArguments overload, which
    ''' hands the work to the base class.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            RecordExists = False
        Else
            Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                RecordExists = RecordExists(filterArgs)
            End With
        End If
    End Function
    ''' <summary>
    ''' Gets an empty row with this table's schema from a throwaway instance, then lets the base
    ''' InitDataRow fill the caller's row using the field list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim myDataRow As DataRow = New DeliveryDaysToRegion(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, myDataRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        GetIdByCode = MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0, so a missing key returns a Fatal result without querying. A value CInt
    ''' cannot convert throws instead. Otherwise the cleared Id filter goes through
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return (New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Fatal, "Unable to open record where Id has not been specified."))
        Else
            Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = value
                Return OpenRecordByFilterArguments(filterArgs)
            End With
        End If

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        OpenRecordByFilterArguments = MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Looks up a row by the facility/region pair that validation checks for duplicates. The filter
    ''' is cleared first, so no deleted-date condition is added.
    ''' </summary>
    Public Function OpenRecordBySourceFacilityIdRegionId(ByVal sourceFacilityId As Integer, ByVal regionId As Integer) As IMethodResult
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SourceFacilityId() = sourceFacilityId
            .RegionId() = regionId
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Checks the same pair as OpenRecordBySourceFacilityIdRegionId without loading the row, using
    ''' the base RecordExists.
    ''' </summary>
    Public Function RecordExistsForSourceFacilityIdRegionId(ByVal sourceFacilityId As Integer, ByVal regionId As Integer) As Boolean
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SourceFacilityId() = sourceFacilityId
            .RegionId() = regionId
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        SaveRecord = MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The insert-or-update action is fixed from mbIsNew before anything else, so both the provider
    ''' path and the direct path broadcast the same action. For other client types, the order is:
    ''' validate, skip if unchanged, execute, then copy back the key and timestamp, audit, accept
    ''' changes, broadcast, and advance OldId.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim Ret As IMethodResult = New MethodResult
        Dim SoftAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            SoftAction = IObjectEvents.zalbeRexAction.Inserted
        Else
            SoftAction = IObjectEvents.zalbeRexAction.Updated
        End If
        ' Windows Form and mobile clients hand the whole save to DalvaVanProvider and return here.
        ' The validation, change check, audit and timestamp handling below run only for other
        ' client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsFormClient, ISystemArguments.ClientTypeIndex.MobileClient
                Dim providerResult As New MethodResult
                With providerResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(SoftAction, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.Unsuccessful
                    End If
                End With
                Return providerResult
        End Select

        ' Cleared on each attempt, so it is True only when this save's command matched no row.
        ReOpenRequired = False
        ' Field checks and database checks go into one list, so the caller receives every problem
        ' at once rather than only the first.
        Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errorList)

        If errorList.Count > 0 Then
            Return (New MethodResult(errorList))
        End If
        ' Runs after validation, so even an unchanged record must validate. It then returns
        ' success without a database write, audit or broadcast.
        If Not Me.HasChanges Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))
        End If


        Try
            ' mbIsNew chooses INSERT or UPDATE and is also passed as bIsInsert, so the command
            ' text and the timestamp parameter direction always agree on this path.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' An UPDATE whose key or timestamp no longer matches changes no rows. The caller gets
            ' OpenRecordRequiredWithMessage and must reload before trying again.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return (New MethodResult(IMethodResult.MethodResultStatus.OpenRecordRequiredWithMessage))
            End If

            If mbIsNew Then
                ' New rows get their identity from the ReturnId output parameter, set by
                ' SCOPE_IDENTITY in the INSERT batch.
                mDataRow("DeliveryDaysToRegionId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            'Update the concurrency field (if applicable)
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' Storing the new timestamp is what lets the next UPDATE on this instance pass its
                ' timestamp check. Without it, every second save would match no row.
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' An exception from here on still yields a failed result, but the database write that
            ' has already run is not undone by this method.
            SaveRecordAudit(SoftAction)

            'If successful reset the changed flag:
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(SoftAction, ID)
            End If

            ' OldId must follow the key assignment above. CreateUpdateDbCommand and
            ' IsTimeStampCurrent both use OldId, not ID, to find the stored row.
            OldId = ID
            mbIsNew = False

            Ret.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Every exception becomes an unsuccessful MethodResult carrying the exception, so
            ' callers must check Result rather than catch.
            Ret = (New MethodResult("Error Saving Delivery Days To Region", ex))

        End Try

        SaveRecord = Ret
    End Function
    'Override This Function if you want to save check box list data - Send in Checked and Unchecked values
    '(Will typically be removed via custom call back procedures)
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsFormClient, ISystemArguments.ClientTypeIndex.MobileClient
                Dim providerResult As New MethodResult
                With providerResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.Unsuccessful
                    End If
                End With
                Return providerResult
        End Select

        ' Implicit Integer conversions: parentId and each child value must convert to Integer, or
        ' the loop throws.
        Dim parentKeyId As Integer = parentId
        Dim childKeyId As Integer
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        With filterArgs
            For x As Integer = 0 To checkedValues.Length - 1
                childKeyId = checkedValues(x)
                .ClearFilterParameters()
                ' Chooses which side of the pair the parent fills. For any other parent type name,
                ' only the cleared filter is used and no key is set.
                Select Case parentObjectTypeName
                    Case "Facility"
                        .SourceFacilityId() = parentKeyId
                        .RegionId() = childKeyId
                    Case "Region"
                        .RegionId() = parentKeyId
                        .SourceFacilityId() = childKeyId
                End Select

                ' Rows that already exist are left alone. A new row gets only the two keys;
                ' DeliveryDays keeps its AddNew default and goes through the full SaveRecord
                ' validation.
                If RecordExists(filterArgs) = False Then
                    AddNew()
                    SourceFacilityId = .SourceFacilityId()
                    RegionId = .RegionId()

                    ' Save record without broadcasting events
                    Dim ret2 = SaveRecord(False)
                    If ret2.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return (ret2)
                    End If
                End If
            Next
            For x As Integer = 0 To unCheckedValues.Length - 1
                childKeyId = unCheckedValues(x)
                .ClearFilterParameters()
                Select Case parentObjectTypeName
                    Case "Facility"
                        .SourceFacilityId() = parentKeyId
                        .RegionId() = childKeyId
                    Case "Region"
                        .RegionId() = parentKeyId
                        .SourceFacilityId() = childKeyId
                End Select

                If RecordExists(filterArgs) Then
                    'Delete Re: Filterargs
                    EnforceDelete = True
                    ' Deletes the rows that match the pair filter, without broadcasting and with
                    ' warnings ignored.
                    Dim ret2 = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If ret2.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return (ret2)
                    End If
                End If
            Next
        End With
        Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))
    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            HasChanges = MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' Builds the command text first and then adds the shared value parameters. Each SQL
    ''' placeholder must have a matching parameter name added in
    ''' SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then ' Prepare Insert SQL
            myDbCommand = CreateInsertDbCommand(myDb)
        Else 'Prepare the UPDATE command
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        SaveRecordDbCommandCreate = myDbCommand
    End Function
    ''' <summary>
    ''' A single batch inserts the row, then reads back the new identity and its database-generated
    ''' ConcurTimeStamp into output parameters. SCOPE_IDENTITY limits the read to the row inserted
    ''' in this scope. CreatedDateTime and the key are not written by the INSERT.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sql As StringBuilder = New StringBuilder
        sql.Append("INSERT INTO [dbo].[DeliveryDaysToRegion](")

        sql.Append(FieldNames.SourceFacilityId)
        sql.Append(", " & FieldNames.RegionId)
        sql.Append(", " & FieldNames.DeliveryDays)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @SourceFacilityId")
        sql.Append(", @RegionId")
        sql.Append(", @DeliveryDays")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DeliveryDaysToRegion] WHERE DeliveryDaysToRegionId= SCOPE_IDENTITY()")

        Return (myDb.GetSqlStringCommand(sql.ToString))
    End Function
    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The trailing SELECT returns the
    ''' row's new timestamp and echoes WhereId as ReturnId, so inserts and updates expose the same
    ''' two output parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sql As StringBuilder = New StringBuilder

        sql.Append("UPDATE [dbo].[DeliveryDaysToRegion] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' The timestamp in the WHERE clause is the optimistic-concurrency guard: if another writer
        ' has changed the row, this statement affects zero rows.
        sql.Append(" WHERE DeliveryDaysToRegionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DeliveryDaysToRegion] WHERE DeliveryDaysToRegionId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' Targets the row by OldId, the key it was loaded or last saved with, rather than by
        ' whatever ID currently holds.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return (myDbCommand)
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)


        myDb.AddInParameter(myDbCommand, FieldNames.SourceFacilityId, System.Data.DbType.Int32, SourceFacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.RegionId, System.Data.DbType.Int32, RegionId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeliveryDays, System.Data.DbType.Int32, DeliveryDays)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)

        ' The cast assumes the command is a SqlCommand. The timestamp is output-only for inserts
        ' and input/output for updates, where it carries the loaded value to the WHERE clause and
        ' returns the new one.
        Dim parmConcurTimeStamp As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            parmConcurTimeStamp.Direction = System.Data.ParameterDirection.Output
        Else
            parmConcurTimeStamp.Direction = System.Data.ParameterDirection.InputOutput
            parmConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' Read back by SaveRecord only for inserts, where it becomes the new key.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Builds a new list on every call, empty when all fields pass. It touches no database, so it
    ''' can run on unsaved data.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ValidateRecord = New List(Of IValidateRecordResult)
        ' A value of 0 in any of the three fields, or the -1 column default for facility and region,
        ' is reported as not specified.
        If SourceFacilityId <= 0 Then ValidateRecord.Add(New ValidateRecordResult(FieldNames.SourceFacilityId, "Source Facility must be specified."))
        If RegionId <= 0 Then ValidateRecord.Add(New ValidateRecordResult(FieldNames.RegionId, "Region must be specified."))
        ' The check is an equality test on zero, which is also the column default.
        If DeliveryDays = 0 Then ValidateRecord.Add(New ValidateRecordResult(FieldNames.DeliveryDays, "Delivery Days must be specified."))
    End Function
    ''' <summary>
    ''' Appends to the caller's list rather than returning a new one. For example, a new record for
    ''' facility 3 and region 7 has ID 0, so the filter counts rows with that pair and a key other
    ''' than 0; any such row adds the duplicate error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Both conditions must hold to skip the query: SkipDbUniquesness alone does not skip it
        ' for existing records.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim filterArguments As New FilterArguments
            filterArguments.SourceFacilityId() = SourceFacilityId
            filterArguments.RegionId() = RegionId
            ' Excludes the record itself, so re-saving an existing row does not count as a
            ' duplicate of itself.
            filterArguments.Id("<>") = Me.ID
            Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArguments, "SELECT COUNT(DeliveryDaysToRegionId) AS Tally FROM [dbo].[DeliveryDaysToRegion] ")
                Dim tally As Integer = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
                If tally > 0 Then
                    errors.Add(New ValidateRecordResult("DeliveryDaysToRegionId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End Using
        End If
        ' The timestamp check runs even when the uniqueness query is skipped.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Matches on OldId together with the loaded timestamp, so the check compares against the
    ''' stored row this instance came from. The base overload does the query.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True 'No concurrency timestamp has been specified in datadictionary table
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
            Return (IsTimeStampCurrent(filterArgs))
        End With
    End Function

    ''' <summary>
    ''' Apart from the zero-key guard and the provider branch, the steps are: load the row into this
    ''' instance, skip a row that is already deleted, check DeleteRecordOK, then DeleteChildren,
    ''' then run the base delete command by key, then record the deletion, audit it, and optionally
    ''' broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals compares type as well as value, so only a boxed Integer 0 is caught here. A zero
        ' of another numeric type passes on to OpenRecord.
        If value.Equals(0) Then
            ' Cannot delete a record that does not have a valid ID specified.
            Return (New MethodResult(IMethodResult.MethodResultStatus.Fatal, "Unable to delete " & Me.ClassNameAsWords & " & record where DeliveryDaysToRegionId has not been specified."))
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsFormClient, ISystemArguments.ClientTypeIndex.MobileClient
                Dim providerResult As IMethodResult = New MethodResult
                With providerResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.Unsuccessful
                    End If
                End With
                Return providerResult
        End Select
        Try
            ' This replaces whatever this instance currently holds with the row being deleted, so
            ' DeletedDate below refers to that row.
            Dim ret As IMethodResult = OpenRecord(value)

            'If the record's deleted date has already passed it is already soft deleted, so do not try to delete it again
            If ret.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                ' A row whose deleted date is earlier than the server date is reported as deleted,
                ' with no audit or broadcast. Setting EnforceDelete bypasses this early return.
                Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))
            End If
            If ret.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return (ret)
            End If

            ' Passes True, so warnings never stop this path. The caller's ignoreWarnings still
            ' reaches DeleteChildren and the provider branch.
            ret = DeleteRecordOK(value, True)
            If ret.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return (ret)
            End If

            ret = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If ret.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return (ret)
            End If

            Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                ' What the base delete command does to the row is decided in
                ' CreateDeleteDbCommand. The affected row count is not checked here.
                Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With

            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            End If

            Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))

        Catch ex As Exception
            ' SQL Server error 547 is mapped to the application's constraint-violation message.
            ' Every other exception becomes a general delete error that includes the exception
            ' text.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return (New MethodResult("Error Deleting 'Delivery Days To Region' Record: " & ex.Message, ex))
            End If
        End Try
    End Function

    ''' <summary>
    ''' Starts from a Fatal result. The provider fills its error and warning text. On the direct
    ''' path the order is: an error message wins, then ignoreWarnings forces success, then a warning
    ''' returns the Fatal result, and otherwise the result is changed to success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim ret As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Fatal)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsFormClient, ISystemArguments.ClientTypeIndex.MobileClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, ret.ErrorMessage, ret.WarningMessage, ignoreWarnings) Then
                    ret.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ret.Result = IMethodResult.MethodResultStatus.Fatal
                End If
                Return ret
        End Select
        Dim LookupClassName As String = Me.ClassNameAsWords
        If Len(ret.ErrorMessage) > 0 Then
            DeleteRecordOK = ret
        ElseIf ignoreWarnings Then
            DeleteRecordOK = (New MethodResult(IMethodResult.MethodResultStatus.Successful))
        ElseIf Len(ret.WarningMessage) > 0 Then
            DeleteRecordOK = ret
        Else
            ret.Result = IMethodResult.MethodResultStatus.Successful
            DeleteRecordOK = ret
        End If
    End Function
    ''' <summary>
    ''' Hands the base overload a new instance built with mSysArgs only, so deletes made through
    ''' that instance do not receive this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New DeliveryDaysToRegion(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' The only condition is whatever the FilterArguments constructor adds. The call does not
    ''' broadcast and does not ignore warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' No child tables are deleted for this class, so the result is always success. This is still
    ''' the step where child cleanup belongs, since DeleteRecord calls it before the row itself.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try
            'Note: Delete ONLY the children that can not be deleted by the user under normal situations!
            '      IE - Delete all audit history, but not linked invoices

            DeleteChildren = (New MethodResult(IMethodResult.MethodResultStatus.Successful))

        Catch ex As Exception
            DeleteChildren = (New MethodResult("Error deleting child records for Delivery Days To Region", ex))
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, the filter is cleared before the caller adds its key. Otherwise the
    ''' constructor's default deleted-date parameter stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As DeliveryDaysToRegion.FilterArguments
        GetDeleteFilterArguments = New DeliveryDaysToRegion.FilterArguments
        If EnforceDelete Then GetDeleteFilterArguments.ClearFilterParameters()
    End Function

    ''' <summary>
    ''' Deletes every row for one source facility through the base filtered delete, passing on the
    ''' broadcast and warning flags.
    ''' </summary>
    Public Function DeleteRecordsBySourceFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As DeliveryDaysToRegion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.SourceFacilityId() = value
        DeleteRecordsBySourceFacilityId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByRegionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As DeliveryDaysToRegion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.RegionId() = value
        DeleteRecordsByRegionId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Reactivate record * All Child Records

        If FieldNames.DeletedDate.Length = 0 Then
            'No Delete Date field is specified. Therefore ReActivationNot Allowed
            Exit Sub
        End If

        ' A separate instance on the same transaction is used, so this object's own loaded data is
        ' not replaced.
        Dim DeliveryDaysToRegionObj As DeliveryDaysToRegion = New DeliveryDaysToRegion(mSysArgs, mDbTransaction)

        Dim ret As IMethodResult = DeliveryDaysToRegionObj.OpenRecord(value)
        If ret.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(ret.ErrorMessage)
        End If

        Dim oldDeletedDate As Date = DeliveryDaysToRegionObj.DeletedDate.AddMinutes(-1) 'We subtract one minute so that we can match the child record delete dates which may have milliseconds cut off from original delete date

        DeliveryDaysToRegionObj.DeletedDate = EmptyDateValue
        ' The save revalidates in full, so reactivation throws if another live row now holds the
        ' same facility/region pair or the timestamp is stale.
        ret = DeliveryDaysToRegionObj.SaveRecord()
        If ret.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(ret.ErrorMessage)
        End If

        'Call any child classes - this includes ML table class
        ReActivateChildRecords(value, oldDeletedDate)

    End Sub
    ''' <summary>
    ''' This class has no child records, so nothing is reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub



#Region "Queryable List Functions"
    ''' <summary>
    ''' Uses a fresh FilterArguments, so the constructor's default deleted-date parameter is the
    ''' only condition.
    ''' </summary>
    Public Function DeliveryDaysToRegions() As IQueryable(Of DeliveryDaysToRegion)
        Return DeliveryDaysToRegions(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs one query and builds one object per returned row, all sharing this object's system
    ''' arguments and transaction.
    ''' </summary>
    Private Function DeliveryDaysToRegions(ByVal filterArgs As IFilterArguments) As IQueryable(Of DeliveryDaysToRegion)
        Dim myList As New List(Of DeliveryDaysToRegion)
        Dim myDataTable As DataTable
        Dim myDataRow As DataRow
        Dim myDeliveryDaysToRegion As DeliveryDaysToRegion
        Dim OpenRecord As String
        Dim ordersql As String

        OpenRecord = "SELECT  DeliveryDaysToRegionId, SourceFacilityId, RegionId, DeliveryDays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DeliveryDaysToRegion]"

        ordersql = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, OpenRecord, ordersql)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each myDataRow In myDataTable.Rows
            myDeliveryDaysToRegion = New DeliveryDaysToRegion(mSysArgs, mDbTransaction)
            myDeliveryDaysToRegion.OpenRecordByDataRow(myDataRow)
            myList.Add(myDeliveryDaysToRegion)
        Next
        ' The rows are already in memory, so LINQ applied to this IQueryable runs over the array
        ' and is not translated into SQL.
        DeliveryDaysToRegions = myList.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        ListAsDataTable = ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Only the empty OptionalStringArgument is handled; any other value throws SystemException.
    ''' The LEFT OUTER JOINs keep rows whose facility or region has no match, with a null
    ''' description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsFormClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return (mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs))
        End Select
        Dim selectsql As String
        Dim ordersql As String
        Dim joinsql As String
        Dim wheresql As String
        Select Case filterArgs.OptionalStringArgument 'This is usually the fetch list TYPE
            Case ""
                selectsql = LIST_SQL
                ordersql = LIST_SQL_ORDER_BY
                joinsql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Prepare Where String
        wheresql = CreateWhereFromArrayList(filterArgs)

        'Prepare the command
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectsql, wheresql, ordersql, joinsql)
            Return (ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand))
        End Using
    End Function
    ''' <summary>
    ''' The list shows only the key and the two joined descriptions, under bracketed display
    ''' aliases. DeliveryDays is not included.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DeliveryDaysToRegionId, " & _
                                           " Facility.FacilityDescription As [Facility Facility Description], " & _
                                           " Region.RegionDescription As [Region Region Description] " & _
                                           "FROM [dbo].[DeliveryDaysToRegion] " & _
                                           "LEFT OUTER JOIN Facility ON [dbo].[DeliveryDaysToRegion].SourceFacilityId = Facility.FacilityId " & _
                                           "LEFT OUTER JOIN Region ON [dbo].[DeliveryDaysToRegion].RegionId = Region.RegionId"

    ''' <summary>
    ''' Sorts by facility description first, then region description, matching the order of
    ''' UniqueDescription.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Facility.FacilityDescription, Region.RegionDescription"

    Public Overrides Function FetchListForComboControl() As DataTable
        FetchListForComboControl = FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns just the key as [ID] and the facility description. The region is not shown, so two
    ''' rows for the same facility look alike in the combo.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectsql As String
        Dim ordersql As String
        Dim joinsql As String
        Dim wheresql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""

                joinsql = String.Empty
                'select statement is everything after the join clause and before the where clause
                selectsql = "SELECT  [dbo].[DeliveryDaysToRegion].DeliveryDaysToRegionId As [ID], [dbo].[Facility].FacilityDescription AS [Source Facility] " & _
                            "FROM [dbo].[DeliveryDaysToRegion] " & _
                            " LEFT OUTER JOIN [dbo].[Facility] ON [dbo].[DeliveryDaysToRegion].SourceFacilityId = [dbo].[Facility].FacilityId"

                'order by statement used
                ordersql = " ORDER BY dbo.Facility.FacilityDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Prepare Where String
        wheresql = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectsql, wheresql, ordersql, joinsql)

    End Function

    ''' <summary>
    ''' Checks a row against a table on the facility/region pair, after mapping those names through
    ''' the base GetMappedFieldNames, which is the same pair that validation checks in the database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String

        fields = New String() {"SourceFacilityId", "RegionId"}
        fields = MyBase.GetMappedFieldNames(fields)

        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return (FetchList(filterArgs, orderBySql))
    End Function
    ''' <summary>
    ''' A Nothing filter becomes a fresh FilterArguments. Unlike ListAsDataTable, INNER JOINs are
    ''' used, so a row whose facility or region has no match is left out. The order-by text comes
    ''' from the caller.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim selectsql As String
        Dim joinsql As String
        Dim wheresql As String
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Select Case filterArgs.OptionalStringArgument 'This is usually the fetch list TYPE
            Case ""
                'select statement is everything after the join clause and before the where clause
                selectsql = "SELECT [dbo].[DeliveryDaysToRegion].DeliveryDaysToRegionId AS [ID], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Source Facility], [dbo].[Region].RegionId, [dbo].[Region].RegionDescription AS [Region], [dbo].[DeliveryDaysToRegion].DeliveryDays AS [Delivery Days], [dbo].[DeliveryDaysToRegion].DeletedDate AS [Deleted Date], [dbo].[DeliveryDaysToRegion].ConcurTimeStamp AS [Concur Time Stamp] " & _
                            "FROM [dbo].[DeliveryDaysToRegion] " & _
                             " INNER JOIN dbo.[Facility] ON [dbo].[DeliveryDaysToRegion].[SourceFacilityId] = dbo.[Facility].[FacilityId] " & _
                             "INNER JOIN dbo.[Region] ON [dbo].[DeliveryDaysToRegion].[RegionId] = dbo.[Region].[RegionId]"
                joinsql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Prepare Where String
        wheresql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectsql, wheresql, orderBySql, joinsql)

    End Function
    ''' <summary>
    ''' Outside the provider branch, no named fetches are defined, so every fetchName throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsFormClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function
    ''' <summary>
    ''' Outside the provider branch, no operations are defined: errmsg names the method and the
    ''' result is False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsFormClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                ' unknown method name passed in:
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Same as the string overload: for other client types every fetchName sets errMsg and returns
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsFormClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so unlike DeliveryDaysToRegions() no
    ''' default deleted-date parameter is supplied to CreateCommand.
    ''' </summary>
    Public Function ListAsDeliveryDaysToRegions() As List(Of DeliveryDaysToRegion)
        Return ListAsDeliveryDaysToRegions(Nothing)
    End Function
    Private Function ListAsDeliveryDaysToRegions(ByVal filterArgs As IFilterArguments) As List(Of DeliveryDaysToRegion)
        Dim myList As New List(Of DeliveryDaysToRegion)
        Dim myDataTable As DataTable
        Dim myDataRow As DataRow
        Dim myDeliveryDaysToRegion As DeliveryDaysToRegion
        Dim OpenRecord As String
        Dim ordersql As String

        OpenRecord = "SELECT  DeliveryDaysToRegionId, SourceFacilityId, RegionId, DeliveryDays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DeliveryDaysToRegion]"

        ordersql = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, OpenRecord, ordersql)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each myDataRow In myDataTable.Rows
            myDeliveryDaysToRegion = New DeliveryDaysToRegion(mSysArgs, mDbTransaction)
            myDeliveryDaysToRegion.OpenRecordByDataRow(myDataRow)
            myList.Add(myDeliveryDaysToRegion)
        Next
        ListAsDeliveryDaysToRegions = myList
    End Function

#Region "By Methods"
    ''' <summary>
    ''' Combines SourceFacilityId = value with DeletedDate &gt;= deletedDate, in addition to the
    ''' constructor's default parameter. For example, value 5 and date d select facility 5 rows
    ''' deleted on or after d.
    ''' </summary>
    Public Function DeliveryDaysToRegionsBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DeliveryDaysToRegion)
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId() = value
        DeliveryDaysToRegionsBySourceFacilityId = DeliveryDaysToRegions(filterArgs)
    End Function
    Public Function ListAsDataTableBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId() = value
        ListAsDataTableBySourceFacilityId = ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDeliveryDaysToRegionsBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DeliveryDaysToRegion)
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId() = value
        ListAsDeliveryDaysToRegionsBySourceFacilityId = ListAsDeliveryDaysToRegions(filterArgs)
    End Function
    Public Function FetchListForComboControlBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId() = value
        FetchListForComboControlBySourceFacilityId = FetchListForComboControl(filterArgs)
    End Function
    Public Function DeliveryDaysToRegionsByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DeliveryDaysToRegion)
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId() = value
        DeliveryDaysToRegionsByRegionId = DeliveryDaysToRegions(filterArgs)
    End Function
    Public Function ListAsDataTableByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId() = value
        ListAsDataTableByRegionId = ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDeliveryDaysToRegionsByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DeliveryDaysToRegion)
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId() = value
        ListAsDeliveryDaysToRegionsByRegionId = ListAsDeliveryDaysToRegions(filterArgs)
    End Function
    Public Function FetchListForComboControlByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId() = value
        FetchListForComboControlByRegionId = FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Filters on the deleted-date lower bound alone; the other By... methods add one key to the
    ''' same bound.
    ''' </summary>
    Public Function DeliveryDaysToRegionsByDeletedDate(ByVal value As DateTime) As IQueryable(Of DeliveryDaysToRegion)
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = value
        DeliveryDaysToRegionsByDeletedDate = DeliveryDaysToRegions(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ListAsDataTableByDeletedDate = ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDeliveryDaysToRegionsByDeletedDate(ByVal value As DateTime) As List(Of DeliveryDaysToRegion)
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ListAsDeliveryDaysToRegionsByDeletedDate = ListAsDeliveryDaysToRegions(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = value
        FetchListForComboControlByDeletedDate = FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "By Count"
    ''' <summary>
    ''' Counts through the base RecordCount with the same filter shape as the By... list methods.
    ''' </summary>
    Public Function RecordCountBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId() = value
        RecordCountBySourceFacilityId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId() = value
        RecordCountByRegionId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New DeliveryDaysToRegion.FilterArguments
        filterArgs.DeletedDate(">=") = value
        RecordCountByDeletedDate = RecordCount(filterArgs)
    End Function

#End Region

#End Region
#Region "Couples"

#End Region

    ' Constructors
#Region "Constructors"


    ' Standard Constructors would use the base class BaseBusinessClass

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Every constructor delegates to BaseBusinessClass, which sets this object's system arguments
    ''' and transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Base setup runs first, then the class label and the deleted-date mode are set.
    ''' UsesDeletedDate tells the base class this table soft-deletes through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region


    ''' <summary>
    ''' Must keep the same columns as FieldNames.OpenRecordSelect, since both describe the row that
    ''' mDataTableInit defines.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        GetOpenRecordSelect = "SELECT  DeliveryDaysToRegionId, SourceFacilityId, RegionId, DeliveryDays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DeliveryDaysToRegion]"
    End Function
    ''' <summary>
    ''' The getter converts the current row into a dictionary. The setter creates a row if none
    ''' exists, copies the values in, and derives the state flags from the result.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            RecordData = DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            ' OldId takes the incoming key, so a later update targets that row.
            OldId = ID
            ' A key of 0 marks the data as unsaved, so the next SaveRecord inserts it.
            mbIsNew = (mDataRow("DeliveryDaysToRegionId") = 0)
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema that CreateDataRow, AddNew and InitDataRow use. The defaults
    ''' here are what a new record starts with.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Data Table to store the data
        'Initialise data structure with the columns and their types:
        'Set default values in column definitions where applicable:
        mDataTable = New DataTable()
        With mDataTable.Columns
            .Add(New DataColumn("DeliveryDaysToRegionId", GetType(Integer)) With {.DefaultValue = 0})
            ' -1 is the "none selected" value for both keys. The related-object getters turn it
            ' into a blank record, and ValidateRecord rejects it.
            .Add(New DataColumn("SourceFacilityId", GetType(Integer)) With {.DefaultValue = -1})
            .Add(New DataColumn("RegionId", GetType(Integer)) With {.DefaultValue = -1})
            .Add(New DataColumn("DeliveryDays", GetType(Integer)) With {.DefaultValue = 0})
            .Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = EmptyDateValue})
            ' This column has no default, so it is DBNull until AddNew sets it or a loaded row
            ' supplies it.
            .Add(New DataColumn("CreatedDateTime", GetType(Date)))
            .Add(New DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {.DefaultValue = Nothing})
        End With
    End Sub

End Class 'DeliveryDaysToRegion
