' Maps one row of the FreshPlatformReportFilter table onto a business object held in the inherited
' mDataRow. Each row links a report configuration to a filter type and carries an attribute type
' id. Reads go through FilterArguments, whose property setters store typed conditions that the
' inherited CreateCommand turns into SQL; OpenRecord, the list, ListBy and count helpers all build
' one and pass it on. Saves, deletes and most fetches run locally only when the client type is not
' one of the two Windows service types, which hand the whole operation to DalvaVanProvider. A
' local save validates the fields, checks that the configuration and filter type pair is unique,
' then runs a hand-built INSERT or UPDATE that uses ConcurTimeStamp for optimistic concurrency and
' OldId as the key of the row being updated.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.Data.SqlClient

''' <summary>
''' Rows are soft-deleted. NewCommon sets UsesDeletedDate, and DeletedDate holds
''' Constants.EmptyDateValue while a row is live. RecordIsDeleted is kept in step whenever
''' DeletedDate is assigned or RecordData is loaded.
''' </summary>
<DataContract>
Public Class FreshPlatformReportFilter
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The configuration id column doubles as the display, find and first filter-key field, so
    ''' every place that reads or writes that column uses this constant instead of a FieldNames
    ''' entry.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FreshPlatformReportConfigurationId"
    Public Const ClassNameToText As String = "Fresh Platform Report Filter"
    ''' <summary>
    ''' A bracketed, schema-qualified name. FilterArguments uses it as the table qualifier of every
    ''' condition, and the INSERT and UPDATE builders splice it directly into their SQL text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FreshPlatformReportFilter]"


    ''' <summary>
    ''' Takes effect only together with IsNew. When both are true, ValidateRecordUsingDatabase skips
    ''' the duplicate-pair query. An existing record is always checked, and the timestamp check runs
    ''' either way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported under the ConcurTimeStamp field when IsTimeStampCurrent finds that the stored row
    ''' version no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "FreshPlatformReportFilterFilterArguments"

    ''' <summary>
    ''' A typed builder for WHERE conditions on this table. Each property is indexed by an optional
    ''' comparison operator that defaults to "=", so .Id("&lt;&gt;") = 5 stores 5 for
    ''' FreshPlatformReportFilterId with the operator "&lt;&gt;". The getters pass no operator and
    ''' return the stored value, or the given default (0, the default Date or Nothing) when none is
    ''' set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()

            ' Every new instance starts with a DeletedDate parameter registered through the base.
            ' Callers that want only their own conditions call ClearFilterParameters first, as
            ' OpenRecord, RecordExists and SaveCheckedListData do.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(TABLE_NAME, "FreshPlatformReportFilterId", 0)

            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "FreshPlatformReportFilterId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property FreshPlatformReportConfigurationId(Optional ByVal arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(TABLE_NAME, FreshPlatformReportFilter.DISPLAY_FIELDNAME, 0)

            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, FreshPlatformReportFilter.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property FreshPlatformReportFilterTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(TABLE_NAME, "FreshPlatformReportFilterTypeId", 0)

            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "FreshPlatformReportFilterTypeId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property FreshPlatformReportAttributeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(TABLE_NAME, "FreshPlatformReportAttributeTypeId", 0)

            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "FreshPlatformReportAttributeTypeId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get

                ' An unset date filter reads back as the default Date value rather than as a null.
                Return GetFilterValue(TABLE_NAME, "DeletedDate", CType(Nothing, DateTime))

            End Get
            Set(value As Date)

                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Stores a from/to pair on DeletedDate through the base SetDateRange instead of a single
        ''' operator comparison. CreatedDateTimeRangeSet does the same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)

        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get

                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", CType(Nothing, DateTime))

            End Get
            Set(value As Date)

                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)

            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)

        End Sub


        ''' <summary>
        ''' Compared as DbType.Binary. IsTimeStampCurrent pairs this with Id to test whether the
        ''' stored row version is unchanged.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get

                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))

            End Get
            Set(value As Byte())

                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)

            End Set
        End Property


    End Class
#End Region

    Private _freshPlatformReportConfiguration As FreshPlatformReportConfiguration
    Private _freshPlatformReportFilterType As FreshPlatformReportFilterType

#Region "FieldNames"

    ''' <summary>
    ''' Id and FreshPlatformReportFilterId hold the same string, so either can name the key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "FreshPlatformReportFilterId"
        Public Const FreshPlatformReportFilterId As String = "FreshPlatformReportFilterId"
        Public Const FreshPlatformReportConfigurationId As String = "FreshPlatformReportConfigurationId"
        Public Const FreshPlatformReportFilterTypeId As String = "FreshPlatformReportFilterTypeId"
        Public Const FreshPlatformReportAttributeTypeId As String = "FreshPlatformReportAttributeTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Keeps the same column list and order as ToArray, GetOpenRecordSelect and the
        ''' hand-written SELECTs in the list helpers. A column added to the table must be added to
        ''' all of them and to mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
                          & " FreshPlatformReportFilterId," _
                          & " FreshPlatformReportConfigurationId," _
                          & " FreshPlatformReportFilterTypeId," _
                          & " FreshPlatformReportAttributeTypeId," _
                          & " DeletedDate," _
                          & " CreatedDateTime," _
                          & " ConcurTimeStamp" _
                          & " FROM [dbo].[FreshPlatformReportFilter]"

        ''' <summary>
        ''' Builds a new array on each call, in table column order. InitDataRow and GetFieldNames
        ''' rely on it listing every column of the table.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return {FieldNames.FreshPlatformReportFilterId,
                    FieldNames.FreshPlatformReportConfigurationId,
                    FieldNames.FreshPlatformReportFilterTypeId,
                    FieldNames.FreshPlatformReportAttributeTypeId,
                    FieldNames.DeletedDate,
                    FieldNames.CreatedDateTime,
                    FieldNames.ConcurTimeStamp}

        End Function

    End Class
