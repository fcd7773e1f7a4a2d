' Maps one row of the [dbo].[SubVariety] table onto an object whose whole state lives in a single
' DataRow (mDataRow), shaped by mDataTableInit and read and written through typed properties. Each
' data method checks mSysArgs.ClientType: one branch hands the work to DalvaVanProvider, and the
' other builds SQL and runs it through mDb and the Torvovia.Core.Data helpers inside
' mDbTransaction. A direct save runs in a fixed order. ValidateRecord and
' ValidateRecordUsingDatabase come first. SaveRecordDbCommandCreate then builds an INSERT or a
' timestamp-guarded UPDATE, and the new id and row version are copied back from output parameters.
' The flags shared with the base class (mbIsNew, OldId, RecordIsDeleted) are reset by AddNew,
' Clone and RecordData and advanced by SaveRecord, so the next save picks the right statement.
' FilterArguments carries every query condition, and its constructor always adds a default
' DeletedDate parameter.
#Region "Imports"

Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports DorleZa.Interfaces
Imports System.Text
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

#End Region

''' <summary>
''' A sub-variety record held in a single DataRow. Saves use ConcurTimeStamp for optimistic
''' concurrency, and codes must be unique within a variety. Web and LightSwitch clients route data
''' operations through DalvaVanProvider, while other clients run the SQL here directly.
''' </summary>
<DataContract>
Public Class SubVariety
    Inherits BaseBusinessClass
    Implements ICharacteristicType

#Region "Constants"
    ''' <summary>
    ''' Column name used both as DisplayMember and as the DataRow key behind DescriptionField, so
    ''' the description property and list binding read the same column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SubVarietyDescription"
    ''' <summary>
    ''' Returned by DisplayClassName and copied into ClassNameAsWords by NewCommon, so it also
    ''' appears in the failed-open and failed-delete messages built from ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText As String = "Sub Variety"
    ''' <summary>
    ''' Schema-qualified table name passed with every column to SetFilter, GetFilterValue and
    ''' SetDateRange, and returned by TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SubVariety]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports the loaded row version no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base query for ListAsDataTable on the direct path; the bracketed aliases become the
    ''' DataTable column names, and the WHERE built from the filter is supplied separately to
    ''' CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SubVarietyId, SubVarietyCode As [Sub Variety Code], SubVarietyDescription As [Sub Variety Description] FROM [dbo].[SubVariety]"
    ''' <summary>
    ''' Used only when OptionalStringArgument is empty; the leading space keeps it apart from the
    ''' preceding clause text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubVarietyDescription"
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' The transaction overloads let the object join a caller's DbTransaction; the Variety,
    ''' SubVarietyGroup and list methods pass mDbTransaction on to every object they create.
    ''' </summary>
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region "Filter Arguments Class"

    ''' <summary>
    ''' Typed filter builder for this table: each setter stores a condition on one column through
    ''' SetFilter, with the SQL comparison given as the optional index argument. Each getter reads
    ''' the stored value back with 0, "" or Nothing as the fallback.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' The arithOperator index picks the comparison. For example, filterArgs.Id("&lt;&gt;") = 5
        ''' asks for rows whose SubVarietyId differs from 5, as ValidateRecordUsingDatabase does to
        ''' leave out the current record.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(value As String)
                ' Codes are filtered as DbType.AnsiString; a "Like" operator with % wildcards
                ' around the value gives a contains search, as the FetchList remarks show.
                SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The ...ByVarietyId, ...BySubVarietyGroupId and ...ByDeletedDate helpers set this with
        ''' "&gt;=" to keep rows whose DeletedDate is on or after the date passed in.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to condition on DeletedDate in one call instead of two operator-indexed
        ''' assignments.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Byte-array condition used by IsTimeStampCurrent together with Id to look for the exact
        ''' row version held in memory.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property SubVarietyGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyGroupId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SubVarietyGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every new instance starts with a default DeletedDate parameter from the base class.
        ''' Callers that do not call ClearFilterParameters keep it alongside their own conditions.
        ''' These include DeleteAllRecords, SubVarietys(), the ...ByVarietyId helpers and
        ''' GetDeleteFilterArguments when EnforceDelete is off.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#Region "Field Names"
    ''' <summary>
    ''' Column-name constants shared by InitDataRow, GetFieldNames, GetOpenRecordSelect and
    ''' FetchListTestUnique; Id and SubVarietyId both hold the key column so either name can be
    ''' used.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SubVarietyId"
        Public Const SubVarietyId As String = "SubVarietyId"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SubVarietyGroupId As String = "SubVarietyGroupId"
        ''' <summary>
        ''' Returned by GetOpenRecordSelect; it reads the same eight columns that mDataTableInit
        ''' defines, so each column read has a matching column in mDataRow.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SubVarietyId, SubVarietyCode, SubVarietyDescription, VarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SubVarietyGroupId FROM [dbo].[SubVariety]"
        ''' <summary>
        ''' Follows the column order of mDataTableInit; InitDataRow passes this list to the base
        ''' overload as the set of fields to fill.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {SubVarietyId, SubVarietyCode, SubVarietyDescription, VarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SubVarietyGroupId}
        End Function
    End Class
#End Region

#Region "Class Methods"
    ''' <summary>
    ''' Lets base-class code that only knows IFilterArguments create a filter for this table,
    ''' already carrying the default DeletedDate condition.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New SubVariety.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a member found by reflection to its column so filter expressions written against
    ''' properties become column conditions; the ID property maps to SubVarietyId and the other
    ''' listed names are returned unchanged. Any other name, including Variety and SubVarietyGroup,
    ''' throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "SubVarietyId"
            Case "SubVarietyCode", "VarietyId", DISPLAY_FIELDNAME
                Return m.Name
            Case "DeletedDate", "CreatedDateTime", "ConcurTimeStamp", "SubVarietyGroupId"
                Return m.Name
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public ReadOnly Property DisplayClassName() As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property
    ''' <summary>
    ''' Always False for this type, so base-class code checking this flag does not offer the generic
    ''' UI for it.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription()
    End Function

    ''' <summary>
    ''' Yields just the stored SubVarietyCode, for example "AB12"; ToString returns the same text,
    ''' so debug output and bound lists that call ToString show the code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim b As New System.Text.StringBuilder
            If b.Length > 0 Then
                b.Append(", ")
            End If
            b.Append(SubVarietyCode)
            Return b.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the code as the find member, while DisplayMember names the description column and
    ''' ValueMember the id column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String Implements ICharacteristicType.FindMember
        Get
            Return "SubVarietyCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return "SubVarietyId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SubVarietyId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String Implements ICharacteristicType.TableName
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
    ''' Returns the id as an Object, with DBNull read as 0; a new row already holds 0 from the
    ''' column default, so an unsaved record and a null id both read as 0.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("SubVarietyId")) Then
                Return 0
            Else
                Return mDataRow("SubVarietyId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If (value Is Nothing) OrElse IsDBNull(value) Then
                mDataRow("SubVarietyId") = DBNull.Value
            Else
                mDataRow("SubVarietyId") = value
            End If
        End Set
    End Property
    <DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, "SubVarietyCode"),
    StringLength(20),
    Required(ErrorMessage:="Code is required")>
    Public Property SubVarietyCode() As String
        Get
            ' CStr of DBNull throws InvalidCastException, so this depends on the "" column default
            ' for new rows and on stored rows having a non-null code.
            Return CStr(mDataRow("SubVarietyCode"))
        End Get
        Set(value As String)
            ' Trim removes leading and trailing spaces, so "  AB12 " is stored, validated and
            ' checked for uniqueness as "AB12"; Trim(Nothing) gives "", which ValidateRecord
            ' reports as missing.
            mDataRow("SubVarietyCode") = Trim(value)
        End Set
    End Property
    <DisplayName("Description"),
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    StringLength(50),
    Required(ErrorMessage:="Description is required")>
    Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            ' Trimmed the same way as the code; an all-space description becomes "" and fails
            ' ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
    <DisplayName("Variety"),
    RadPropertyKey(TABLE_NAME, "VarietyId"),
    Required(ErrorMessage:="Variety is required"),
    UIHint("DDLVarietys"),
    RadListFilterAttribute(True)>
    Public Property VarietyId() As Integer
        Get
            ' A new row holds the column default -1 until assigned; the Variety property treats -1
            ' as "no variety" and returns a blank new Variety instead of opening one.
            Return CInt(mDataRow("VarietyId"))
        End Get
        Set(value As Integer)
            mDataRow("VarietyId") = value
        End Set
    End Property
    ''' <summary>
    ''' Cached related Variety object, reused across reads and reloaded only when VarietyId no
    ''' longer matches its ID.
    ''' </summary>
    Dim _variety As Variety
    Public ReadOnly Property Variety() As Variety
        Get
            ' The first read creates the Variety with this object's system arguments and
            ' transaction and puts it in new-record state before the id comparison below.
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                ' Example: with VarietyId 12 and a cached Variety whose ID is 7, record 12 is
                ' opened; with VarietyId -1 the cached object is reset through AddNew instead.
                If CInt(.ID) <> VarietyId Then
                    If VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim g As IMethodResult
                        g = .OpenRecord(VarietyId)
                        If g.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is dropped before throwing, so the next read builds a new
                            ' object instead of reusing the one whose open failed.
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & g.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property
    <DisplayName("Deleted Date"),
        RadPropertyKey(TABLE_NAME, "DeletedDate"),
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate of DBNull throws; new rows get EmptyDateValue from both the column default and
            ' AddNew.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            ' Nothing for a Date is DateTime.MinValue, so assigning it is treated as assigning
            ' EmptyDateValue; any other date sets RecordIsDeleted to True.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get

            ' Read-only here. AddNew sets it in memory, but CreatedDateTime is not among the
            ' INSERT columns, so the stored value is the one read back when a record is opened.
            ' DBNull reads as Nothing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Holds the row version from the last open or save. It goes into the UPDATE's WHERE
            ' clause, so a stale value makes the update match no row.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    <DisplayName("Group"),
    RadPropertyKey(TABLE_NAME, "SubVarietyGroupId"),
    Required(ErrorMessage:="Group is required"),
    UIHint("DDLSubVarietyGroups"),
    RadListFilterAttribute(True)>
    Public Property SubVarietyGroupId() As Integer
        Get
            ' Like VarietyId, a new row holds -1 here, which the SubVarietyGroup property treats
            ' as "no group".
            Return CInt(mDataRow("SubVarietyGroupId"))
        End Get
        Set(value As Integer)
            mDataRow("SubVarietyGroupId") = value
        End Set
    End Property
    Dim _subVarietyGroup As SubVarietyGroup
    ''' <summary>
    ''' Same caching, -1 handling and reload-on-mismatch rules as Variety, keyed on
    ''' SubVarietyGroupId.
    ''' </summary>
    Public ReadOnly Property SubVarietyGroup() As SubVarietyGroup
        Get
            If _subVarietyGroup Is Nothing Then
                _subVarietyGroup = New SubVarietyGroup(mSysArgs, mDbTransaction)
                _subVarietyGroup.AddNew()
            End If
            With _subVarietyGroup
                If CInt(.ID) <> SubVarietyGroupId Then
                    If SubVarietyGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim g As IMethodResult
                        g = .OpenRecord(SubVarietyGroupId)
                        If g.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _subVarietyGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & g.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _subVarietyGroup
        End Get
    End Property
    ''' <summary>
    ''' Initialize this instance for a new SubVariety record
    ''' </summary>
    Public Overrides Sub AddNew()

        ' Resets the shared flags before building a fresh row. mbIsNew makes the next save an
        ' INSERT, and OldId 0 means there is no stored row. The new DataRow takes the
        ' mDataTableInit defaults: id 0, empty strings and -1 foreign keys.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        'Set any non-null database default values
        mDataRow("CreatedDateTime") = DateTime.Now
        ' Matches the column default and agrees with RecordIsDeleted = False above, so the new
        ' record counts as not deleted.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. All field values stay, but the id and OldId
    ''' become 0 and mbIsNew is set, so the next save INSERTs a new row. The INSERT returns that
    ''' row's own ConcurTimeStamp.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("SubVarietyId") = 0
    End Sub


    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull counts as "no id" and returns False without a query; any other value is checked with
    ''' an Id filter built after ClearFilterParameters.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If (IsDBNull(value)) Then
            Return False
        Else
            Dim filterArgs As New SubVariety.FilterArguments
            With filterArgs

                .ClearFilterParameters()
                .Id("=") = value
                Return RecordExists(filterArgs)
            End With
        End If
    End Function

    ''' <summary>
    ''' Uses a temporary SubVariety only for its table schema. A blank row from that table lets the
    ''' base overload fill the caller's row with every column in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Create a SubVariety instance so we can create a dataRow with all the fields
        Dim tempSubVariety As New SubVariety(mSysArgs, mDbTransaction)
        Dim tempDataRow As DataRow = tempSubVariety.mDataTable.NewRow
        InitDataRow(dataRow, tempDataRow, FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' Calls the generic base lookup with Integer, matching the Int32 SubVarietyId column.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Open a SubVariety record
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
        ' CInt(value) = Nothing compares with 0, so an id of 0, or a value converting to 0, fails
        ' without touching the database; a value that cannot convert to Integer throws
        ' InvalidCastException.
        If CInt(value) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New SubVariety.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                Return OpenRecordByFilterArguments(filterArgs)
            End With
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches on code only. Uniqueness is enforced per VarietyId, so the same code may exist in
    ''' more than one row.
    ''' </summary>
    Public Function OpenRecordBySubVarietyCode(ByVal subVarietyCode As String) As IMethodResult
        Dim filterArgs As New SubVariety.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SubVarietyCode = subVarietyCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Returns True if any row in any variety has this code, with ClearFilterParameters called
    ''' before the code condition is set.
    ''' </summary>
    Public Function RecordExistsForSubVarietyCode(ByVal subVarietyCode As String) As Boolean
        Dim filterArgs As New SubVariety.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SubVarietyCode = subVarietyCode
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' The action used for audit and broadcast is chosen from mbIsNew before saving. It is Add for
    ''' a record from AddNew or Clone, and Update for one loaded by OpenRecord.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim zalberexAction As IObjectEvents.zalbeRexAction
        If (mbIsNew) Then
            zalberexAction = IObjectEvents.zalbeRexAction.Add
        Else
            zalberexAction = IObjectEvents.zalbeRexAction.Update
        End If
        ' Web and LightSwitch clients hand the whole save to DalvaVanProvider. None of the
        ' validation, concurrency or uniqueness checks below run on that path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.LightSwitch
                ' The provider writes error text straight into ErrorMessage through the ByRef
                ' argument, and every failed provider save is reported as DataFormatError.
                Dim webResult As New MethodResult
                With webResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then Broadcast(zalberexAction, ID)
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.DataFormatError
                    End If
                End With
                Return webResult
            Case Else
                ' Cleared at the start and set again only when the statement affects no rows, so
                ' callers can tell a reload is needed.
                ReOpenRequired = False
                ' Field checks and database checks (code-plus-variety uniqueness and the
                ' timestamp) go into one list so every problem is reported together; any entry
                ' stops the save before SQL runs.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf (Not HasChanges) Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                Try
                    Dim myDbCommand As DbCommand
                    ' Builds INSERT or UPDATE from mbIsNew and fills the parameters from the
                    ' current property values.
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE affects 0 rows when no row has SubVarietyId = OldId with the
                    ' loaded ConcurTimeStamp. That happens when the row was removed, or when
                    ' another user changed it after the timestamp check in validation.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        'Indicates the underlying record has probably been deleted
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)
                    End If
                    'Note: This will only be called for a new record
                    If mbIsNew Then
                        ' The identity comes from the ReturnId output parameter, set by
                        ' SCOPE_IDENTITY() in the INSERT batch.
                        mDataRow("SubVarietyId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The row version read back by the batch replaces the old one, so the next
                        ' UPDATE's WHERE matches the stored row.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' AcceptChanges discards the DataRow's original values and marks it Unchanged;
                    ' it follows the audit call, so the audit runs while those original values
                    ' still exist.
                    SaveRecordAudit(zalberexAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(zalberexAction, ID)
                    ' OldId becomes the saved id, the new identity after an insert, so the next
                    ' UPDATE's WHERE targets this row.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception, including a failed ReturnId cast, is returned as a failed
                    ' result rather than thrown; mbIsNew and OldId change only after success, so a
                    ' retry repeats the same kind of statement.
                    result = New MethodResult("Error Saving Sub Variety", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' One branch hands the whole operation to the provider. The other adds rows for checked values
    ''' and deletes rows for unchecked ones, stopping at the first failed result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.LightSwitch
                Dim webResult As New MethodResult
                With webResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.DataFormatError
                    End If
                End With
                Return webResult
            Case Else

                ' CInt throws InvalidCastException for values that do not convert to Integer;
                ' nothing here catches it.
                Dim parentIdInteger As Integer = CInt(parentId)
                Dim value As Integer
                Dim filterArgs As New SubVariety.FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        value = CInt(checkedValues(i))
                        .ClearFilterParameters()

                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        End If
                    Next
                    ' Each unchecked id that still exists is deleted with EnforceDelete set, with
                    ' broadcasting off and warnings ignored.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        value = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = value
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function
    Public Overloads Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' The statement kind follows mbIsNew while the timestamp parameter direction follows
    ''' bIsInsert; SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' One batch inserts the row, then reads the new identity and the database-generated
    ''' ConcurTimeStamp into output parameters; CreatedDateTime and ConcurTimeStamp are left out of
    ''' the column list.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[SubVariety](")
        sSql.Append("SubVarietyCode")
        sSql.Append(", SubVarietyDescription")
        sSql.Append(", VarietyId")
        sSql.Append(", DeletedDate")
        sSql.Append(", SubVarietyGroupId")
        sSql.Append(") VALUES(")
        sSql.Append(" @SubVarietyCode")
        sSql.Append(", @SubVarietyDescription")
        sSql.Append(", @VarietyId")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @SubVarietyGroupId")
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SubVariety] WHERE SubVarietyId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function


    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE uses OldId and the
    ''' in-memory timestamp, so a row changed since it was loaded matches nothing.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("UPDATE [dbo].[SubVariety] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())

        sSql.Append(" WHERE SubVarietyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT refreshes the output parameters with the stored row's current
        ' ConcurTimeStamp, and it runs even when the UPDATE matched nothing.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SubVariety] WHERE SubVarietyId=@WhereId")


        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId is OldId rather than ID, so the row that was loaded is the one updated.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    ''' <summary>
    ''' INSERT and UPDATE share these named parameters. The ConcurTimeStamp parameter is added
    ''' directly as a SqlParameter so its direction and binary size can be set by hand, which means
    ''' the command must be a SqlCommand.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "SubVarietyCode", DbType.String, SubVarietyCode)
        myDb.AddInParameter(myDbCommand, "SubVarietyDescription", DbType.String, DescriptionField)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "SubVarietyGroupId", DbType.Int32, SubVarietyGroupId)
        Dim concurParam As System.Data.SqlClient.SqlParameter
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            concurParam = .Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        End With
        ' On insert the parameter is output only, filled by the SELECT after the INSERT. On update
        ' the loaded timestamp goes in for the WHERE and the refreshed one comes back out.
        If bIsInsert Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            concurParam.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output for both statements: the new identity on insert and @WhereId on
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Validate the SubVariety record entry. 
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks fields only, with no database access. VarietyId = Nothing and SubVarietyGroupId =
        ' Nothing compare with 0, so 0 is rejected as missing.
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(SubVarietyCode) Then
            errors.Add(New ValidateRecordResult("SubVarietyCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(DescriptionField) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        If VarietyId = Nothing Then
            errors.Add(New ValidateRecordResult("VarietyId", "Variety must be specified."))
        End If
        If SubVarietyGroupId = Nothing Then
            errors.Add(New ValidateRecordResult("SubVarietyGroupId", "Group must be specified."))
        End If

        Return errors
    End Function
    ''' <summary>
    ''' Builds an Id-plus-ConcurTimeStamp filter from OldId and the in-memory timestamp and passes
    ''' it to the base overload; for a new record OldId is 0.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim arglist As New FilterArguments
        With arglist
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(arglist)
        End With
    End Function


    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" passes this check
    ''' and reaches OpenRecord, which rejects anything converting to 0. A Nothing value throws
    ''' NullReferenceException here.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where SubVarietyId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.LightSwitch
                Dim webResult As IMethodResult = New MethodResult
                With webResult
                    ' The provider receives EnforceDelete and ignoreWarnings, and the delete is
                    ' broadcast only when the provider reports success.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.DataFormatError
                    End If
                End With
                Return webResult
            Case Else
                Try
                    Dim result As IMethodResult = OpenRecord(value)
                    ' A record that opened and whose DeletedDate is earlier than the server date
                    ' is treated as already deleted, so Successful is returned with no change
                    ' unless EnforceDelete is set. Example: deleted last month, EnforceDelete
                    ' False, returns at once.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not EnforceDelete) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    ' A failed open is returned only after the already-deleted shortcut above has
                    ' been checked.
                    If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then Return result
                    ' DeleteRecordOK is always called with True for ignoreWarnings here, whatever
                    ' the caller passed.
                    result = DeleteRecordOK(value, True)
                    If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then Return result
                    ' Child handling runs before the row's own statement; for this type
                    ' DeleteChildren returns Successful without doing anything.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then Return result
                    Dim filterArgs As New SubVariety.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' The statement comes from the base CreateDeleteDbCommand with an Id
                        ' filter; its affected-row count is not checked.
                        Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                        End Using
                    End With
                    ' RecordIsDeleted, the audit and the broadcast happen only after the statement
                    ' ran without an exception.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' Exceptions come back as failed results rather than being rethrown, so
                    ' callers must check Result.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                        Dim sqlex As System.Data.SqlClient.SqlException = CType(ex, System.Data.SqlClient.SqlException)
                        ' SqlExceptions with this error number are reported through the foreign key
                        ' message builder. All other exceptions get the generic message below.
                        If sqlex.Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Sub Variety' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function




    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.LightSwitch
                ' The provider fills the result's ErrorMessage and WarningMessage through ByRef
                ' arguments; a False return gives Fail.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result
            Case Else

                Dim objectDescr As String = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Successful
                    Return result
                End If
        End Select
    End Function
    ''' <summary>
    ''' Delegates to the base bulk delete with a fresh SubVariety built from mSysArgs alone, with no
    ''' transaction argument.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New SubVariety(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses a filter holding only the constructor's default DeletedDate parameter, with
    ''' broadcasting and ignore-warnings both False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New SubVariety.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Returns Successful, so DeleteRecord always continues past its child-deletion step.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Sub Variety", ex)
        End Try
    End Function
    ''' <summary>
    ''' Starts from a new filter and calls ClearFilterParameters only when EnforceDelete is set;
    ''' otherwise the constructor's default DeletedDate parameter stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As SubVariety.FilterArguments
        Dim filterArgs As New SubVariety.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes the rows whose VarietyId matches, using the filter from GetDeleteFilterArguments;
    ''' broadcasting and warnings follow the caller's flags.
    ''' </summary>
    Public Function DeleteRecordsByVarietyId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As SubVariety.FilterArguments = GetDeleteFilterArguments()
        filterArgs.VarietyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same as DeleteRecordsByVarietyId, keyed on SubVarietyGroupId.
    ''' </summary>
    Public Function DeleteRecordsBySubVarietyGroupId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As SubVariety.FilterArguments = GetDeleteFilterArguments()
        filterArgs.SubVarietyGroupId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Works on a separate instance, so this object's loaded record and flags are left alone. It
    ''' opens the row, clears DeletedDate and saves, throwing InvalidOperationException with the
    ''' result's message if either step fails.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub 'no changes required
        Dim tempSubVariety As New SubVariety(mSysArgs, mDbTransaction)
        Dim result As IMethodResult
        result = tempSubVariety.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        ' The stored deletion time minus one minute (10:30 becomes 10:29) is what
        ' ReActivateChildRecords receives.
        Dim originalDeletedDate As DateTime = tempSubVariety.DeletedDate.AddMinutes(-1)
        tempSubVariety.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save runs full validation, so another row with the same code and variety blocks
        ' reactivation, whether or not that row is deleted.
        result = tempSubVariety.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Empty: no child records are reactivated for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub
    ''' <summary>
    ''' Uses a new filter with its default DeletedDate parameter and loads each row into its own
    ''' SubVariety sharing this object's system arguments and transaction.
    ''' </summary>
    Public Function SubVarietys() As IQueryable(Of SubVariety)

        Return SubVarietys(New SubVariety.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the select directly with no client-type check. The result is an in-memory array wrapped
    ''' by AsQueryable, so LINQ operators applied to it run in memory, not in SQL.
    ''' </summary>
    Private Function SubVarietys(filterArgs As IFilterArguments) As IQueryable(Of SubVariety)

        Dim list As New List(Of SubVariety)
        Dim rows As DataTable
        Dim sqlText As String = "SELECT  SubVarietyId, SubVarietyCode, SubVarietyDescription, VarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SubVarietyGroupId FROM [dbo].[SubVariety]"
        Dim orderBySql As String = String.Empty
        ' The ORDER BY is empty, so rows come back in whatever order the database returns.
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlText, orderBySql)
            rows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In rows.Rows
            Dim obj As New SubVariety(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)

        Next

        Return list.ToArray.AsQueryable()
    End Function
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New SubVariety.FilterArguments)
    End Function
    ''' <summary>
    ''' On the direct path only an empty OptionalStringArgument is supported and anything else
    ''' throws NotImplementedException; the provider path receives the filter unchanged.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.LightSwitch
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim sqlText As String
                Dim orderBySql As String
                Dim groupBySql As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlText = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE is built from the filter arguments and handed to CreateCommand with
                ' the base SELECT, ORDER BY and an empty GROUP BY.
                Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlText, whereSQL, orderBySql, groupBySql)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable Implements ICharacteristicType.FetchListForComboControl

        Return FetchListForComboControl(New SubVariety.FilterArguments)
    End Function
    ''' <summary>
    ''' The combo list returns ID, Code, Description and the parent Variety's description, ordered
    ''' by variety description. The INNER JOIN leaves out any sub variety whose VarietyId has no
    ''' Variety row. Other OptionalStringArgument values throw.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlText As String
        Dim orderBySql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                sqlText = "SELECT  [dbo].[SubVariety].SubVarietyId As [ID], [dbo].[SubVariety].SubVarietyCode AS [Code] FROM [dbo].[SubVariety]"
                orderBySql = " ORDER BY [dbo].[SubVariety].SubVarietyCode ASC"
                sqlText = "SELECT  [dbo].[SubVariety].SubVarietyId As [ID], [dbo].[SubVariety].SubVarietyCode AS [Code], [dbo].[SubVariety].SubVarietyDescription AS [Description], [dbo].[Variety].VarietyDescription AS [Variety] FROM [dbo].[SubVariety] INNER JOIN Variety ON SubVariety.VarietyId = Variety.VarietyId"
                orderBySql = " ORDER BY [dbo].[Variety].VarietyDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlText, whereClause, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Looks for another row in the table with the same code after passing the column name through
    ''' GetMappedFieldNames; VarietyId is not part of this check.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueFields() As String = {FieldNames.SubVarietyCode}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function
    ''' <summary>
    ''' Fetches a SubVariety record list for Dropdown lists and listboxes
    ''' 
    ''' The second column of data will be displayed in the viewing control.
    ''' A third and subsequent columns can also be returned but these are used for identification only and are not displayed in the viewing control.
    ''' 
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments used when fetching the SubVariety data list. 
    '''<example>The following example shows how to fetch a list used for Radio Listbox or Combo controls
    '''<code>SubVarietyObject.FetchList(New SubVariety.FilterArguments)</code></example> 
    '''
    ''' The following are some other examples of how you may need to filter the list (Note: each filter argument has a corresponding class property name. Type SubVariety.FilterArguments and select the period '.' to display the list of named arguments):
    ''' <example>The following creates a filter argument using a named constructor.
    ''' <code>Dim filterArgs As New SubVariety.FilterArguments With {.SubVarietyCode = "Bananas"}</code></example> 
    ''' 
    ''' <example>The following creates a filter argument using using a named constructor using the 'Like Arithmetic operator' (ie, the parameter value contains the containsValue).
    ''' <code>Dim filterArgs As New SubVariety.FilterArguments With {.SubVarietyCode("Like") = "%" & containsValue & "%"}</code></example> 
    ''' 
    ''' <example>The following creates a filter argument based on one criteria, if a value is provided. 
    ''' <code>Dim filterArgs As New SubVariety.FilterArguments
    ''' If code.Length > 0 Then filterArgs.SubVarietyCode() = code
    ''' </code></example>
    ''' </param>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a new one carrying the default DeletedDate parameter. The
    ''' INNER JOINs to Variety and SubVarietyGroup leave out rows missing either parent, and both
    ''' parent ids are returned alongside their descriptions.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New SubVariety.FilterArguments
        End If
        Dim sqlText As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlText = "SELECT [dbo].[SubVariety].SubVarietyId AS [ID], [dbo].[SubVariety].SubVarietyCode AS [Code], [dbo].[SubVariety].SubVarietyDescription AS [Description], dbo.Variety.VarietyId, dbo.Variety.VarietyDescription AS [Variety], [dbo].[SubVariety].DeletedDate AS [Deleted Date], [dbo].[SubVariety].ConcurTimeStamp AS [Concur Time Stamp], dbo.SubVarietyGroup.SubVarietyGroupId, dbo.SubVarietyGroup.SubVarietyGroupDescription AS [Group] FROM [dbo].[SubVariety]  INNER JOIN dbo.Variety ON [dbo].[SubVariety].[VarietyId] = dbo.Variety.[VarietyId] INNER JOIN dbo.SubVarietyGroup ON [dbo].[SubVariety].[SubVarietyGroupId] = dbo.SubVarietyGroup.[SubVarietyGroupId]"
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is passed through unchanged; the single-argument overload passes
        ' an empty string.
        Return FetchList(filterArgs, sqlText, whereSQL, orderBySql, groupBySql)
    End Function
    ''' <summary>
    ''' On the direct path no named fetches exist: every fetchName throws NotImplementedException
    ''' naming the runtime type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Dim datSet As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.LightSwitch
                datSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
        Return datSet
    End Function
    ''' <summary>
    ''' On the direct path no method name is recognised, so the result is False with errmsg naming
    ''' the method and runtime type; the provider path returns whatever the provider reports.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Dim success As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.LightSwitch
                success = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        success = False
                End Select
        End Select
        Return success
    End Function
    ''' <summary>
    ''' Same pattern as the string overload, for DataSet payloads.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Dim success As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.LightSwitch
                success = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        success = False
                End Select
        End Select
        Return success
    End Function
    ''' <summary>
    ''' Passes Nothing as the filter, so unlike SubVarietys() no default DeletedDate parameter is
    ''' supplied to CreateCommand.
    ''' </summary>
    Public Function ListAsSubVarietys() As List(Of SubVariety)
        Return ListAsSubVarietys(Nothing)
    End Function

    Private Function ListAsSubVarietys(filterArgs As IFilterArguments) As List(Of SubVariety)

        Dim list As New List(Of SubVariety)
        Dim rows As DataTable
        Dim sqlText As String = "SELECT  SubVarietyId, SubVarietyCode, SubVarietyDescription, VarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SubVarietyGroupId FROM [dbo].[SubVariety]"
        Dim orderBySql As String = String.Empty

        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlText, orderBySql)
            rows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In rows.Rows
            Dim obj As New SubVariety(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next

        Return list

    End Function

    ''' <summary>
    ''' Builds objects from the DataTable that the base FetchListWithProperties returns for the
    ''' requested properties; the CType throws InvalidCastException if that result is not a
    ''' DataTable.
    ''' </summary>
    Public Function ListAsSubVarietysWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of SubVariety)

        Dim list As New List(Of SubVariety)
        Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)


        For Each row As DataRow In dt.Rows
            Dim obj As New SubVariety(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next

        Return list

    End Function
    ''' <summary>
    ''' The ...ByVarietyId helpers share one filter: DeletedDate &gt;= the given date and VarietyId
    ''' equal to the value, plus the constructor's default parameter since nothing is cleared. They
    ''' differ only in result form: IQueryable, DataTable, List or combo table.
    ''' </summary>
    Public Function SubVarietysByVarietyId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of SubVariety)
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return SubVarietys(filterArgs)
    End Function
    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsSubVarietysByVarietyId(ByVal value As Integer, deletedDate As DateTime) As List(Of SubVariety)
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return ListAsSubVarietys(filterArgs)
    End Function
    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Keeps rows whose DeletedDate is on or after the value; passing the first of a month, for
    ''' example, lists rows deleted from then on.
    ''' </summary>
    Public Function SubVarietysByDeletedDate(ByVal value As DateTime) As IQueryable(Of SubVariety)
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return SubVarietys(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsSubVarietysByDeletedDate(ByVal value As DateTime) As List(Of SubVariety)
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsSubVarietys(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Same shape as the ...ByVarietyId helpers, keyed on SubVarietyGroupId.
    ''' </summary>
    Public Function SubVarietysBySubVarietyGroupId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of SubVariety)
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubVarietyGroupId("=") = value
        Return SubVarietys(filterArgs)
    End Function
    Public Function ListAsDataTableBySubVarietyGroupId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubVarietyGroupId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsSubVarietysBySubVarietyGroupId(ByVal value As Integer, deletedDate As DateTime) As List(Of SubVariety)
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubVarietyGroupId("=") = value
        Return ListAsSubVarietys(filterArgs)
    End Function
    Public Function FetchListForComboControlBySubVarietyGroupId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubVarietyGroupId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Counts through the base RecordCount with the same filters the matching list helpers use.
    ''' </summary>
    Public Function RecordCountByVarietyId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountBySubVarietyGroupId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New SubVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubVarietyGroupId("=") = value
        Return RecordCount(filterArgs)
    End Function

#Region "Overides for variables setup in the constructor"
    ''' <summary>
    ''' Runs the base setup first, then sets the display name used in messages and UsesDeletedDate
    ''' so the base class knows this table carries a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' Supplies FieldNames.OpenRecordSelect as the column list read when a record is opened.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#End Region


    ''' <summary>
    '''  Override for RecordData Get and Set methods
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary through DataRowToRecordData each time it is
            ' read.
            RecordData = Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created by NewData before the dictionary is copied in. OldId,
            ' mbIsNew and RecordIsDeleted are then recomputed from the copied values; a dictionary
            ' with SubVarietyId 0, for example, leaves the record new, so the next save INSERTs.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("SubVarietyId")) = Nothing)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Initialise the data table setup
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Defines the in-memory schema for mDataRow. Id 0 reads as unsaved, and -1 in VarietyId
        ' and SubVarietyGroupId makes the related-object properties return blank objects.
        ' CreatedDateTime has no default, so it stays DBNull until AddNew fills it.
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("SubVarietyId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("SubVarietyCode", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("SubVarietyDescription", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("VarietyId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn("SubVarietyGroupId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)
        End With
    End Sub
    ''' <summary>
    ''' Counts rows with the same code and variety but a different id, with ClearFilterParameters
    ''' called first. Example: saving code "A" in variety 3 while row 8 holds "A" in variety 3 adds
    ''' an error unless this record is row 8.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New SubVariety.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SubVarietyCode("=") = SubVarietyCode
            .VarietyId("=") = VarietyId
            ' For a new record ID is 0, so this condition leaves no row out.
            .Id("<>") = ID
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("SubVarietyCode", "A record with this Code and Variety Combination already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
            ' The timestamp check runs on every direct save, including inserts, where OldId is 0.
            If Not IsTimeStampCurrent() Then
                errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the highest row version in the table, with Nothing given to the helper as its
    ''' default. It uses the Database from SystemArguments rather than mDb, so mSysArgs must be a
    ''' SystemArguments instance or the CType throws.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        Dim sql As String = "SELECT MAX(ConcurTimeStamp) FROM SubVariety"
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim myDbCommand As DbCommand = db.GetSqlStringCommand(sql)
            Return Torvovia.Core.Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, myDbCommand, Nothing)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns every row with no filter, no ORDER BY and no client-type check, leaving out
    ''' CreatedDateTime and SubVarietyGroupId.
    ''' </summary>
    Public Function GetSubVarietiesForQuality() As DataTable
        Dim sql As String = "SELECT [SubVarietyId]
      ,[SubVarietyCode]
      ,[SubVarietyDescription]
      ,[VarietyId]
      ,[DeletedDate]
      ,[ConcurTimeStamp]
  FROM [dbo].[SubVariety]"
        Dim dt As DataTable
        Using mDbc As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, Nothing, sql, "")
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, mDbc)
        End Using
        Return dt
    End Function


#End Region
End Class
