' Maps one Season row (code, suffix, start and end dates, Alratra value, soft-delete date,
' creation time, row-version stamp and next lot number) onto a single DataRow that every property
' reads and writes. Loading, saving, deleting and listing branch on the client type. Web and
' WebApi calls go to the provider on the system arguments, while other clients build parameterised
' SQL here. A local save validates the fields, then checks code uniqueness, the row-version stamp
' and date-span overlap against the database, runs an INSERT or UPDATE, and copies the new
' identity and stamp back into the row. OldId, mbIsNew and the stamp column carry state from
' opening to saving and deleting, so an UPDATE targets the key held in OldId. The nested
' FilterArguments and FieldNames types supply the filter parameters and column names that the
' queries use.
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' Business object for one row of [dbo].[Season]. Web and WebApi clients hand reads, saves and
''' deletes to DalvaVanProvider; every other client type runs the SQL built in this class inside
''' mDbTransaction.
''' </summary>
<DataContract()> _
Public Class Season
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.ICharacteristicType

    ''' <summary>
    ''' Used for displaying a list of all objects in this class.  Usually the table's code.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const DISPLAY_FIELDNAME As String = "SeasonCode"
    ''' <summary>
    ''' Readable class name, copied into ClassNameAsWords by NewCommon, returned by DisplayClassName
    ''' and placed in the delete and child-delete error texts.
    ''' </summary>
    Public Const ClassNameToText As String = "Season"
    ''' <summary>
    ''' Bracketed, schema-qualified name given to every FilterArguments parameter and returned by
    ''' TableName; the hand-written SQL strings in this class spell the table name out themselves,
    ''' so renaming the table touches both.
    ''' </summary>
    Public Const TABLE_NAME as String = "[dbo].[Season]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Constant for updates to check if the data has been updated since the row was read and the update request was published.
    ''' This handles problems for when forms remain open for long periods of time and by the time an update occurs the data is stale.
    ''' When different users are using the same data, old data will not overwrite fresher data.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Meant to be used for Combo/List FetchList dataset.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const LIST_SQL As String = "SELECT SeasonId, SeasonCode As [Season Code] FROM [dbo].[Season]"
    ''' <summary>
    ''' Optional ORDER BY statement for Combo/List FetchList dataset.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SeasonCode"

    ''' <summary>
    ''' Create a new Reference FilterArguments object for use with this class.
    ''' Make use of the returned object is optimised auto complete and intellisense features in the IDE.
    ''' So then you can create filter arguments in your calling code with intellisense e.g. FilterArguments.ColumnName = xxx
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the Season-specific subclass, whose constructor has already added the default
        ' DeletedDate parameter, so callers get typed column properties instead of raw parameters.
        Return New Season.FilterArguments
    End Function

    ''' <summary>
    ''' Return this business class' Field Name (database table field name) based on the partial property.
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Translates a property named in a filter expression into its column by comparing m.Name.
        ' Only ID differs from its column (SeasonId); each other listed property shares its
        ' column's name. Any name not listed raises NotSupportedException rather than passing an
        ' unknown column into SQL. Example: a MemberInfo named ID yields SeasonId, and one named
        ' UniqueDescription throws.
        Dim name As String
        Select Case m.Name
            Case "ID" : name = "SeasonId"
            ' DISPLAY_FIELDNAME holds SeasonCode, so this case matches the SeasonCode property and
            ' maps it to the column of the same name.
            Case DISPLAY_FIELDNAME : name = DISPLAY_FIELDNAME
            Case "Suffix" : name = "Suffix"
            Case "StartDate" : name = "StartDate"
            Case "EndDate" : name = "EndDate"
            Case "AlratraSeason" : name = "AlratraSeason"
            Case "DeletedDate" : name = "DeletedDate"
            Case "CreatedDateTime" : name = "CreatedDateTime"
            Case "ConcurTimeStamp" : name = "ConcurTimeStamp"
            Case "NextLotNumber" : name = "NextLotNumber"

            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
        Return name
    End Function


    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        ToString = UniqueDescription
    End Function

    ''' <summary>
    ''' Yields the record's SeasonCode as text; ToString returns the same value, so list controls
    ''' and debugger views show the code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(SeasonCode)
            UniqueDescription = s.ToString
        End Get
    End Property

    ''' <summary>
    ''' SeasonCode is both the search and the display column, while the identity column SeasonId is
    ''' both the primary key and the bound value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.SeasonId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.SeasonId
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