#End Region

    ''' <summary>
    ''' Gives the base class a filter of this type. The returned instance already carries the
    ''' constructor's default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments()

    End Function

    ''' <summary>
    ''' Maps a member used in a filter expression to its column by comparing the member name with
    ''' each listed case. For example, ID maps to the key column and
    ''' FreshPlatformReportConfigurationId maps to DISPLAY_FIELDNAME. Any member name not listed
    ''' throws NotSupportedException with that name in the message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                GetPropertysFieldName = FreshPlatformReportFilter.FieldNames.Id
            Case FreshPlatformReportFilter.DISPLAY_FIELDNAME
                GetPropertysFieldName = FreshPlatformReportFilter.DISPLAY_FIELDNAME
            Case "FreshPlatformReportFilterTypeId"
                GetPropertysFieldName = FreshPlatformReportFilter.FieldNames.FreshPlatformReportFilterTypeId
            Case "FreshPlatformReportAttributeTypeId"
                GetPropertysFieldName = FreshPlatformReportFilter.FieldNames.FreshPlatformReportAttributeTypeId
            Case "DeletedDate"
                GetPropertysFieldName = FreshPlatformReportFilter.FieldNames.DeletedDate
            Case "CreatedDateTime"
                GetPropertysFieldName = FreshPlatformReportFilter.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                GetPropertysFieldName = FreshPlatformReportFilter.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        Return UniqueDescription()

    End Function

    ''' <summary>
    ''' Joins the configuration's and the filter type's own descriptions. Example: "A" and "B" give
    ''' "A, B". If the configuration text is empty, the builder is still empty at the second check,
    ''' so the result is just "B" with no leading comma. Reading the two navigation properties can
    ''' open records from the database and throws ApplicationException when an open fails, so
    ''' ToString can do I/O and can fail.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim sb As New StringBuilder

            If (sb.Length > 0) Then
                sb.Append(", ")
            End If
            sb.Append(Me.FreshPlatformReportConfiguration.UniqueDescription)

            If (sb.Length > 0) Then
                sb.Append(", ")
            End If
            sb.Append(Me.FreshPlatformReportFilterType.UniqueDescription)

            Return sb.ToString

        End Get
    End Property

    ''' <summary>
    ''' Lookups and display both use the configuration id column, so two filters on the same
    ''' configuration show the same display value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FreshPlatformReportFilter.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get

            Return FreshPlatformReportFilter.FieldNames.FreshPlatformReportFilterId

        End Get
    End Property

    ''' <summary>
    ''' The key column supplies the value of a list entry, while DisplayMember supplies its text.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get

            Return FreshPlatformReportFilter.FieldNames.FreshPlatformReportFilterId

        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get

            Return FreshPlatformReportFilter.DISPLAY_FIELDNAME

        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get

            Return FreshPlatformReportFilter.TABLE_NAME

        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ' Primary key field

    Public Overrides Property ID As Object
        Get
            ' A DBNull key reads as the Integer 0, which OpenRecord and DeleteRecord reject and
            ' which ValidateRecordUsingDatabase uses as the id of a new record. Otherwise the
            ' boxed column value is returned as stored.
            If IsDBNull(mDataRow(FieldNames.FreshPlatformReportFilterId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.FreshPlatformReportFilterId)
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If (value Is Nothing) OrElse (IsDBNull(value)) Then
                mDataRow(FieldNames.FreshPlatformReportFilterId) = DBNull.Value
            Else
                mDataRow(FieldNames.FreshPlatformReportFilterId) = value
            End If


        End Set
    End Property

    ''' <summary>
    ''' Reads the column with CInt. A fresh row therefore gives 0 from the mDataTableInit default,
    ''' which ValidateRecord rejects. CInt would throw if the column ever held DBNull.
    ''' </summary>
    <RadPropertyKey(FreshPlatformReportFilter.TABLE_NAME, FreshPlatformReportFilter.DISPLAY_FIELDNAME)>
        <DisplayName("Fresh Platform Report Configuration")>
        <Required(ErrorMessage:="Fresh Platform Report Configuration is required")>
        <UIHint("DDLFreshPlatformReportConfigurations")>
        <RadListFilterAttribute(True, 0)>
    Public Property FreshPlatformReportConfigurationId() As Integer
        Get

            Return CInt(mDataRow(FreshPlatformReportFilter.DISPLAY_FIELDNAME))

        End Get
        Set(value As Integer)

            mDataRow(FreshPlatformReportFilter.DISPLAY_FIELDNAME) = value

        End Set
    End Property

    ''' <summary>
    ''' Keeps one cached FreshPlatformReportConfiguration, created on the first read with this
    ''' object's mSysArgs and mDbTransaction and started blank with AddNew. Later reads reuse it and
    ''' query only when the foreign key has changed.
    ''' </summary>
    Public ReadOnly Property FreshPlatformReportConfiguration As FreshPlatformReportConfiguration
        Get

            If (_freshPlatformReportConfiguration Is Nothing) Then
                _freshPlatformReportConfiguration = New FreshPlatformReportConfiguration(mSysArgs, mDbTransaction)
                _freshPlatformReportConfiguration.AddNew()
            End If

            With _freshPlatformReportConfiguration

                ' No query runs while the cached object's ID already equals the foreign key.
                ' Example: with key 7 cached, setting the key to 9 makes the next read call
                ' OpenRecord(9). A key of -1 instead resets the cached object to a blank new
                ' record.
                If CInt(.ID) <> Me.FreshPlatformReportConfigurationId Then
                    If Me.FreshPlatformReportConfigurationId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(Me.FreshPlatformReportConfigurationId)
                        If r.Result <> MethodResultStatus.Ok Then
                            ' The cache is cleared before the exception is thrown, so the next
                            ' read starts again from a new instance rather than reusing the one
                            ' whose open failed.
                            _freshPlatformReportConfiguration = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If

            End With

            Return _freshPlatformReportConfiguration

        End Get
    End Property

    <RadPropertyKey(FreshPlatformReportFilter.TABLE_NAME, FieldNames.FreshPlatformReportFilterTypeId)>
        <DisplayName("Type")>
        <Required(ErrorMessage:="Type is required")>
        <UIHint("DDLFreshPlatformReportFilterTypes")>
        <RadListFilterAttribute(True, 0)>
    Public Property FreshPlatformReportFilterTypeId() As Integer
        Get

            Return CInt(mDataRow(FieldNames.FreshPlatformReportFilterTypeId))

        End Get
        Set(value As Integer)

            mDataRow(FieldNames.FreshPlatformReportFilterTypeId) = value

        End Set
    End Property

    ''' <summary>
    ''' Follows the same caching, -1 and reopen rules as FreshPlatformReportConfiguration, keyed on
    ''' FreshPlatformReportFilterTypeId. The same ApplicationException is thrown when the open
    ''' fails.
    ''' </summary>
    Public ReadOnly Property FreshPlatformReportFilterType As FreshPlatformReportFilterType
        Get

            If (_freshPlatformReportFilterType Is Nothing) Then
                _freshPlatformReportFilterType = New FreshPlatformReportFilterType(mSysArgs, mDbTransaction)
                _freshPlatformReportFilterType.AddNew()
            End If

            With _freshPlatformReportFilterType

                If CInt(.ID) <> Me.FreshPlatformReportFilterTypeId Then
                    If Me.FreshPlatformReportFilterTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(Me.FreshPlatformReportFilterTypeId)
                        If r.Result <> MethodResultStatus.Ok Then
                            _freshPlatformReportFilterType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If

            End With

            Return _freshPlatformReportFilterType

        End Get
    End Property

    ''' <summary>
    ''' A plain integer column with no navigation property. The INSERT and the parameter builder
    ''' write it, and it must be non-zero to pass ValidateRecord.
    ''' </summary>
    <RadPropertyKey(FreshPlatformReportFilter.TABLE_NAME, FieldNames.FreshPlatformReportAttributeTypeId)>
        <DisplayName("Fresh Platform Report Attribute Type")>
        <Required(ErrorMessage:="Fresh Platform Report Attribute Type is required")>
    Public Property FreshPlatformReportAttributeTypeId() As Integer
        Get

            Return CInt(mDataRow(FieldNames.FreshPlatformReportAttributeTypeId))

        End Get
        Set(value As Integer)

            mDataRow(FieldNames.FreshPlatformReportAttributeTypeId) = value

        End Set
    End Property

    ''' <summary>
    ''' Reads the column with CDate. Rows built by AddNew or mDataTableInit hold
    ''' Constants.EmptyDateValue here until a delete date is set.
    ''' </summary>
    <RadPropertyKey(FreshPlatformReportFilter.TABLE_NAME, FieldNames.DeletedDate)>
        <DisplayName("Deleted Date")>
        <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get

            Return CDate(mDataRow(FieldNames.DeletedDate))

        End Get
        Set(value As Date)

            ' The default Date (Nothing) is normalised to Constants.EmptyDateValue. Assigning
            ' Nothing therefore undeletes the record and sets RecordIsDeleted to False, while any
            ' other date marks it deleted.
            If value = CDate(Nothing) Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value

        End Set
    End Property

    ''' <summary>
    ''' Read-only on this class. AddNew stamps it with the local DateTime.Now, and a DBNull column
    ''' reads as the default Date. The INSERT column list does not include it.
    ''' </summary>
    <RadPropertyKey(FreshPlatformReportFilter.TABLE_NAME, FieldNames.CreatedDateTime)>
        <DisplayName("Created Date Time")>
        <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get

            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return CType(Nothing, DateTime)
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If

        End Get
    End Property

    ''' <summary>
    ''' Holds the row version for optimistic concurrency. After each save it is filled from the
    ''' database through the output parameter, it is sent back as the input half of the UPDATE's
    ''' InputOutput parameter, and IsTimeStampCurrent compares it. DBNull reads as Nothing, as on a
    ''' new row.
    ''' </summary>
    <RadPropertyKey(FreshPlatformReportFilter.TABLE_NAME, FieldNames.ConcurTimeStamp)>
        <DisplayName("Concur Time Stamp")>
        <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get

            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If

        End Get
        Set(value As Byte())

            mDataRow(FieldNames.ConcurTimeStamp) = value

        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole row, so every earlier field value is lost. OldId 0 and mbIsNew True make
    ''' the next SaveRecord build an INSERT, and the other columns keep whatever CreateDataRow gives
    ''' them.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        ' Apply default values
        mDataRow = CreateDataRow()

        ' Uses the local time of this process, not the server date that DeleteRecord compares
        ' against.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every column of the current row but zeroes the key and sets mbIsNew, so the next
    ''' SaveRecord inserts a copy and SCOPE_IDENTITY supplies its key. The copied ConcurTimeStamp is
    ''' not sent, because an insert's timestamp parameter is output-only. The copy has the same
    ''' configuration and filter type pair, so while the original still matches the uniqueness
    ''' query, validation reports a duplicate unless a field is changed or SkipDbUniquesness is set.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.FreshPlatformReportFilterId) = 0

    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' DBNull gives False without a query. Otherwise CInt converts the value (Nothing becomes 0),
    ''' and after the constructor's DeletedDate parameter is cleared only the Id condition is
    ''' tested.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean

        If (IsDBNull(value)) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' A blank row from a new instance's mDataTable is passed to MyBase.InitDataRow together with
    ''' the target row and the full field list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim datRow As DataRow = (New FreshPlatformReportFilter(mSysArgs, mDbTransaction)).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, datRow, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray()

    End Function

    ''' <summary>
    ''' Rejects 0 before any query, so a blank row's key never reaches the database. Nothing also
    ''' converts to 0 and is rejected, and a value CInt cannot convert throws. The filter is cleared
    ''' down to the Id condition, and OpenRecordByFilterArguments then loads the match into this
    ''' instance.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.[Error], "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens by the configuration and filter type pair, the same pair that
    ''' ValidateRecordUsingDatabase keeps unique, with all other filter parameters cleared.
    ''' </summary>
    Public Function OpenRecordByFreshPlatformReportConfigurationIdFreshPlatformReportFilterTypeId(ByVal freshPlatformReportConfigurationId As Integer, ByVal freshPlatformReportFilterTypeId As Integer) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters
            .FreshPlatformReportConfigurationId = freshPlatformReportConfigurationId
            .FreshPlatformReportFilterTypeId = freshPlatformReportFilterTypeId
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Uses the same pair test as ValidateRecordUsingDatabase but without excluding the current id,
    ''' so an already saved record matches itself.
    ''' </summary>
    Public Function RecordExistsForFreshPlatformReportConfigurationIdFreshPlatformReportFilterTypeId(ByVal freshPlatformReportConfigurationId As Integer,
                                                                                   ByVal freshPlatformReportFilterTypeId As Integer) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters
            .FreshPlatformReportConfigurationId = freshPlatformReportConfigurationId
            .FreshPlatformReportFilterTypeId = freshPlatformReportFilterTypeId
        End With
        Return RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Service clients send the whole record to DalvaVanProvider and get ReadError back on failure.
    ''' The local path runs in order: validate, stop on errors or on no changes, build and run the
    ''' command, read back the key and timestamp, audit, accept the row, broadcast, then move OldId
    ''' and mbIsNew. Any exception from the command onward becomes an error MethodResult instead of
    ''' being thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim errMsg As IMethodResult = New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        ' The action is fixed from mbIsNew up front and reused for both the audit and the
        ' broadcast, because mbIsNew is only reset at the end.
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.EventActionInsert
        Else
            softAction = IObjectEvents.zalbeRexAction.EventActionUpdate
        End If

        ' For the two Windows service client types the whole save is handed to DalvaVanProvider
        ' and no local validation runs. A provider failure is reported as msReadError.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsService, ISystemArguments.ClientTypeIndex.WindowsServiceJustWCF
                Dim r As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(softAction, Me.ID)
                    r.Result = MethodResultStatus.Ok
                Else
                    r.Result = MethodResultStatus.ReadError
                End If
                Return r

            Case Else

                ' Cleared on every local attempt, so only a zero-row result from this attempt can
                ' set it again.
                ReOpenRequired = False
                ' Field checks and database checks go into one list, so a caller sees every
                ' problem at once. HasChanges is consulted only when that list is empty, and a
                ' valid unchanged record returns Ok without any write.
                Dim lErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(lErrors)
                If lErrors.Count > 0 Then
                    Return New MethodResult(lErrors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(MethodResultStatus.Ok)
                End If

                Try

                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the UPDATE's WHERE on OldId and ConcurTimeStamp
                    ' matched nothing, for example when another save changed the timestamp after
                    ' validation. ReOpenRequired tells the caller to reload before trying again,
                    ' and nothing after this point runs.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.NoAction)
                    End If

                    If mbIsNew Then
                        ' For an insert, the identity read back through the ReturnId output
                        ' becomes the row key. For an update, the key already in the row is kept.
                        mDataRow(FieldNames.FreshPlatformReportFilterId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' The new row version produced by the command is copied into the row, so the
                    ' next UPDATE and IsTimeStampCurrent compare against the current database
                    ' value.
                    If ("ConcurTimeStamp").Length > 0 Then
                        ' Retrieve concur timestamp value
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' SaveRecordAudit runs only after the command has succeeded and receives the
                    ' Insert or Update action chosen before the save.
                    SaveRecordAudit(softAction)

                    ' Marks the DataRow unchanged only after the command, the read-backs and the
                    ' audit succeed. If any of them throws, the row keeps its pending changes and
                    ' the exception is returned as the error result.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Me.Broadcast(softAction, Me.ID)

                    ' OldId now tracks the saved key, so the next UPDATE's @WhereId and
                    ' IsTimeStampCurrent address this row. Example: an insert returns 31, so ID
                    ' becomes 31, OldId 31 and mbIsNew False, and a second save runs an UPDATE
                    ' with WHERE FreshPlatformReportFilterId = 31.
                    OldId = ID
                    mbIsNew = False
                    errMsg.Result = MethodResultStatus.Ok

                Catch ex As Exception
                    errMsg = New MethodResult("Error Saving " & ClassNameToText, ex)
                End Try

                Return errMsg
        End Select

    End Function

    ''' <summary>
    ''' Synchronises link rows for one parent from a checklist. Each checked child gets a row if
    ''' none exists, and each unchecked child's existing row is deleted. Example: parent
    ''' "FreshPlatformReportConfiguration" with id 5, checked {2} and unchecked {3} inserts (5, 2)
    ''' when absent and deletes any (5, 3). Service clients pass the whole operation to
    ''' DalvaVanProvider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsService, ISystemArguments.ClientTypeIndex.WindowsServiceJustWCF
                Dim r As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, r.ErrorMessage) Then
                    r.Result = MethodResultStatus.Ok
                Else
                    r.Result = MethodResultStatus.ReadError
                End If
                Return r

            Case Else

                Dim parentIdInteger As Integer = CInt(parentId)
                Dim childValueInteger As Integer
                Dim filterArgs As New FilterArguments

                With filterArgs
                    For n As Integer = 0 To checkedValues.Length - 1

                        childValueInteger = CInt(checkedValues(n))
                        filterArgs.ClearFilterParameters()

                        ' parentObjectTypeName decides which column receives parentId and which
                        ' receives the child value. For "FreshPlatformReportFilterType", the
                        ' parent id goes into the filter type column and the child into the
                        ' configuration column.
                        Select Case parentObjectTypeName
                            Case "FreshPlatformReportConfiguration"
                                filterArgs.FreshPlatformReportConfigurationId = parentIdInteger
                                filterArgs.FreshPlatformReportFilterTypeId = childValueInteger
                            Case "FreshPlatformReportFilterType"
                                filterArgs.FreshPlatformReportFilterTypeId = parentIdInteger
                                filterArgs.FreshPlatformReportConfigurationId = childValueInteger
                        End Select

                        ' Check if record already exists
                        If Not RecordExists(filterArgs) Then

                            ' AddNew replaces this instance's own row, so after the loop the
                            ' object holds the last inserted link, not the record it held before.
                            AddNew()
                            With filterArgs
                                FreshPlatformReportConfigurationId = .FreshPlatformReportConfigurationId
                                FreshPlatformReportFilterTypeId = .FreshPlatformReportFilterTypeId
                            End With

                            ' Each row is saved without a broadcast. The first failed save returns
                            ' at once, and rows saved earlier in the loop stay saved.
                            Dim r As IMethodResult = Me.SaveRecord(False)
                            If r.Result <> MethodResultStatus.Ok Then Return r
                        End If
                    Next

                    ' unChecked values
                    For n As Integer = 0 To unCheckedValues.Length - 1

                        childValueInteger = CInt(unCheckedValues(n))
                        .ClearFilterParameters()

                        Select Case parentObjectTypeName
                            Case "FreshPlatformReportConfiguration"
                                filterArgs.FreshPlatformReportConfigurationId = parentIdInteger
                                filterArgs.FreshPlatformReportFilterTypeId = childValueInteger
                            Case "FreshPlatformReportFilterType"
                                filterArgs.FreshPlatformReportFilterTypeId = parentIdInteger
                                filterArgs.FreshPlatformReportConfigurationId = childValueInteger
                        End Select

                        ' Check if record exists and delete
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and stays True afterwards.
                            ' That also changes how later DeleteRecord and
                            ' GetDeleteFilterArguments calls behave on the same object.
                            EnforceDelete = True
                            Dim r As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If r.Result <> MethodResultStatus.Ok Then Return r
                        End If
                    Next

                End With

                Return New MethodResult(MethodResultStatus.Ok)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' mbIsNew picks the SQL, while bIsInsert picks the direction of the timestamp parameter.
    ''' SaveRecord passes mbIsNew as bIsInsert so the two agree. Any other caller must keep them
    ''' equal, or the INSERT gets an InputOutput timestamp or the UPDATE an output-only one.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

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
    ''' Writes the four data columns, because the database generates the key and ConcurTimeStamp.
    ''' Each parameter name equals its column name, so the names must match what
    ''' SaveRecordDbCommandCreateAddParameters adds.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sb As New StringBuilder
        With sb

            .Append("INSERT INTO " & FreshPlatformReportFilter.TABLE_NAME & "(")
            .Append(FreshPlatformReportFilter.DISPLAY_FIELDNAME)
            .Append(", " & FieldNames.FreshPlatformReportFilterTypeId)
            .Append(", " & FieldNames.FreshPlatformReportAttributeTypeId)
            .Append(", " & FieldNames.DeletedDate)
            .Append(") VALUES(")

            .Append(" @" & FreshPlatformReportFilter.DISPLAY_FIELDNAME)
            .Append(", @" & FieldNames.FreshPlatformReportFilterTypeId)
            .Append(", @" & FieldNames.FreshPlatformReportAttributeTypeId)
            .Append(", @" & FieldNames.DeletedDate)

            ' SCOPE_IDENTITY gives the identity created by this INSERT within the same scope. The
            ' same statement reads that row's new ConcurTimeStamp into the output parameter.
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " _
                        & "@ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilter] WHERE " & Me.PrimaryKeyFieldName & "= SCOPE_IDENTITY()")

        End With

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sb As New StringBuilder
        With sb
            .Append("UPDATE " & FreshPlatformReportFilter.TABLE_NAME & " SET ")
            .Append(SaveRecordUpdateSQLGet)
            .Append(" WHERE " & Me.PrimaryKeyFieldName & " = @WhereId")
            .Append(" AND ConcurTimeStamp = @ConcurTimeStamp")

            'Use OldId for Primary Key field
            .Append("; SELECT @ReturnId=@WhereId, " _
                        & "@ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilter] WHERE " & Me.PrimaryKeyFieldName & "=@WhereId")
        End With

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId comes from OldId, not ID, so the UPDATE targets the row as it was last loaded or
        ' saved even if the key in the row has since changed.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the four data values typed as Int32 and DateTime, plus the timestamp and ReturnId
    ''' parameters that the INSERT and UPDATE SQL both expect.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FreshPlatformReportFilter.DISPLAY_FIELDNAME, DbType.Int32, FreshPlatformReportConfigurationId)

        myDb.AddInParameter(myDbCommand, FieldNames.FreshPlatformReportFilterTypeId, DbType.Int32, FreshPlatformReportFilterTypeId)

        myDb.AddInParameter(myDbCommand, FieldNames.FreshPlatformReportAttributeTypeId, DbType.Int32, FreshPlatformReportAttributeTypeId)

        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' Added directly on the SqlCommand, so the Database must produce SqlCommand objects or the
        ' CType throws InvalidCastException. For an insert the parameter only receives the new row
        ' version. For an update it carries the loaded version into the WHERE and brings back the
        ' new one.
        Dim parameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@" & "ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = ConcurTimeStamp
        End If

        ' SaveRecord reads this after an insert to set the key. The UPDATE also fills it, from
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' A value of 0 counts as "not specified" for each of the three foreign keys. Because
    ''' mDataTableInit defaults them to 0, a new row fails here until all three are set. Example:
    ''' only the configuration and the type set gives one error, for the attribute type.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If (FreshPlatformReportConfigurationId = 0) Then errors.Add(New ValidateRecordResult(FreshPlatformReportFilter.DISPLAY_FIELDNAME, "Fresh Platform Report Configuration must be specified."))
        If (FreshPlatformReportFilterTypeId = 0) Then errors.Add(New ValidateRecordResult(FieldNames.FreshPlatformReportFilterTypeId, "Type must be specified."))
        If (FreshPlatformReportAttributeTypeId = 0) Then errors.Add(New ValidateRecordResult(FieldNames.FreshPlatformReportAttributeTypeId, "Fresh Platform Report Attribute Type must be specified."))

        Return errors

    End Function

    ''' <summary>
    ''' Counts other rows with the same configuration and filter type pair, and any hit adds an
    ''' error under the key field. Example: saving id 12 with pair (5, 2) while id 20 holds (5, 2)
    ''' counts 1 and fails. A new record has ID 0, so the "&lt;&gt;" 0 condition excludes nothing.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        If Not (SkipDbUniquesness And Me.IsNew) Then

            Dim filterArgs As New FilterArguments
            With filterArgs
                .FreshPlatformReportConfigurationId = Me.FreshPlatformReportConfigurationId
                .FreshPlatformReportFilterTypeId = Me.FreshPlatformReportFilterTypeId
                .Id("<>") = CInt(ID)
                Dim iCount As Integer
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" & FieldNames.FreshPlatformReportFilterId & ") AS Tally FROM " & FreshPlatformReportFilter.TABLE_NAME & " ")
                    iCount = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
                End Using
                If iCount > 0 Then errors.Add(New ValidateRecordResult(FieldNames.FreshPlatformReportFilterId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

            End With
        End If

        ' The timestamp check runs even when the uniqueness query was skipped, so a stale record
        ' fails validation before any write is attempted.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Passes OldId, the key last loaded or saved, with the current ConcurTimeStamp to the base
    ''' test. A new record sends OldId 0 and its timestamp, and the result is left to the base.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If ("ConcurTimeStamp").Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' Service clients pass the delete and EnforceDelete to DalvaVanProvider. The local path runs
    ''' in order: open the record into this instance, skip rows already treated as deleted, run
    ''' DeleteRecordOK, delete children, run the base-built delete command for this id, mark the
    ''' object deleted, audit and broadcast. Any exception is returned as a MethodResult instead of
    ''' being thrown.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals on a boxed value matches only a boxed Integer zero. Other numeric types holding
        ' zero pass this check, and on the local path OpenRecord's CInt(value) = 0 test then
        ' returns its own error.
        If value.Equals(0) Then Return New MethodResult(MethodResultStatus.[Error], "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.FreshPlatformReportFilterId & " has not been specified.")

        ' Service clients hand the delete to DalvaVanProvider and pass EnforceDelete with it.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsService, ISystemArguments.ClientTypeIndex.WindowsServiceJustWCF
                Dim r As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, r.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.EventActionDelete, value)
                    r.Result = MethodResultStatus.Ok
                Else
                    r.Result = MethodResultStatus.ReadError
                End If
                Return r

            Case Else


                Try

                    ' OpenRecord loads the target into this instance and replaces whatever record
                    ' it held, which is why DeletedDate can be read on the next line.
                    Dim r As IMethodResult = OpenRecord(value)
                    If r.Result <> MethodResultStatus.Ok Then
                        Return r
                    ElseIf (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                        Return New MethodResult(MethodResultStatus.Ok)
                    End If

                    ' Called with ignoreWarnings True whatever the caller passed, so only errors
                    ' can stop the delete here. The caller's ignoreWarnings goes on to
                    ' DeleteChildren.
                    r = DeleteRecordOK(value, True)
                    If r.Result <> MethodResultStatus.Ok Then Return r

                    r = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If r.Result <> MethodResultStatus.Ok Then Return r

                    Dim filterArgs As New FilterArguments
                    filterArgs.ClearFilterParameters()
                    filterArgs.Id = CInt(value)

                    ' The delete command comes from the base CreateDeleteDbCommand with only the
                    ' Id condition.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Dim rowCount As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' The flag is set after the command has run, so an exception from the command
                    ' leaves RecordIsDeleted as it was.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.EventActionDelete, value)

                    Return New MethodResult(MethodResultStatus.Ok)

                Catch ex As Exception
                    ' A SqlException with this Number gets its message from
                    ' CreateForeignKeyConstraintErrorMessage. Every other failure gets the
                    ' generic text with the exception attached.
                    If (TypeOf ex Is SqlException) AndAlso (DirectCast(ex, SqlException).Number = 547) Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting '" & FreshPlatformReportFilter.ClassNameToText & "' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Service clients ask DalvaVanProvider. The local path has no checks of its own and only
    ''' reads the messages r starts with.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim r As New MethodResult(MethodResultStatus.[Error])

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsService, ISystemArguments.ClientTypeIndex.WindowsServiceJustWCF
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, r.ErrorMessage, r.WarningMessage, ignoreWarnings) Then
                    r.Result = MethodResultStatus.Ok
                Else
                    r.Result = MethodResultStatus.[Error]
                End If
                Return r

            Case Else

                ' On the local path the checks run in a fixed order. An error message wins first.
                ' Then ignoreWarnings returns a new Ok. Then a warning returns r unchanged. Only
                ' when both messages are empty is r itself switched to Ok.
                If Len(r.ErrorMessage) > 0 Then
                    Return r
                ElseIf ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Ok)
                ElseIf Len(r.WarningMessage) > 0 Then
                    Return r
                Else
                    r.Result = MethodResultStatus.Ok
                    Return r
                End If
        End Select


    End Function

    ''' <summary>
    ''' Passes the id array to the base together with a new instance of this type that does the
    ''' work.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return MyBase.DeleteRecordsByIds(New FreshPlatformReportFilter(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Uses a new filter that has only its default DeletedDate parameter, with no broadcast and
    ''' without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Removes nothing and returns Ok, so DeleteRecord goes straight on to deleting the row itself.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(MethodResultStatus.Ok)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & FreshPlatformReportFilter.ClassNameToText, ex)
        End Try

    End Function

    ''' <summary>
    ''' With EnforceDelete set, the constructor's default DeletedDate parameter is cleared, so the
    ''' delete filter holds only the condition the caller adds next. Otherwise that default stays in
    ''' the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs

    End Function

    ''' <summary>
    ''' Deletes every row for one configuration through the base. The broadcast and warning flags
    ''' pass straight through.
    ''' </summary>
    Public Function DeleteRecordsByFreshPlatformReportConfigurationId(ByVal value As Integer,
                                       ByVal bBroadCastEvents As Boolean,
                                       ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FreshPlatformReportConfigurationId = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Works like DeleteRecordsByFreshPlatformReportConfigurationId but matches on the filter type
    ''' column.
    ''' </summary>
    Public Function DeleteRecordsByFreshPlatformReportFilterTypeId(ByVal value As Integer,
                                       ByVal bBroadCastEvents As Boolean,
                                       ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Undeletes through a separate instance, so this object's own row is left as it was. The
    ''' record is opened by id, its DeletedDate is reset to Constants.EmptyDateValue and it is saved
    ''' with SaveRecord. A failed open or save throws InvalidOperationException carrying the
    ''' result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then

        Else

            ' *****************************************
            ' Update FreshPlatformReportFilter DeletedDate field = 0
            ' *****************************************
            Dim o As New FreshPlatformReportFilter(mSysArgs, mDbTransaction)
            Dim r As IMethodResult = o.OpenRecord(value)
            If r.Result <> MethodResultStatus.Ok Then Throw New InvalidOperationException(r.ErrorMessage)
            ' Captured before the reset, because afterwards DeletedDate holds
            ' Constants.EmptyDateValue. The value passed on is one minute earlier than the stored
            ' deletion time, so 10:30 gives 10:29.
            Dim originalDeletedDate As Date = o.DeletedDate.AddMinutes(-1)
            o.DeletedDate = Constants.EmptyDateValue
            r = o.SaveRecord()
            If r.Result <> MethodResultStatus.Ok Then Throw New InvalidOperationException(r.ErrorMessage)

            ReActivateChildRecords(value, originalDeletedDate)

        End If

    End Sub

    ''' <summary>
    ''' Does nothing, so reactivation restores only this row.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#Region "List Functions"

    ''' <summary>
    ''' Each returned object is a separate instance that shares this object's mSysArgs and
    ''' mDbTransaction and is loaded with OpenRecordByDataRow. No ORDER BY is applied, so the row
    ''' order is whatever the database returns.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of FreshPlatformReportFilter)

        Dim l As New List(Of FreshPlatformReportFilter)

        Dim dat As DataTable
        Dim sqlSelect As String = "SELECT " _
                          & " FreshPlatformReportFilterId," _
                          & " FreshPlatformReportConfigurationId," _
                          & " FreshPlatformReportFilterTypeId," _
                          & " FreshPlatformReportAttributeTypeId," _
                          & " DeletedDate," _
                          & " CreatedDateTime," _
                          & " ConcurTimeStamp" _
                          & " FROM [dbo].[FreshPlatformReportFilter]"
        Dim sqlOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim o As FreshPlatformReportFilter
        For Each row As DataRow In dat.Rows
            o = New FreshPlatformReportFilter(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)
            l.Add(o)
        Next

        Return l

    End Function

    ''' <summary>
    ''' Builds a new FilterArguments, so the constructor's default DeletedDate parameter is the only
    ''' condition.
    ''' </summary>
    Public Function FreshPlatformReportFilters() As IQueryable(Of FreshPlatformReportFilter)

        Return FreshPlatformReportFilters(New FilterArguments)

    End Function

    ''' <summary>
    ''' Loads every matching row into objects, then wraps an array with AsQueryable. Any further
    ''' LINQ operators run in memory over that array, not as SQL.
    ''' </summary>
    Private Function FreshPlatformReportFilters(filterArgs As IFilterArguments) As IQueryable(Of FreshPlatformReportFilter)

        Dim l As New List(Of FreshPlatformReportFilter)

        Dim dat As DataTable
        Dim sqlSelect As String = "SELECT " _
                          & " FreshPlatformReportFilterId," _
                          & " FreshPlatformReportConfigurationId," _
                          & " FreshPlatformReportFilterTypeId," _
                          & " FreshPlatformReportAttributeTypeId," _
                          & " DeletedDate," _
                          & " CreatedDateTime," _
                          & " ConcurTimeStamp" _
                          & " FROM [dbo].[FreshPlatformReportFilter]"
        Dim sqlOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim o As FreshPlatformReportFilter
        For Each row As DataRow In dat.Rows
            o = New FreshPlatformReportFilter(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)
            l.Add(o)
        Next

        Return l.ToArray().AsQueryable()

    End Function

#Region "ListAsDataTable"

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Returns only the key and the configuration id, the latter aliased for display.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT" _
        & " FreshPlatformReportFilterId," _
        & " FreshPlatformReportConfigurationId As [Fresh Platform Report Configuration]" _
        & " FROM [dbo].[FreshPlatformReportFilter]"

    'apply a separate ORDER BY 
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreshPlatformReportConfigurationId"

    ''' <summary>
    ''' Service clients get the provider's table. Locally, the filter's conditions become the WHERE
    ''' clause, and the result is ordered by configuration id.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsService, ISystemArguments.ClientTypeIndex.WindowsServiceJustWCF
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        'Standard List SQL
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        'Standard List SQL
        Select Case filterArgs.OptionalStringArgument

            ' Select Case uses VB string equality, under which Nothing equals "", so an unset
            ' OptionalStringArgument also takes this branch. Any other value throws
            ' NotImplementedException.
            Case ""
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlGroupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs,
                sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function
#End Region

#Region "FetchListForComboControl"

    ''' <summary>
    ''' Uses a new filter, so the default DeletedDate parameter is the only condition.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                ' The LEFT OUTER JOIN keeps filters whose configuration row is missing, and their
                ' display column is then NULL. The text shown is the configuration's
                ' FreshPlatformFacility.
                sqlSelect = "SELECT " _
                        & " [dbo].[FreshPlatformReportFilter].FreshPlatformReportFilterId As [ID]," _
                        & " [dbo].[FreshPlatformReportConfiguration].FreshPlatformFacility AS [Fresh Platform Report Configuration]" _
                        & " FROM [dbo].[FreshPlatformReportFilter] " _
                        & " LEFT OUTER JOIN [dbo].[FreshPlatformReportConfiguration]" _
                        & " ON [dbo].[FreshPlatformReportFilter].FreshPlatformReportConfigurationId = [dbo].[FreshPlatformReportConfiguration].FreshPlatformReportConfigurationId"

                ' Replaces the empty ORDER BY set above, so entries are sorted by facility.
                sqlOrderBy = " ORDER BY dbo.FreshPlatformReportConfiguration.FreshPlatformFacility ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWHERE As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWHERE, sqlOrderBy, sqlGroupBy)

    End Function

    ''' <summary>
    ''' Treats the configuration and filter type pair as the unique key inside a DataTable, after
    ''' translating the two names through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim fields() As String = {FreshPlatformReportFilter.DISPLAY_FIELDNAME, FreshPlatformReportFilter.FieldNames.FreshPlatformReportFilterTypeId}
        fields = GetMappedFieldNames(fields)
        Return IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

#End Region

#Region "FetchList"

    ''' <summary>
    ''' Passes an empty caller ORDER BY to the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim OrderBySql As String = String.Empty

        Return FetchList(filterArgs, OrderBySql)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced by a new one, so the default DeletedDate parameter applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any filter whose configuration or filter type row does not
                ' exist, so this list can be shorter than ListAsDataTable for the same filter. It
                ' adds the configuration's facility and the filter type's description as display
                ' columns.
                sqlSelect = "SELECT" _
                            & " [dbo].[FreshPlatformReportFilter].FreshPlatformReportFilterId AS [ID]," _
                            & " dbo.FreshPlatformReportConfiguration.FreshPlatformReportConfigurationId," _
                            & " dbo.FreshPlatformReportConfiguration.FreshPlatformFacility AS [Fresh Platform Report Configuration]," _
                            & " dbo.FreshPlatformReportFilterType.FreshPlatformReportFilterTypeId," _
                            & " dbo.FreshPlatformReportFilterType.FreshPlatformReportFilterTypeDescription AS [Type]," _
                            & " [dbo].[FreshPlatformReportFilter].FreshPlatformReportAttributeTypeId AS [Fresh Platform Report Attribute Type]," _
                            & " [dbo].[FreshPlatformReportFilter].DeletedDate AS [Deleted Date]," _
                            & " [dbo].[FreshPlatformReportFilter].ConcurTimeStamp AS [Concur Time Stamp]" _
                            & " FROM [dbo].[FreshPlatformReportFilter] " _
                            & " INNER JOIN dbo.FreshPlatformReportConfiguration ON [dbo].[FreshPlatformReportFilter].[FreshPlatformReportConfigurationId] = dbo.FreshPlatformReportConfiguration.[FreshPlatformReportConfigurationId]" _
                            & " INNER JOIN dbo.FreshPlatformReportFilterType ON [dbo].[FreshPlatformReportFilter].[FreshPlatformReportFilterTypeId] = dbo.FreshPlatformReportFilterType.[FreshPlatformReportFilterTypeId]"
                sqlOrderBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWHERE As String = CreateWhereFromArrayList(filterArgs)

        ' Both the caller's orderBySql and the empty sqlOrderBy are passed to the base FetchList.
        Return FetchList(filterArgs, sqlSelect, sqlWHERE, orderBySql, sqlOrderBy)

    End Function
#End Region

#Region "FetchDataSet"

    ''' <summary>
    ''' Without a service client, every fetchName throws NotImplementedException, because no named
    ''' data sets are defined on the local path.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsService, ISystemArguments.ClientTypeIndex.WindowsServiceJustWCF
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select

    End Function
#End Region

#Region "PerformGenericOperation"

    ''' <summary>
    ''' No method names are handled locally. Every call outside the service clients sets errmsg and
    ''' returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsService, ISystemArguments.ClientTypeIndex.WindowsServiceJustWCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload works the same way: service clients go to the provider, and locally
    ''' every name sets errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsService, ISystemArguments.ClientTypeIndex.WindowsServiceJustWCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function
#End Region

#Region "ListAsFreshPlatformReportFilters"


    ''' <summary>
    ''' Passes Nothing as the filter, so no FilterArguments conditions, not even the default
    ''' DeletedDate parameter, reach CreateCommand.
    ''' </summary>
    Public Function ListAsFreshPlatformReportFilters() As List(Of FreshPlatformReportFilter)

        Return ListAsFreshPlatformReportFilters(Nothing)

    End Function

    Private Function ListAsFreshPlatformReportFilters(filterArgs As IFilterArguments) As List(Of FreshPlatformReportFilter)

        Dim l As New List(Of FreshPlatformReportFilter)

        Dim dat As DataTable
        Dim sqlSelect As String = "SELECT " _
                          & " FreshPlatformReportFilterId," _
                          & " FreshPlatformReportConfigurationId," _
                          & " FreshPlatformReportFilterTypeId," _
                          & " FreshPlatformReportAttributeTypeId," _
                          & " DeletedDate," _
                          & " CreatedDateTime," _
                          & " ConcurTimeStamp" _
                          & " FROM [dbo].[FreshPlatformReportFilter]"
        Dim sqlOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim o As FreshPlatformReportFilter
        For Each row As DataRow In dat.Rows
            o = New FreshPlatformReportFilter(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)
            l.Add(o)
        Next

        Return l

    End Function
#End Region

#Region "ListAsFreshPlatformReportFiltersWithProperties"
    ''' <summary>
    ''' The base result is cast with DirectCast, so it must be a DataTable. Each row is then loaded
    ''' into its own instance in the same way as in the other list helpers.
    ''' </summary>
    Public Function ListAsFreshPlatformReportFiltersWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of FreshPlatformReportFilter)

        Dim l As New List(Of FreshPlatformReportFilter)
        Dim dat As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim o As FreshPlatformReportFilter
        For Each row As DataRow In dat.Rows
            o = New FreshPlatformReportFilter(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)
            l.Add(o)
        Next

        Return l

    End Function
#End Region

#End Region

#Region "ListBy Functions"

#Region "FreshPlatformReportFiltersByFreshPlatformReportConfigurationId"
    ''' <summary>
    ''' Each ListBy helper combines DeletedDate &gt;= the given date with one foreign key equality.
    ''' Passing date d keeps rows whose DeletedDate is on or after d. The four variants differ only
    ''' in what they return: an IQueryable of objects, the list DataTable, a List of objects or the
    ''' combo DataTable.
    ''' </summary>
    Public Function FreshPlatformReportFiltersByFreshPlatformReportConfigurationId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of FreshPlatformReportFilter)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportConfigurationId = value
        Return FreshPlatformReportFilters(filterArgs)

    End Function

    Public Function ListAsDataTableByFreshPlatformReportConfigurationId(ByVal value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportConfigurationId = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsFreshPlatformReportFiltersByFreshPlatformReportConfigurationId(ByVal value As Integer, deletedDate As Date) As List(Of FreshPlatformReportFilter)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportConfigurationId = value
        Return ListAsFreshPlatformReportFilters(filterArgs)

    End Function

    Public Function FetchListForComboControlByFreshPlatformReportConfigurationId(ByVal value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportConfigurationId = value
        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "FreshPlatformReportFiltersByFreshPlatformReportFilterTypeId"
    ''' <summary>
    ''' Follows the same pattern, keyed on FreshPlatformReportFilterTypeId.
    ''' </summary>
    Public Function FreshPlatformReportFiltersByFreshPlatformReportFilterTypeId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of FreshPlatformReportFilter)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return FreshPlatformReportFilters(filterArgs)

    End Function

    Public Function ListAsDataTableByFreshPlatformReportFilterTypeId(ByVal value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsFreshPlatformReportFiltersByFreshPlatformReportFilterTypeId(ByVal value As Integer, deletedDate As Date) As List(Of FreshPlatformReportFilter)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return ListAsFreshPlatformReportFilters(filterArgs)

    End Function

    Public Function FetchListForComboControlByFreshPlatformReportFilterTypeId(ByVal value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "FreshPlatformReportFiltersByDeletedDate"
    ''' <summary>
    ''' Sets only the DeletedDate &gt;= condition, with no foreign key.
    ''' </summary>
    Public Function FreshPlatformReportFiltersByDeletedDate(ByVal value As Date) As IQueryable(Of FreshPlatformReportFilter)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FreshPlatformReportFilters(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsFreshPlatformReportFiltersByDeletedDate(ByVal value As Date) As List(Of FreshPlatformReportFilter)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsFreshPlatformReportFilters(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#End Region

#Region "RecordCountBy Functions"

#Region "RecordCountByFreshPlatformReportConfigurationId"

    ''' <summary>
    ''' Counts through the base RecordCount, using the same DeletedDate &gt;= and configuration
    ''' conditions as the ListBy helpers.
    ''' </summary>
    Public Function RecordCountByFreshPlatformReportConfigurationId(ByVal value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportConfigurationId = value
        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "RecordCountByFreshPlatformReportFilterTypeId"

    ''' <summary>
    ''' Uses the same count pattern, keyed on the filter type.
    ''' </summary>
    Public Function RecordCountByFreshPlatformReportFilterTypeId(ByVal value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "RecordCountByDeletedDate"

    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function

#End Region

#End Region

#Region "New"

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
    ''' Sets ClassNameAsWords, which DeleteRecord and the base use in messages, and turns on
    ''' UsesDeletedDate for the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = FreshPlatformReportFilter.ClassNameToText
        Me.UsesDeletedDate = True

    End Sub
#End Region

    ''' <summary>
    ''' Must list the same columns in the same order as FieldNames.OpenRecordSelect and
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT " _
                          & " FreshPlatformReportFilterId," _
                          & " FreshPlatformReportConfigurationId," _
                          & " FreshPlatformReportFilterTypeId," _
                          & " FreshPlatformReportAttributeTypeId," _
                          & " DeletedDate," _
                          & " CreatedDateTime," _
                          & " ConcurTimeStamp" _
                          & " FROM [dbo].[FreshPlatformReportFilter]"

    End Function

    ''' <summary>
    ''' The getter converts the current row to a dictionary. The setter copies a dictionary into the
    ''' row and then rebuilds the state the save path relies on: OldId, mbIsNew and RecordIsDeleted.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)

        Get
            Return DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))

            ' Must be called before dtaRow is accessed.
            If mDataRow Is Nothing Then NewData()

            ' Runs after NewData has ensured the row exists, so the copy always has a target.
            RecordDataToDataRow(value, mDataRow)

            ' OldId is taken after the copy, so it names the loaded key and the next UPDATE
            ' targets it. Example: Id 17 gives OldId 17 and mbIsNew False, while Id 0 gives
            ' mbIsNew True and an INSERT on the next save.
            OldId = ID

            mbIsNew = (CInt(mDataRow(FieldNames.FreshPlatformReportFilterId)) = 0)

            ' Recomputed from the loaded DeletedDate, so any date other than
            ' Constants.EmptyDateValue marks the object deleted.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

#Region "DataTable Schema"

    ''' <summary>
    ''' Defines the in-memory schema that the DataRow-based properties read. The key and the three
    ''' foreign key columns are integers that default to 0, which ValidateRecord treats as unset.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable

            Dim col As DataColumn

            ' Key Field From Key Fields Property
            col = New DataColumn(FieldNames.FreshPlatformReportFilterId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FreshPlatformReportFilter.DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.FreshPlatformReportFilterTypeId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.FreshPlatformReportAttributeTypeId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            ' The default makes a new row live until a delete date is assigned.
            col = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' Has no default, so it stays DBNull until AddNew or a load sets it, which the
            ' CreatedDateTime getter handles.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(col)

            ' Stays empty until a save or a load supplies the database row version.
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub
#End Region

End Class