#Region " Public Properties "
    ''' <summary>
    ''' A DBNull key reads as 0, which OpenRecord rejects as unspecified. Setting Nothing or DBNull
    ''' stores DBNull, which therefore also reads back as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.SeasonId)) Then
                ID = 0
            Else
                ID = mDataRow(FieldNames.SeasonId)
            End If

        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.SeasonId) = DBNull.Value
            Else
                mDataRow(FieldNames.SeasonId) = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' The attributes drive the UI label and model validation (required, at most 20 characters).
    ''' The setter trims surrounding spaces, and VB's Trim turns Nothing into an empty string, which
    ''' ValidateRecord then reports as a missing code.
    ''' </summary>
    <System.ComponentModel.DisplayName("Code")> _
    <RadPropertyKey(Season.TABLE_NAME, FieldNames.SeasonCode)> _
    <StringLength(20)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property SeasonCode() As String
        Get
            SeasonCode = mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Optional and capped at 10 characters; stored trimmed like SeasonCode, with the empty string
    ''' from the column default as an accepted value.
    ''' </summary>
    <System.ComponentModel.DisplayName("Suffix")> _
    <RadPropertyKey(Season.TABLE_NAME, FieldNames.Suffix)> _
    <StringLength(10)> _
    Public Property Suffix() As String
        Get
            Suffix = mDataRow(FieldNames.Suffix)
        End Get
        Set(value As String)
            mDataRow(FieldNames.Suffix) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Required on the model. ValidateRecord also rejects Constants.EmptyDateValue here, and
    ''' PlantingUniqueForTimePeriod uses this value as the lower bound when looking for overlapping
    ''' seasons.
    ''' </summary>
    <System.ComponentModel.DisplayName("Start Date")> _
    <RadPropertyKey(Season.TABLE_NAME, FieldNames.StartDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Start Date is required")> _
    Public Property StartDate() As Date
        Get
            StartDate = mDataRow(FieldNames.StartDate)
        End Get
        Set(value As Date)
            mDataRow(FieldNames.StartDate) = value
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord tests only that this differs from Constants.EmptyDateValue; the overlap query
    ''' uses it as the upper bound of this season's span.
    ''' </summary>
    <System.ComponentModel.DisplayName("End Date")> _
    <RadPropertyKey(Season.TABLE_NAME, FieldNames.EndDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="End Date is required")> _
    Public Property EndDate() As Date
        Get
            EndDate = mDataRow(FieldNames.EndDate)
        End Get
        Set(value As Date)
            mDataRow(FieldNames.EndDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Optional, trimmed on set and capped at 20 characters. Beyond the matching filter property
    ''' and the list SQL, nothing here reads it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Alratra")> _
    <RadPropertyKey(Season.TABLE_NAME, FieldNames.AlratraSeason)> _
    <StringLength(20)> _
    Public Property AlratraSeason() As String
        Get
            AlratraSeason = mDataRow(FieldNames.AlratraSeason)
        End Get
        Set(value As String)
            mDataRow(FieldNames.AlratraSeason) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")> _
    <RadPropertyKey(Season.TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            DeletedDate = mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            ' DateTime.MinValue, the value of an unset Date, is normalised to
            ' Constants.EmptyDateValue, so both mean "not deleted", and RecordIsDeleted is kept in
            ' step. Example: assigning Nothing gives MinValue, which is stored as the empty date
            ' and clears RecordIsDeleted; any other value marks the record deleted.
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey(Season.TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so DBNull is possible and reads back as
            ' DateTime.MinValue. AddNew fills it from the client clock, but the INSERT column list
            ' does not send it.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                CreatedDateTime = DateTime.MinValue
            Else
                CreatedDateTime = mDataRow(FieldNames.CreatedDateTime)
            End If

        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes read with the record. The UPDATE's WHERE clause compares them with the
    ''' stored value, and SaveRecord replaces them with the value the database returns so the next
    ''' save matches again. DBNull reads back as Nothing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(Season.TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                ConcurTimeStamp = Nothing
            Else
                ConcurTimeStamp = mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


    ''' <summary>
    ''' Stored without checks. New rows start at 1 from the column default, and both INSERT and
    ''' UPDATE send the current value, so nothing in this class increments it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Next Lot Number")> _
    <RadPropertyKey(Season.TABLE_NAME, FieldNames.NextLotNumber)> _
    Public Property NextLotNumber() As Integer
        Get
            NextLotNumber = mDataRow(FieldNames.NextLotNumber)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.NextLotNumber) = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resets the object to an unsaved record. mbIsNew makes SaveRecord choose INSERT and the save
    ''' action, OldId 0 leaves no existing key, and the row from CreateDataRow replaces the previous
    ''' one, so earlier values are discarded.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' Set defaults.
        mDataRow.Item(FieldNames.CreatedDateTime) = DateTime.Now
        ' DeletedDate starts as the empty date, so the new record is not treated as deleted.
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every field value stays, but mbIsNew, OldId 0
    ''' and SeasonId 0 make the next SaveRecord insert a new row. The copy keeps the original's code
    ''' and dates, so ValidateRecordUsingDatabase rejects it (duplicate code, overlapping span)
    ''' until both are changed.
    ''' </summary>
    Public Overrides Sub Clone()
        ' Let the selection screen know a new object is created.
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.SeasonId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Return True if a record matches the given value, else returns False.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull key counts as not found without any query. Any other value is converted by the
        ' Integer Id filter property and checked through the filter overload.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
                Return RecordExists(filterArgs)
            End With
        End If
    End Function


    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throw-away Season on the same arguments and transaction is built only to get a row
        ' with mDataTableInit's schema and defaults. The base overload then initialises dataRow
        ' from that template across the full FieldNames list.
        Dim newTemplateDataRow As System.Data.DataRow = New Season(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newTemplateDataRow, Season.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Looks up the SeasonId for a code through the base generic helper, typed as Integer to match
    ''' the identity column.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so both Nothing and 0 are refused as Invalid before any
        ' query; a non-numeric value makes CInt throw instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        End If

        ' else
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

#Region " Filter Arguments "

    ''' <summary>
    ''' Typed filter builder. Each property setter records one parameter (table, column, DbType,
    ''' value, operator) through SetFilter, and each getter reads it back with a type default. The
    ''' optional index argument chooses the comparison. Example: .Id("&lt;&gt;") = 5 adds SeasonId
    ''' &lt;&gt; 5, and reading .Id with no Id filter set gives 0.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Overloads the base Id so the value is sent as Int32 against SeasonId; the getter falls
        ''' back to 0.
        ''' </summary>
        Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Id = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SeasonId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SeasonCode(Optional arithOperator As String = "=") As String
            Get
                SeasonCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.SeasonCode, "")
            End Get
            Set(value As String)
                ' Sent as AnsiString, so the code is compared as a non-Unicode string parameter.
                SetFilter(TABLE_NAME, FieldNames.SeasonCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Suffix(Optional arithOperator As String = "=") As String
            Get
                Suffix = GetFilterValue(Of String)(TABLE_NAME, FieldNames.Suffix, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Suffix, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property StartDate(Optional arithOperator As String = "=") As Date
            Get
                StartDate = GetFilterValue(Of Date)(TABLE_NAME, FieldNames.StartDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.StartDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds on StartDate in one call through the base SetDateRange, instead of a
        ''' single value and operator; the other RangeSet methods do the same for their columns.
        ''' </summary>
        Public Sub StartDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.StartDate, fromDate, toDate)
        End Sub

        Public Property EndDate(Optional arithOperator As String = "=") As Date
            Get
                EndDate = GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EndDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.EndDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EndDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.EndDate, fromDate, toDate)
        End Sub

        Public Property AlratraSeason(Optional arithOperator As String = "=") As String
            Get
                AlratraSeason = GetFilterValue(Of String)(TABLE_NAME, FieldNames.AlratraSeason, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AlratraSeason, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                DeletedDate = GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                CreatedDateTime = GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary parameter that IsTimeStampCurrent uses to match the row-version bytes exactly.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                ConcurTimeStamp = GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property NextLotNumber(Optional arithOperator As String = "=") As Integer
            Get
                NextLotNumber = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.NextLotNumber, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.NextLotNumber, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new FilterArguments begins with this parameter. Methods here that build a specific
        ''' filter call ClearFilterParameters first, while DeleteAllRecords, ListAsDataTable(),
        ''' FetchListForComboControl(), Seasons() and the ByDeletedDate helpers keep it.
        ''' </summary>
        Public Sub New()
            ' Add filter arguments which need to be ignored when a record id has been selected from a dropdown
            ' so that soft deleted records can be accessed.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Column-name constants shared by the row schema, the filters and the SQL. Id and SeasonId
    ''' name the same column; ToArray lists each column once, using Id for the key, in the same
    ''' order as OpenRecordSelect.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "SeasonId"

        Public Const SeasonId As String = "SeasonId"
        Public Const SeasonCode As String = "SeasonCode"
        Public Const Suffix As String = "Suffix"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const AlratraSeason As String = "AlratraSeason"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const NextLotNumber As String = "NextLotNumber"

        ''' <summary>
        ''' Full-column select returned by GetOpenRecordSelect; its columns line up with
        ''' mDataTableInit, so an opened row fills every property.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SeasonId, SeasonCode, Suffix, StartDate, EndDate, AlratraSeason, DeletedDate, CreatedDateTime, ConcurTimeStamp, NextLotNumber FROM [dbo].[Season]"

        Public Shared Function ToArray() As String()
            Dim FieldNames() As String = {Id, SeasonCode, Suffix, StartDate, EndDate, AlratraSeason, DeletedDate, CreatedDateTime, ConcurTimeStamp, NextLotNumber}
            Return FieldNames
        End Function
    End Class

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code alone. When several rows or a soft-deleted row match, the outcome is whatever
    ''' OpenRecordByFilterArguments does with that filter.
    ''' </summary>
    Public Function OpenRecordBySeasonCode(seasonCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SeasonCode() = seasonCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Tests existence by code with no Id exclusion, so a saved record finds itself.
    ''' ValidateRecordUsingDatabase adds Id &lt;&gt; current ID for exactly that reason.
    ''' </summary>
    Public Function RecordExistsForSeasonCode(seasonCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SeasonCode() = seasonCode
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The audit and broadcast action is fixed from mbIsNew before anything runs, because mbIsNew
    ''' is cleared at the end of a successful save. The first save of a record is announced as save
    ''' and later ones as update.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction, errors As List(Of IValidateRecordResult)
        Dim mr As IMethodResult = New MethodResult

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.save
        Else
            action = IObjectEvents.zalbeRexAction.update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Dim mResult As New MethodResult
                ' The provider fills mResult.ErrorMessage on failure. None of the local
                ' validation, concurrency or write-back steps below run on this path, and only
                ' success broadcasts.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    mResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                result = mResult

            Case Else
                ' ReOpenRequired is cleared first and set again only when the statement changes no
                ' row, so callers can tell a stale record apart from other failures.
                ReOpenRequired = False
                ' Field checks run first and the database checks append to the same list, so the
                ' caller receives every problem at once and nothing is written while any remain.
                ' Validation comes before the HasChanges test, so an unchanged record with a
                ' duplicate code still fails.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' An unchanged row returns Successful without touching the database, the audit or
                ' the broadcast.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                Dim myDbCommand As DbCommand
                Try
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' ExecuteNonQuery reports rows changed by the INSERT or UPDATE. For an update,
                    ' 0 means no row had both OldId and the stamp read earlier, so the row was
                    ' removed or saved by someone else since it was read.
                    Dim rowsUpdatedCount As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    If rowsUpdatedCount = 0 Then
                        ' User attempted to delete or update a row that does not exist no longer exists or has been modified.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' The identity comes back through the ReturnId output set from
                        ' SCOPE_IDENTITY. It is written before AcceptChanges so the stored row
                        ' holds its real key.
                        mDataRow.Item(FieldNames.SeasonId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' Set the time stamp info from the database
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' The new stamp replaces the one read at open time, so the WHERE
                        ' ConcurTimeStamp of an immediate second save matches the row again.
                        mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                    End If

                    ' Auditing follows the successful write. AcceptChanges then marks the DataRow
                    ' Unchanged, closing this set of edits before the broadcast.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(action, ID)

                    ' OldId now follows the saved key, so the next UPDATE's WHERE targets this
                    ' row, including one that was just inserted.
                    OldId = ID
                    ' i.e. OpenRecord can now only be called with the current ID.
                    mbIsNew = False
                    mr.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Any exception becomes a failed result instead of propagating. When it
                    ' happens before AcceptChanges, the row keeps its pending edits and mbIsNew,
                    ' so the same save can be retried.
                    mr = New MethodResult("Error Saving Season", ex)
                End Try

                result = mr
        End Select

        Return result
    End Function


    ''' <summary>
    ''' Web and WebApi clients pass every argument to the provider. Other clients work through the
    ''' checked array and then the unchecked array, returning the first unsuccessful result and
    ''' leaving earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Dim mResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                                                                checkedValues, unCheckedValues, optionalArgument, mResult.ErrorMessage) Then
                    mResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mResult

            Case Else
                ' Potential Checked List items could exceed 100's of thousands.
                ' Cannot open each Checked List Child object if using Checked List objects it would just take too long.  Use direct SQL instead of objects.
                Dim listId As Integer = parentId
                Dim filterArgs As New FilterArguments
                With filterArgs
                    Dim intVal As Integer
                    ' For each checked value the filter is cleared and tested. When RecordExists
                    ' finds no match, a new default record is added and saved without
                    ' broadcasting.
                    For i As Integer = 0 To checkedValues.Length - 1
                        intVal = checkedValues(i)
                        .ClearFilterParameters()

                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        End If

                    Next i

                    ' Each unchecked value is matched by Id, and an existing row is deleted with
                    ' EnforceDelete set and warnings ignored. EnforceDelete stays True on this
                    ' instance afterwards, which later DeleteRecord calls on it will see.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        intVal = unCheckedValues(i)
                        .ClearFilterParameters()
                        .Id = intVal

                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        End If

                    Next i
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

#Region " Generated by CodeBee Mar-15-2011 12:11:33 PM "


    ''' <summary>
    ''' Create a SqlServer Command for insert or update SQL.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        ' The statement is chosen from mbIsNew, while the stamp parameter's direction follows
        ' bIsInsert. SaveRecord passes mbIsNew for both, which keeps the two in step.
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
    ''' Create a SQL Server Command for insert SQL.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        ' Only the seven editable columns are sent. SeasonId is the identity, and CreatedDateTime
        ' and ConcurTimeStamp are not in the column list.
        Dim sql As New StringBuilder

        sql.Append("INSERT INTO [dbo].[Season](")

        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", Suffix")
        sql.Append(", StartDate")
        sql.Append(", EndDate")
        sql.Append(", AlratraSeason")
        sql.Append(", DeletedDate")
        sql.Append(", NextLotNumber")

        sql.Append(") VALUES(")

        sql.Append(" @SeasonCode")
        sql.Append(", @Suffix")
        sql.Append(", @StartDate")
        sql.Append(", @EndDate")
        sql.Append(", @AlratraSeason")
        sql.Append(", @DeletedDate")
        sql.Append(", @NextLotNumber")

        ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope. The appended
        ' SELECT uses it to fill ReturnId and to read the new row's stamp into @ConcurTimeStamp
        ' for SaveRecord to copy back.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Season] WHERE SeasonId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' Create a SqlServer Command for Update SQL.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE uses both the key
        ' read with the record and its stamp, so an edit based on stale data changes nothing and
        ' SaveRecord reports a concurrency error.
        Dim sql As New StringBuilder, myDbCommand As DbCommand

        sql.Append("UPDATE [dbo].[Season] SET ")
        sql.Append(Me.SaveRecordUpdateSQLGet)
        sql.Append(" WHERE SeasonId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The second statement returns the stamp the update just produced, and echoes WhereId into
        ' ReturnId so both outputs are set for updates as well as inserts.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Season] WHERE SeasonId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId is OldId, the key the record was opened or last saved with, not the in-memory
        ' ID.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand


    End Function

    ''' <summary>
    ''' Add parameters to a SqlServer Command for insert or update SQL.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, _
     ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names must match the @ placeholders in the INSERT text and in the SET list,
        ' and every field is sent on both paths.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, SeasonCode)
        myDb.AddInParameter(myDbCommand, "Suffix", DbType.String, Suffix)
        myDb.AddInParameter(myDbCommand, "StartDate", DbType.DateTime, StartDate)
        myDb.AddInParameter(myDbCommand, "EndDate", DbType.DateTime, EndDate)
        myDb.AddInParameter(myDbCommand, "AlratraSeason", DbType.String, AlratraSeason)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "NextLotNumber", DbType.Int32, NextLotNumber)

        ' Concurrency Check
        Dim parameterConcurTimeStamp As System.Data.SqlClient.SqlParameter
        ' Added directly through SqlClient so its direction can be set per statement, which
        ' requires the command to be a SqlCommand. On insert it is only an output; on update it
        ' carries the read stamp into the WHERE and brings the new stamp back.
        parameterConcurTimeStamp = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            parameterConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            parameterConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parameterConcurTimeStamp.Value = ConcurTimeStamp
        End If

        ' ReturnId is an output on both paths, filled by the SELECT that follows either statement.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " Validation "

    ''' <summary>
    ''' Checks that need no database: an empty or Nothing code, and a start or end date equal to
    ''' Constants.EmptyDateValue, each add one error keyed to its column. The column defaults give
    ''' today and a far-future end date, so a new record fails the date checks only when a date
    ''' holds exactly that empty value.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(SeasonCode) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        If StartDate = Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.StartDate, "Start Date must be specified."))
        If EndDate = Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.EndDate, "End Date must be specified."))

        Return errors
    End Function

    ''' <summary>
    ''' Appends three database checks: another row with the same code (excluding this ID, so a saved
    ''' record does not match itself), a stamp changed since the record was read, and an overlapping
    ''' date span. Each runs its own query, and all three run even after an earlier one has failed.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SeasonCode() = SeasonCode
            .Id("<>") = ID
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME,
                    "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

        If PlantingUniqueForTimePeriod() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.StartDate, "A season already exists in the selected time period."))
        End If
    End Sub

    ''' <summary>
    ''' Passes OldId together with the stamp held in the row to the base overload, so the comparison
    ''' uses the key the record was read under.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        ' Concurrency Check
        ' Verify that the table record has not changed since the datarow was read.
        Dim filterArgs As New Season.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

#End Region

#Region " Deleting "

    ''' <summary>
    ''' Delete the record from the database.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        ' Zero means no record was specified, so the request is refused as Invalid before the
        ' client-type branch.
        If value.Equals(0) = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, _
                                    "Unable to delete " & ClassNameAsWords & " & record where " & _
                                    FieldNames.SeasonId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                result = New MethodResult
                ' EnforceDelete and ignoreWarnings go to the provider along with the record, and
                ' only success broadcasts the delete for the given value.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If

            Case Else
                Try
                    ' Must OpenRecord Ok to ensure it has not already been deleted.
                    result = Me.OpenRecord(value)

                    ' The row is opened first. A DeletedDate earlier than the server date is
                    ' treated as already deleted and returns Successful, unless EnforceDelete
                    ' is set. This test runs only after the open succeeded.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        ' Already deleted.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    ' An open failure is returned as it is, so deleting an id that cannot be
                    ' opened reports the open result. The following DeleteRecordOK call passes
                    ' True, so the caller's ignoreWarnings reaches only DeleteChildren and the
                    ' provider path.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                    ' Make sure user warnings are processed if so desired.
                    result = Me.DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    ' Children are handled before the parent statement, so a child failure stops
                    ' the parent delete. DeleteChildren in this class returns Successful.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                        ' The delete statement comes from the base CreateDeleteDbCommand with an
                        ' Id-only filter, and its row count is not checked.
                        Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    ' RecordIsDeleted, the audit and the broadcast follow only a statement that
                    ' did not throw.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then   ' In English: "DELETE statement conflicted with COLUMN REFERENCE constraint "EntryForeignKeyName"
                        ' Entry being referenced by another table.
                        Dim errorMessage As String = CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message)
                        Return New MethodResult(errorMessage, ex)
                    End If
                    ' Exceptions other than the 547 case are wrapped with the class text and
                    ' message; the 547 case returns the shared foreign-key message instead.
                    result = New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)

                End Try

        End Select

        Return result
    End Function

    ''' <summary>
    ''' Web and WebApi clients get Successful or Invalid from the provider, with its error and
    ''' warning text placed in result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Invalid)


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage,
                                                           result.WarningMessage, ignoreWarnings) Then
                    ' delete is OK.
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ' do what ever is in the result object.
                    result.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return result

            Case Else
                Dim itemDescrip As String = Me.ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then Return result
                ' The checks run in the order error, ignoreWarnings, warning, so with
                ' ignoreWarnings True the answer is Successful unless an error message is present.
                If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                If Len(result.WarningMessage) > 0 Then Return result

                result.Result = IMethodResult.MethodResultStatus.Successful
                Return result

        End Select
    End Function

    ''' <summary>
    ''' The base loop works through a separate Season created from mSysArgs, without passing this
    ''' object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return Me.DeleteRecordsByIds(New Season(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments that holds only the constructor's default DeletedDate parameter,
    ''' with no broadcast and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete all records or none at all.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks>The objects file MUST be updated for each CHILD TABLE.</remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' No child table is handled here, so DeleteRecord moves straight on to the parent row.
        Try
            ' run the child's Delete here or if it is not OK then return a High Warning.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a new FilterArguments. With EnforceDelete set its parameters are cleared; otherwise
    ''' it keeps the constructor's default DeletedDate parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
#End Region

#Region " ReActivate "

    ''' <summary>
    ''' A deleted record needs to be reactivated because a program somewhere is wanting to use it again.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' The parent is opened on a separate Season that shares the arguments and transaction, so
        ' this object's own row is left untouched.
        Dim parentRecord As New Season(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = parentRecord.OpenRecord(value)
        ' Open and save failures surface as InvalidOperationException carrying the result's
        ' message, instead of a returned result.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

        ' The cutoff for ReActivateChildRecords is one minute before the parent's DeletedDate,
        ' captured before the date is cleared. Example: a parent deleted at 10:30 passes 10:29.
        Dim parentRecordDeletedDate As Date = parentRecord.DeletedDate.AddMinutes(-1)
        parentRecord.DeletedDate = Constants.EmptyDateValue
        ' SaveRecord runs the full validation, so reactivation throws if, for example, another
        ' Season row's date span now overlaps this one's.
        result = parentRecord.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

        ReActivateChildRecords(value, parentRecordDeletedDate)
    End Sub

    ''' <summary>
    ''' No child rows are reactivated here; the cutoff date is accepted and not used.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub


#End Region

#Region " List Methods "

#Region " Custom List Methods "

    ''' <returns>IQueryable(Of Season)</returns>
    ''' <remarks></remarks>
    Public Function Seasons() As IQueryable(Of Season)
        ' A fresh FilterArguments is passed, so the list is limited only by the constructor's
        ' default DeletedDate parameter.
        Dim filterArgs As New FilterArguments
        Return Seasons(filterArgs)
    End Function

    ''' <param name="filterArgs"></param>
    ''' <returns>IQueryable(Of Season)</returns>
    ''' <remarks></remarks>
    Private Function Seasons(ByVal filterArgs As IFilterArguments) As IQueryable(Of Season)
        ' Runs the full-column select with the filter and no ordering, then builds one Season per
        ' row through OpenRecordByDataRow, each sharing this object's arguments and transaction.
        Dim seasonList As New List(Of Season)
        Dim templateDataRow As Season, datTable As DataTable
        Dim sql As String = "SELECT  SeasonId, SeasonCode, Suffix, StartDate, EndDate, AlratraSeason, DeletedDate, CreatedDateTime, ConcurTimeStamp, NextLotNumber FROM [dbo].[Season]"
        Dim orderBySql As String = ""
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            templateDataRow = New Season(mSysArgs, mDbTransaction)
            templateDataRow.OpenRecordByDataRow(row)
            seasonList.Add(templateDataRow)
        Next
        ' The array is wrapped by AsQueryable, so later LINQ operators run in memory over the
        ' loaded objects, not as SQL.
        Return seasonList.ToArray.AsQueryable
    End Function

#End Region

    ''' <summary>
    ''' Return a dataset used for Datagridviews and other business objects.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New FilterArguments
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Web and WebApi clients get the provider's table. Other clients support only an empty
    ''' OptionalStringArgument, which selects the key and the code (shown as Season Code) ordered by
    ''' code, with the WHERE built from the filter parameters; any other argument throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String = Nothing
        Dim orderBySql As String
        Dim groupBySql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, _
                                                   whereSql, orderBySql, groupBySql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' Return a dataset used only for Combo controls.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As New FilterArguments
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this has no client-type branch, so the same SQL runs for every
    ''' client. It returns ID and Code columns ordered by code ascending.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String, orderBySql As String, groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                sqlSelect = "SELECT  [dbo].[Season].SeasonId As [ID], [dbo].[Season].SeasonCode AS [Code] FROM [dbo].[Season]"
                orderBySql = " ORDER BY [dbo].[Season].SeasonCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Option to Combine these fields to test as a unique set.  e.g. same name can exist for different parent.
    ''' When combine with the selected ID then it should return only 1 record.  Important to exclude the current selected ID or else
    ''' the record would test itself and then would return 2 records which would be wrong.
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Only SeasonCode forms the unique set. GetMappedFieldNames turns it into the column name
        ' used in datTable before Data.IsRecordUniqueInDataTable compares the rows.
        Dim includedFieldNames() As String = {FieldNames.SeasonCode}
        Dim includedMappedFieldNames() As String = GetMappedFieldNames(includedFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, includedMappedFieldNames)
    End Function

    ''' <summary>
    ''' Return a DataTable containing all records selected with the given filter arguments.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>Uses the ORDER BY sequence defined in the 'List SQL ORDER BY'.</remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Returns a DataTable containing all records selected with the given filter arguments in which the columns are in the
    ''' same as defined in the 'List SQL'.  The optional OrderBy sql will be used over the default 'List SQL ORDER BY'.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <param name="orderBySql"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter becomes a new FilterArguments. When no SeasonId parameter is present,
        ' SeasonId <> -1 is added, which keeps every row whose key is not -1 while ensuring the
        ' parameter list holds a SeasonId condition.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        If Not filterArgs.FilterParameters.Any(Function(f As IFilterParameter) f.FieldName = FieldNames.SeasonId) Then
            filterArgs.FilterParameters.Add(New FilterParameter(TableName, FieldNames.SeasonId, DbType.Int32, -1, "<>"))
        End If

        Dim selectSQL, whereSql, groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The column aliases (ID, Code, Start Date and so on) are the headers the caller
                ' sees; CreatedDateTime and NextLotNumber are not selected. The ORDER BY is
                ' whatever the caller passed, which is empty from the one-argument overload.
                selectSQL = "SELECT [dbo].[Season].SeasonId AS [ID], [dbo].[Season].SeasonCode AS [Code], [dbo].[Season].Suffix AS [Suffix], [dbo].[Season].StartDate AS [Start Date], [dbo].[Season].EndDate AS [End Date], [dbo].[Season].AlratraSeason AS [Alratra], [dbo].[Season].DeletedDate AS [Deleted Date], [dbo].[Season].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[Season] "
                groupBySql = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSQL, whereSql, orderBySql, groupBySql)
    End Function


    ''' <summary>
    ''' Only Web and WebApi clients have named data sets, fetched through the provider; every other
    ''' client gets NotImplementedException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Same split as FetchDataSet, but other clients get False with errmsg set instead of an
    ''' exception. The DataSet overload below follows the same rule.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Return a List(of T) not an arraylist or dataset for selecting data in list form and may be used for databinding.
    ''' </summary>
    ''' <returns>List(Of Season)</returns>
    Public Function ListAsSeasons() As List(Of Season)
        Return ListAsSeasons(Nothing)
    End Function

    ''' <summary>
    ''' Same per-row construction as Seasons, returned as a List. The public overload passes
    ''' Nothing, so handling an absent filter is left to Data.CreateCommand.
    ''' </summary>
    Private Function ListAsSeasons(ByVal filterArgs As IFilterArguments) As List(Of Season)
        Dim Seasons As New List(Of Season)
        Dim templateDataRow As Season, datTable As DataTable
        Dim sql As String = "SELECT  SeasonId, SeasonCode, Suffix, StartDate, EndDate, AlratraSeason, DeletedDate, CreatedDateTime, ConcurTimeStamp, NextLotNumber FROM [dbo].[Season]"
        Dim orderBySql As String = ""
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            templateDataRow = New Season(mSysArgs, mDbTransaction)
            templateDataRow.OpenRecordByDataRow(row)
            Seasons.Add(templateDataRow)
        Next
        Return Seasons
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties chooses the columns from propertyList, and each returned
    ''' row becomes its own Season on this object's arguments and transaction.
    ''' </summary>
    Public Function ListAsSeasonsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of Season)
        Dim Seasons As New List(Of Season)
        Dim templateDataRow As Season
        Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        For Each row As DataRow In datTable.Rows
            templateDataRow = New Season(mSysArgs, mDbTransaction)
            templateDataRow.OpenRecordByDataRow(row)
            Seasons.Add(templateDataRow)
        Next
        Return Seasons
    End Function

#Region "BY DELETED DATE"

    ''' <summary>
    ''' Each ByDeletedDate helper sets DeletedDate &gt;= value on a fresh FilterArguments and
    ''' forwards to the matching list or count method. Example: passing the server date keeps rows
    ''' whose DeletedDate is that date or later.
    ''' </summary>
    Public Function SeasonsByDeletedDate(value As Date) As IQueryable(Of Season)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Seasons(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSeasonsByDeletedDate(value As Date) As List(Of Season)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsSeasons(filterArgs)
    End Function


    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region " Overloaded New "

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
    ''' Runs the base setup first, then sets the readable name used in messages and turns on
    ''' UsesDeletedDate for this table, which has a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Transfer Record Data"

    ''' <summary>
    ''' The getter flattens the row into a dictionary. The setter creates a row when none exists,
    ''' copies the dictionary in, and only then derives OldId, mbIsNew and RecordIsDeleted from the
    ''' copied values. Example: a dictionary with SeasonId 7 and the empty DeletedDate gives OldId
    ''' 7, mbIsNew False and an active record, so the next save is an UPDATE on row 7.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.SeasonId)) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Builds the schema that every property reads. The defaults define a new record: SeasonId 0,
    ''' which marks it unsaved, empty strings, DeletedDate empty and NextLotNumber 1.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn

            col = New DataColumn(FieldNames.SeasonId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.SeasonCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.Suffix, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.StartDate, GetType(Date))
            ' Date.Today is taken when the table is built, not when a row is created, so a
            ' long-lived object can hand out an earlier start date.
            col.DefaultValue = Date.Today
            .Columns.Add(col)

            col = New DataColumn(FieldNames.EndDate, GetType(Date))
            col.DefaultValue = New Date(2099, 12, 31)
            .Columns.Add(col)

            col = New DataColumn(FieldNames.AlratraSeason, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' Having no default, this column stays DBNull until AddNew or a load fills it.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn(FieldNames.NextLotNumber, GetType(Integer))
            col.DefaultValue = 1
            .Columns.Add(col)

        End With
    End Sub

    ''' <summary>
    ''' Counts other Season rows whose span touches this one. A row matches if it contains the new
    ''' start date, contains the new end date, or lies wholly inside the new span. Example: an
    ''' existing row spanning days 10 to 20 against this record spanning days 15 to 30 meets the
    ''' first condition, the count is 1, and the method returns False. The bounds are inclusive, and
    ''' with no DeletedDate condition, soft-deleted rows count too.
    ''' </summary>
    Private Function PlantingUniqueForTimePeriod() As Boolean
        Dim sql As String = _
               "Select Count(*) From Season " & _
               "Where " & _
               " ((StartDate <= @StartDate AND " & _
               "EndDate >= @StartDate) " & _
               "OR (EndDate >= @EndDate AND " & _
               "StartDate <= @EndDate) " & _
               "OR (StartDate >= @StartDate AND " & _
               "EndDate <= @EndDate)) " & _
               "AND SeasonId <> @SeasonId"

        Dim parm As New List(Of IFilterParameter)
        parm.Add(New FilterParameter("StartDate", DbType.Date, StartDate))
        parm.Add(New FilterParameter("EndDate", DbType.DateTime, EndDate))
        ' The current ID is excluded so a saved record does not clash with itself; a new record
        ' passes ID 0.
        parm.Add(New FilterParameter("SeasonId", DbType.Int32, CInt(ID)))

        Try
            Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, parm, sql, "", "")
                Return (Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0) = 0)
            End Using
        Catch ex As Exception
            ' A query failure is shown through ShowErr and treated as a conflict, so the save gets
            ' the time-period validation error instead of an exception.
            mSysArgs.ShowErr(Me, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The ICharacteristicType members forward to the class's own properties and methods, so
    ''' callers of that interface see the same table, key, search field, combo list and open
    ''' behaviour.
    ''' </summary>
    Private ReadOnly Property ICharacteristicType_TableName As String Implements DorleZa.Interfaces.ICharacteristicType.TableName
        Get
            Return TableName
        End Get
    End Property

    Public ReadOnly Property PrimaryKeyId As String Implements DorleZa.Interfaces.ICharacteristicType.PrimaryKeyId
        Get
            Return PrimaryKeyFieldName
        End Get
    End Property

    Private ReadOnly Property ICharacteristicType_FindMember As String Implements DorleZa.Interfaces.ICharacteristicType.FindMember
        Get
            Return FindMember
        End Get
    End Property

    Public ReadOnly Property DisplayClassName As String Implements DorleZa.Interfaces.ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    ''' <summary>
    ''' Returns the record's current SeasonCode value.
    ''' </summary>
    Public ReadOnly Property DescriptionField As String Implements DorleZa.Interfaces.ICharacteristicType.DescriptionField
        Get
            Return SeasonCode
        End Get
    End Property

    Private Function ICharacteristicType_FetchListForComboControl() As DataTable Implements DorleZa.Interfaces.ICharacteristicType.FetchListForComboControl
        Return FetchListForComboControl()
    End Function

    Private Function ICharacteristicType_OpenRecord(value As Object) As IMethodResult Implements DorleZa.Interfaces.ICharacteristicType.OpenRecord
        Return OpenRecord(value)
    End Function

    ''' <summary>
    ''' Reads the highest row-version across the whole table, soft-deleted rows included; Nothing is
    ''' the default handed to ExecuteScalar. The database comes from casting mSysArgs to
    ''' SystemArguments, so any other ISystemArguments implementation throws InvalidCastException.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        Dim sql As String = "SELECT MAX(ConcurTimeStamp) FROM Season"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Using myDbCommand As DbCommand = db.GetSqlStringCommand(sql)
                Return Torvovia.Core.Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, myDbCommand, Nothing)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
