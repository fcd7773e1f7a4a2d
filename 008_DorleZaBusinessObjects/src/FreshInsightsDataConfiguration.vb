' Maps one row of the [dbo].[FreshInsightsDataConfiguration] table onto a business object whose
' property values all live in a single DataRow, mDataRow, laid out by mDataTableInit. The nested
' FilterArguments and FieldNames classes supply column names and filter parameters to the base
' class's search, open, count and delete helpers. Most persistence methods branch on the client
' type: Windows and web clients hand the object to mSysArgs.DalvaVanProvider, while any other
' client builds SQL here and runs it on mDb inside the optional mDbTransaction. Saves use the
' ConcurTimeStamp column for optimistic concurrency and OldId to address the row being updated.
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Text

<DataContract>
Public Class FreshInsightsDataConfiguration
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Constants"

    ' The human readable description for the field that will be used for the Description field.
    Public Const DISPLAY_FIELDNAME As String = "FreshInsightsDataConfigurationDescription"

    ' A human readable text description of the class (for messages).
    Public Const ClassNameToText As String = "Fresh Insights Data Configuration"

    ' The database table name.
    Public Const TABLE_NAME As String = "[dbo].[FreshInsightsDataConfiguration]"

    ''' <summary>
    ''' Becomes the ConcurTimeStamp validation error when IsTimeStampCurrent reports that the stored
    ''' stamp no longer matches the one this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Gives base-class code a filter object that knows this table's name and columns, so generic
    ''' searches build their parameters against [dbo].[FreshInsightsDataConfiguration].
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FreshInsightsDataConfiguration.FilterArguments
    End Function

#Region "Nested class FilterArguments"

    ''' <summary>Handle the arguments required for filtering this table when searching the database.</summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary></summary>
        Public Sub New()
            ' Every new filter starts with a DeletedDate parameter registered by the base class,
            ' so searches built from this class carry it unless ClearFilterParameters removes it;
            ' GetDeleteFilterArguments and the lookups below depend on that difference.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary></summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Each indexed property works the same way: the getter reads back the value stored
                ' for that column, returning the given default (0 here) when none is set, and the
                ' setter records the value with its SQL type and the operator passed as the index,
                ' so filterArgs.Id("<>") = 7 adds a not-equal test on the Id column.
                Return GetFilterValue(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Property FreshInsightsDataConfigurationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String columns are filtered as DbType.AnsiString, and the getter falls back to
                ' an empty string when no filter value is stored.
                Return GetFilterValue(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Property FreshInsightsDataConfigurationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Property FreshInsightsDataConfigurationTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Property Apiurl(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Apiurl, "")
            End Get
            Set(ByVal value As String)
                ' FieldNames.Apiurl holds the column name APIURL, so the filter targets that
                ' column even though the property is spelled Apiurl.
                SetFilter(TABLE_NAME, FieldNames.Apiurl, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Property ContractId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ContractId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ContractId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Property ImportFrequency(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ImportFrequency, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ImportFrequency, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' The generic overload fixes the type to DateTime, so the default Nothing arrives
                ' as DateTime.MinValue rather than as a null reference.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets a from/to range on DeletedDate through the base class instead of a single
            ' comparison with one operator.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary></summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary></summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Byte arrays use the generic overload with Nothing as the default;
                ' IsTimeStampCurrent sets this property with "=" to compare the whole stamp.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value() As Byte)
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary></summary>
        Public Property ApiKey(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ApiKey, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ApiKey, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


    End Class

#End Region
    ''' <summary>
    ''' Translates a member name from a filter expression to its column name, for example the
    ''' property Apiurl maps to the column APIURL and ID maps to FreshInsightsDataConfigurationId.
    ''' Any member not listed, such as the FreshInsightsDataConfigurationType navigation property,
    ''' raises NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name

            Case "ID" : Return FieldNames.Id
            Case "FreshInsightsDataConfigurationCode" : Return FieldNames.FreshInsightsDataConfigurationCode
            ' DISPLAY_FIELDNAME holds the description property's name, so this case maps the
            ' FreshInsightsDataConfigurationDescription property to the column of the same name.
            Case DISPLAY_FIELDNAME : Return FieldNames.FreshInsightsDataConfigurationDescription
            Case "FreshInsightsDataConfigurationTypeId" : Return FieldNames.FreshInsightsDataConfigurationTypeId
            Case "Apiurl" : Return FieldNames.Apiurl
            Case "ContractId" : Return FieldNames.ContractId
            Case "ImportFrequency" : Return FieldNames.ImportFrequency
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "ApiKey" : Return FieldNames.ApiKey

            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select
    End Function

#Region "Property GenericUIEnabled"

    ''' <summary>
    ''' Fixed at False for every instance, whatever the record holds.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Method ToString"

    ''' <summary>
    ''' Displays the record as its UniqueDescription, which for this table is just the Code value.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region

#Region "Unique Key Properties"

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is new at this point, so the separator branch is not taken and the
            ' result is the Code exactly as stored.
            Dim s As New Text.StringBuilder
            If s.Length > 0 Then
                s.Append(", ")
            End If
            s.Append(Me.FreshInsightsDataConfigurationCode())
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the Code column as the find member; it is also the one column that
    ''' ValidateRecordUsingDatabase and FetchListTestUnique treat as unique.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.FreshInsightsDataConfigurationCode
        End Get
    End Property

    ''' <summary>
    ''' Both the primary key and the value member below point at the identity column
    ''' FreshInsightsDataConfigurationId, so list controls bound through ValueMember carry the
    ''' record ID.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.FreshInsightsDataConfigurationId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.FreshInsightsDataConfigurationId
        End Get
    End Property

    ''' <summary>
    ''' DISPLAY_FIELDNAME equals the description column name, so display text comes from
    ''' FreshInsightsDataConfigurationDescription, which is also the column LIST_SQL_ORDER_BY sorts
    ''' on.
    ''' </summary>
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

#End Region

#Region " Overrides HasBeenUpDated "

    ''' <summary>
    ''' Passes straight through to the base class.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get

            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "ID Property"

    Public Overrides Property ID() As Object
        Get
            ' A row whose identity column is DBNull reports 0, the same value the column default
            ' gives a new row, so ID = 0 identifies an unsaved record. The getter returns Object,
            ' so callers convert it, as CInt(Me.ID()) does in ValidateRecordUsingDatabase.
            If IsDBNull(mDataRow.Item(FieldNames.FreshInsightsDataConfigurationId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.FreshInsightsDataConfigurationId)
            End If
        End Get

        Set(ByVal Value As Object)

            ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
            ' This only changes the row; CreateUpdateDbCommand still uses OldId to choose which
            ' database row an update targets.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item(FieldNames.FreshInsightsDataConfigurationId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.FreshInsightsDataConfigurationId) = Value
            End If

        End Set
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' The attributes supply the caption, the filter-key mapping and data-annotation validation
    ''' (required, at most 50 characters); ValidateRecord repeats the required check in code for the
    ''' local save path.
    ''' </summary>
    <DisplayName("Code")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationCode)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    <System.ComponentModel.DataAnnotations.StringLengthAttribute(50)> _
    Public Property FreshInsightsDataConfigurationCode() As String
        Get
            ' CStr raises InvalidCastException on a DBNull column; the empty-string column default
            ' keeps rows built by AddNew from holding DBNull here.
            Return CStr(mDataRow.Item(FieldNames.FreshInsightsDataConfigurationCode))
        End Get

        Set(ByVal Value As String)
            ' Visual Basic's Trim turns Nothing into an empty string and strips outer spaces, so "
            ' ABC " is stored as "ABC" and a Nothing value later fails ValidateRecord's
            ' IsNullOrEmpty check instead of raising an error here.
            mDataRow.Item(FieldNames.FreshInsightsDataConfigurationCode) = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationDescription)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    <System.ComponentModel.DataAnnotations.StringLengthAttribute(50)> _
    Public Property FreshInsightsDataConfigurationDescription() As String
        Get
            ' Reads through DISPLAY_FIELDNAME rather than FieldNames; both constants hold the same
            ' column name, so changing one without the other would break this property.
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get

        Set(ByVal Value As String)
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' The stored integer is the key of a FreshInsightsDataConfigurationType row; FetchList joins
    ''' on it and the FreshInsightsDataConfigurationType property below loads that row.
    ''' </summary>
    <DisplayName("Type")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationTypeId)> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    <UIHint("DDLFreshInsightsDataConfigurationTypes")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Type is required")> _
     Public Property FreshInsightsDataConfigurationTypeId() As Integer
        Get
            ' A new row holds 0 here from the column default, which ValidateRecord rejects with
            ' "Type must be specified.".
            Return CInt(mDataRow.Item(FieldNames.FreshInsightsDataConfigurationTypeId))
        End Get

        Set(ByVal Value As Integer)

            mDataRow.Item(FieldNames.FreshInsightsDataConfigurationTypeId) = Value
        End Set
    End Property

    ' Declare a class level variable for External Object Property
    Private _FreshInsightsDataConfigurationType As FreshInsightsDataConfigurationType

    ' Create the External Object Property
    Public ReadOnly Property FreshInsightsDataConfigurationType As FreshInsightsDataConfigurationType
        Get
            ' The related object is created once per instance, sharing this object's system
            ' arguments and transaction, and starts as a blank new record so its ID can be
            ' compared below before anything is opened.
            If _FreshInsightsDataConfigurationType Is Nothing Then
                _FreshInsightsDataConfigurationType = New FreshInsightsDataConfigurationType(mSysArgs, mDbTransaction)
                _FreshInsightsDataConfigurationType.AddNew()
            End If
            With _FreshInsightsDataConfigurationType
                ' Check to ensure we have loaded the related record into the class level object
                If CInt(.ID) <> Me.FreshInsightsDataConfigurationTypeId Then
                    If Me.FreshInsightsDataConfigurationTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.FreshInsightsDataConfigurationTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The field is cleared before throwing so the next read starts over
                            ' with a fresh object instead of reusing one that failed to open.
                            _FreshInsightsDataConfigurationType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _FreshInsightsDataConfigurationType
        End Get
    End Property

    <DisplayName("APIURL")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.Apiurl)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="APIURL is required")> _
    <System.ComponentModel.DataAnnotations.StringLengthAttribute(200)> _
    Public Property Apiurl() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.Apiurl))
        End Get

        Set(ByVal Value As String)
            ' Values are trimmed before storage and limited to 200 characters by the StringLength
            ' attribute, four times the limit on the other text fields.
            mDataRow.Item(FieldNames.Apiurl) = Trim(Value)
        End Set
    End Property

    <DisplayName("Contract ID")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ContractId)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Contract ID is required")> _
    Public Property ContractId() As Integer
        Get
            ' CInt reads the column directly; 0 from the default counts as unset to
            ' ValidateRecord, so a contract ID of 0 is rejected on the local save path.
            Return CInt(mDataRow.Item(FieldNames.ContractId))
        End Get

        Set(ByVal Value As Integer)
            mDataRow.Item(FieldNames.ContractId) = Value
        End Set
    End Property

    <DisplayName("Import Frequency")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ImportFrequency)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Import Frequency is required")> _
    Public Property ImportFrequency() As Integer
        Get
            ' As with ContractId, 0 counts as missing, so an import frequency of zero fails
            ' validation.
            Return CInt(mDataRow.Item(FieldNames.ImportFrequency))
        End Get

        Set(ByVal Value As Integer)
            mDataRow.Item(FieldNames.ImportFrequency) = Value
        End Set
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow.Item(FieldNames.DeletedDate))
        End Get

        Set(ByVal Value As DateTime)
            ' An unset DateTime (Nothing, which is DateTime.MinValue) is replaced by
            ' EmptyDateValue before storing, and RecordIsDeleted is kept in step: any other date
            ' marks the record deleted, EmptyDateValue marks it active.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only: the value comes from AddNew or from a loaded row, and the insert SQL does not
    ''' send this column.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The CreatedDateTime column has no default in mDataTableInit, so a row not built by
            ' AddNew can hold DBNull; that case returns Nothing, which is DateTime.MinValue.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull is returned as Nothing instead of being cast to Byte().
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get

        Set(ByVal Value As Byte())
            ' SaveRecord writes the command's output stamp back here after each successful insert
            ' or update, so the next update compares against the latest value.
            mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    <DisplayName("APIKey")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ApiKey)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="APIKey is required")> _
    <System.ComponentModel.DataAnnotations.StringLengthAttribute(50)> _
    Public Property ApiKey() As String
        Get
            ' Stored trimmed, limited to 50 characters, and sent to the database as a
            ' DbType.String parameter like the other text fields.
            Return CStr(mDataRow.Item(FieldNames.ApiKey))
        End Get

        Set(ByVal Value As String)
            mDataRow.Item(FieldNames.ApiKey) = Trim(Value)
        End Set
    End Property


#End Region

#Region "Public Class Methods"

    ' If there are any changes to the default values of mDataRow (As set in 
    ' mDataTableInit()), then use these changes to overwrite the default
    ' values set by sub New - Called whenever a new record is created
    Public Overrides Sub AddNew()
        ' Resets the state that SaveRecord reads: mbIsNew selects an insert, OldId 0 leaves no
        ' existing row to address, and RecordIsDeleted is cleared to match the empty DeletedDate
        ' set below.
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False

        ' Updates mDataRow to the definitions created in mDataTableInit().
        mDataRow = CreateDataRow()

        ' DateTime values; ensure the dates are valid because a datarow with a date of 
        ' 0/0/0000 would cause a sql error, so the minimum value allowed is 1/1/1900.
        mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now
        ' EmptyDateValue is the active-record marker that the DeletedDate setter and RecordData
        ' also test against.
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ' Similar to AddNew(), although it is used when copying a record, primary keys are left alone (being AUTOGEN fields), but other fields from the original
    ' record may have derived default values, such as copying similar records.  For example 8 users which only differ by their 
    ' name and userid, but have the same project assigned to them.  Clone will allow for the replication of the original project
    ' reference.
    Public Overrides Sub Clone()

        ' Only the identity and the new-record flags are reset; every other column keeps the
        ' copied value, so the next SaveRecord inserts a new row with the same Code, which
        ' ValidateRecordUsingDatabase reports as a duplicate unless the Code is changed first.
        mbIsNew = True
        OldId = 0

        mDataRow(FieldNames.FreshInsightsDataConfigurationId) = 0
    End Sub

    ''' <summary>Returns true if and only if the specified filters match one or more
    ''' records in the data store.</summary>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        ' Passes straight through to the base class.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>Returns true if and only if there is a record in the data store 
    ''' matching the specified identifier.</summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull is reported as absent without a query; any other value goes through CInt, so
        ' Nothing becomes 0 and the string "12" becomes 12 before the Id filter is built.
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            ' Clearing first leaves only the Id test, without the constructor's DeletedDate
            ' parameter.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a row whose columns hold the DefaultValues from
        ' mDataTableInit; the base overload receives that row together with the column list from
        ' FieldNames.ToArray.
        Dim defaultDataRow As DataRow = New FreshInsightsDataConfiguration(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, defaultDataRow, FieldNames.ToArray)
    End Sub ' This function is used when coercing a data row into another object

    ''' <summary>Returns the record ID for the given unique Code.  If the unique 
    ''' Code is not found, there is created and the ID of the newly created
    ''' record is returned.</summary>
    Public Shadows Function GetIdByCode(ByVal value As String) As Integer
        ' Shadows the base member with one that fixes the ID type to Integer; the lookup itself is
        ' done by the base class's generic GetIdByCode.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>Provides access to the list of field names.  This wraps the consts
    ''' inside the FieldNames nested class.</summary>
    ''' <remarks>When there are arrays of field names, the order of the field names
    ''' is the order in which they are defined as consts in the FieldNames class.</remarks>
    Public Overrides Function GetFieldNames() As String()
        ' The order returned matches the column order in mDataTableInit.
        Return FieldNames.ToArray
    End Function

#End Region

#Region "Open Record"

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' CInt maps both Nothing and 0 to 0, so either gives an INVALID result without touching
        ' the database; a non-numeric string raises InvalidCastException from CInt instead.
        If CInt(value) = 0 Then
            OpenRecord = New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.INVALID, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
            With filterArgs
                ' Clearing first leaves only the Id test, so a row is found by ID whatever its
                ' DeletedDate; DeleteRecord opens this way and then inspects DeletedDate itself.
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                OpenRecord = OpenRecordByFilterArguments(filterArgs)
            End With
        End If
    End Function


    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ' Filter by each unique key
    Public Function OpenRecordByFreshInsightsDataConfigurationCode(freshInsightsDataConfigurationCode As String) As IMethodResult
        ' Opens by an exact match on Code after clearing the default parameters;
        ' ValidateRecordUsingDatabase keeps Code unique, so at most one row should match.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .FreshInsightsDataConfigurationCode("=") = freshInsightsDataConfigurationCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region "RecordExists"

    ''' <summary>
    ''' Only the Code test remains after clearing, so a row with the given Code counts whatever its
    ''' DeletedDate.
    ''' </summary>
    Public Function RecordExistsForFreshInsightsDataConfigurationCode(freshInsightsDataConfigurationCode As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .FreshInsightsDataConfigurationCode("=") = freshInsightsDataConfigurationCode
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "Save Record"

    ''' <summary>Save the data to the database.</summary>
    ''' <remarks>This subroutine calls the several shared subs for performing 
    ''' the validation and database interaction.</remarks>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        ' soft_action captures whether this save is an add or an update before mbIsNew is cleared,
        ' so the audit entry and broadcast event still describe the original operation.
        Dim MethodReturnValue As Torvovia.Interfaces.IMethodResult = New MethodResult
        Dim soft_action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            soft_action = IObjectEvents.zalbeRexAction.RecordAdded
        Else
            soft_action = IObjectEvents.zalbeRexAction.RecordUpdated
        End If

        Dim errors As List(Of IValidateRecordResult)

        ' Windows and web clients do not touch the database here: the provider saves the object
        ' and fills ErrorMessage on failure, and any failure is reported as UNKNOWNERROR.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ClientWindows, _
                 ISystemArguments.ClientTypeIndex.ClientWeb

                Dim MethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, MethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(soft_action, Me.ID)
                    End If
                    MethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    MethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UNKNOWNERROR
                End If
                Return MethodResult

            Case Else

                ' ReOpenRequired is cleared up front and set again only when the statement changes
                ' no row.
                Me.ReOpenRequired = False

                ' Validation fills one list in two stages, field checks in memory and then the
                ' Code-uniqueness and timestamp checks that query the database; any error stops
                ' the save before SQL is built.
                errors = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)

                ElseIf Not HasChanges Then
                    ' A record with no pending changes returns OK without executing SQL or writing
                    ' an audit entry.
                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)  'actually no changes
                End If

                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' A count of 0 means the statement changed no row; for an update the WHERE
                    ' clause on ID and ConcurTimeStamp matched nothing, because another user
                    ' changed the stamp or the row is gone, and that is reported as
                    ' CONCURRENTUPDATE.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.CONCURRENTUPDATE)
                    End If

                    If mbIsNew Then
                        ' For inserts the new identity comes back through the ReturnId output
                        ' parameter loaded from SCOPE_IDENTITY(), for example 42, and is written
                        ' into the row so ID and then OldId reflect the saved record.
                        mDataRow(FieldNames.FreshInsightsDataConfigurationId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' Copy back concurrency timestamp.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                    ' The audit is written while the DataRow still carries its pending changes;
                    ' AcceptChanges afterwards marks the row Unchanged.
                    SaveRecordAudit(soft_action)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(soft_action, ID)
                    End If

                    ' OldId takes the saved ID so the next update's @WhereId and
                    ' IsTimeStampCurrent target this row, and clearing mbIsNew makes the next save
                    ' an UPDATE.
                    OldId = ID
                    mbIsNew = False

                    MethodReturnValue.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK

                Catch ex As Exception
                    ' Any exception is returned as a failed MethodResult with the exception
                    ' attached rather than rethrown; AcceptChanges has not run in that case, so
                    ' the row keeps its pending changes.
                    MethodReturnValue = New MethodResult("Error Saving Fresh Insights Data Configuration", ex)
                End Try

                Return MethodReturnValue
        End Select

    End Function

#End Region

#Region "Save CheckedList Data"

    ''' <summary>
    ''' Windows and web clients pass the checked and unchecked lists to the provider; other clients
    ''' process them here, returning at the first save or delete that fails.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWindows, _
                 ISystemArguments.ClientTypeIndex.ClientWeb

                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.UNKNOWNERROR
                End If
                Return methodResult

            Case Else

                Dim topicId As Integer = CInt(parentId)

                Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
                For Each value As Integer In checkedValues
                    With filterArgs
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            ' No String Value for the table, so SaveRecord to obtain an ID
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    End With
                Next

                ' Each unchecked ID that still exists is deleted by ID with events off and
                ' warnings ignored; EnforceDelete is set to True first and stays True on this
                ' instance afterwards, which also changes what GetDeleteFilterArguments and
                ' DeleteRecord do later.
                For Each value As Integer In unCheckedValues
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    End With
                Next


                ' OK is returned only once every save and delete above has succeeded.
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select

    End Function

#End Region

#Region "SaveRecord Support"

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region " SaveRecordDbCommandCreate "

    ''' <summary>
    ''' Insert or update is chosen from mbIsNew, while bIsInsert only sets the timestamp parameter's
    ''' direction; SaveRecord passes mbIsNew for both, so they agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' Called from SaveRecord to create the DbCommand used to insert or update the record.

        Dim saveRecordSQL As DbCommand
        If mbIsNew Then
            saveRecordSQL = CreateInsertDbCommand(myDb)
        Else
            saveRecordSQL = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, saveRecordSQL, bIsInsert)

        Return saveRecordSQL

    End Function ' SaveRecordDbCommandCreate

#End Region

#Region "CreateInsertDbCommand"

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim SQLStatement As StringBuilder = New StringBuilder
        ' Column and @ placeholder names here must match the parameters added in
        ' SaveRecordDbCommandCreateAddParameters; the identity, CreatedDateTime and
        ' ConcurTimeStamp columns are left out of the insert, and the new ID and stamp are read
        ' back afterwards.
        SQLStatement.Append("INSERT INTO [dbo].[FreshInsightsDataConfiguration](")
        SQLStatement.Append(FieldNames.FreshInsightsDataConfigurationCode)
        SQLStatement.Append(", FreshInsightsDataConfigurationDescription")
        SQLStatement.Append(", FreshInsightsDataConfigurationTypeId")
        SQLStatement.Append(", APIURL")
        SQLStatement.Append(", ContractId")
        SQLStatement.Append(", ImportFrequency")
        SQLStatement.Append(", DeletedDate")
        SQLStatement.Append(", APIKey")
        SQLStatement.Append(") VALUES(")
        SQLStatement.Append(" @FreshInsightsDataConfigurationCode")
        SQLStatement.Append(", @FreshInsightsDataConfigurationDescription")
        SQLStatement.Append(", @FreshInsightsDataConfigurationTypeId")
        SQLStatement.Append(", @APIURL")
        SQLStatement.Append(", @ContractId")
        SQLStatement.Append(", @ImportFrequency")
        SQLStatement.Append(", @DeletedDate")
        SQLStatement.Append(", @APIKey")

        ' Copy back Primary Key.
        SQLStatement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshInsightsDataConfiguration] WHERE FreshInsightsDataConfigurationId= SCOPE_IDENTITY()")

        ' The batch ends with a SELECT that loads @ReturnId from SCOPE_IDENTITY() and
        ' @ConcurTimeStamp from the inserted row, both output parameters that SaveRecord copies
        ' into mDataRow.
        Return myDb.GetSqlStringCommand(SQLStatement.ToString())

    End Function ' CreateInsertDbCommand

#End Region

#Region "CreateUpdateDbCommand"

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim SQLStatement As StringBuilder = New StringBuilder
        SQLStatement.Append("UPDATE [dbo].[FreshInsightsDataConfiguration] SET ")
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet; its parameter names
        ' must match the ones added for the insert, since both commands share
        ' SaveRecordDbCommandCreateAddParameters.
        SQLStatement.Append(SaveRecordUpdateSQLGet())

        ' Matching on both ID and the old timestamp makes the update change no row when the record
        ' was modified after it was loaded, which SaveRecord turns into CONCURRENTUPDATE.
        SQLStatement.Append(" WHERE FreshInsightsDataConfigurationId = @WhereId")
        SQLStatement.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")

        ' Copy back Primary Key.
        SQLStatement.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshInsightsDataConfiguration] WHERE FreshInsightsDataConfigurationId=@WhereId")

        ' The trailing SELECT returns the unchanged ID and the post-update stamp through the same
        ' output parameters the insert uses.
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(SQLStatement.ToString)

        ' WhereId is OldId, not the current ID, so the row originally loaded is the one updated
        ' even if ID was changed on the object.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function ' CreateUpdateDbCommand

#End Region

#Region "SaveRecordDbCommandCreateAddParameters"


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Text fields are sent as DbType.String, whereas filters use AnsiString; values come from
        ' the property getters and so are already trimmed.
        myDb.AddInParameter(myDbCommand, "FreshInsightsDataConfigurationCode", DbType.String, Me.FreshInsightsDataConfigurationCode)
        myDb.AddInParameter(myDbCommand, "FreshInsightsDataConfigurationDescription", DbType.String, Me.FreshInsightsDataConfigurationDescription)
        myDb.AddInParameter(myDbCommand, "FreshInsightsDataConfigurationTypeId", DbType.Int32, Me.FreshInsightsDataConfigurationTypeId)
        myDb.AddInParameter(myDbCommand, "APIURL", DbType.String, Me.Apiurl)
        myDb.AddInParameter(myDbCommand, "ContractId", DbType.Int32, Me.ContractId)
        myDb.AddInParameter(myDbCommand, "ImportFrequency", DbType.Int32, Me.ImportFrequency)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "APIKey", DbType.String, Me.ApiKey)


        ' Concurrency Timestamp
        Dim paramTimeStamp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp is output only, since the row has none yet; on update it is also
        ' input, supplying the old stamp to the WHERE clause and then receiving the new one. The
        ' cast above requires mDb to produce SqlCommand objects, otherwise it raises
        ' InvalidCastException.
        If bIsInsert Then
            paramTimeStamp.Direction = ParameterDirection.Output
        Else
            paramTimeStamp.Direction = ParameterDirection.InputOutput
            paramTimeStamp.Value = Me.ConcurTimeStamp
        End If

        ' Copy back Primary Key.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


#End Region

#End Region

#Region "Validate Record"

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Collects every failing field instead of stopping at the first, so one save attempt
        ' reports all missing values; an empty list means the record passed.
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.FreshInsightsDataConfigurationCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.FreshInsightsDataConfigurationCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.FreshInsightsDataConfigurationDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.FreshInsightsDataConfigurationDescription, "Description must be specified."))
        End If

        ' Comparing an Integer with Nothing compares it with 0, so a TypeId of 0, the new-row
        ' default, counts as not specified while -1 passes.
        If Me.FreshInsightsDataConfigurationTypeId = Nothing Then
            errors.Add(New ValidateRecordResult(FieldNames.FreshInsightsDataConfigurationTypeId, "Type must be specified."))
        End If

        If String.IsNullOrEmpty(Me.Apiurl) Then
            errors.Add(New ValidateRecordResult(FieldNames.Apiurl, "APIURL must be specified."))
        End If

        If Me.ContractId = Nothing Then
            errors.Add(New ValidateRecordResult(FieldNames.ContractId, "Contract ID must be specified."))
        End If

        If Me.ImportFrequency = Nothing Then
            errors.Add(New ValidateRecordResult(FieldNames.ImportFrequency, "Import Frequency must be specified."))
        End If

        If String.IsNullOrEmpty(Me.ApiKey) Then
            errors.Add(New ValidateRecordResult(FieldNames.ApiKey, "APIKey must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Being Overridable, a subclass can add further database checks; SaveRecord calls it after
    ''' ValidateRecord with the same list, so errors from both stages are reported together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Check for code uniqueness.
        Dim filterArgsJobTitle As New FilterArguments()
        With filterArgsJobTitle
            ' Counts other rows with the same Code: for a saved record with ID 7 the filter is
            ' Code = value AND Id <> 7, so the record itself is not a duplicate, while for a new
            ' record ID is 0 and every row with that Code counts. Clearing first means
            ' soft-deleted rows count too, as the message warns.
            .ClearFilterParameters()
            .FreshInsightsDataConfigurationCode("=") = Me.FreshInsightsDataConfigurationCode
            .Id("<>") = CInt(Me.ID())
            If RecordCount(filterArgsJobTitle) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.FreshInsightsDataConfigurationCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' A stale stamp adds its own error to the same list, so the save is refused before any SQL
        ' is built.
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <returns>Returns true if and only if no concurrency violation has been detected.</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' Concurrency check: only check if the AUTOGEN field ... that means there is one
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        ' FieldNames.ConcurTimeStamp is a non-empty constant, so execution always reaches this
        ' point; the filter pairs OldId with the loaded stamp, and the base overload decides from
        ' it whether the row is unchanged.
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

#End Region

#Region "Delete Record"

#Region "DeleteRecord"

    ''' <summary>Delete this record from the data store.</summary>
    ''' <remarks>If the broadcast events is true then a record deleted event will be raised.
    ''' The deleted event is also raised if the record did not previously exist.  Essentially
    ''' given the ID, the record should not exist.</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Guard clause against unsaved record.
        If value.Equals(0) Then
            ' value.Equals(0) is true only for a boxed Integer zero; a Long or string zero passes
            ' this guard and reaches the delete logic.
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.INVALID,
                                    "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.Id & " has not been specified.")
        End If

        ' Windows and web clients delegate the whole delete, including the EnforceDelete flag, to
        ' the provider and broadcast RecordDeleted only on success.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ClientWindows, _
                 ISystemArguments.ClientTypeIndex.ClientWeb

                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    End If
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UNKNOWNERROR
                End If
                Return methodResult

            Case Else

                Dim MethodResult As IMethodResult
                Try

                    ' The record is opened by ID first, and DeletedDate below is read after this
                    ' open.
                    MethodResult = OpenRecord(value)

                    ' Has the record already been deleted?
                    ' we don't want to perform any garbage on the audit tables and skip the physical deletion...
                    ' Otherwise, perform all business rules and clean up no references
                    If MethodResult.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' A record that opened and whose DeletedDate is earlier than the server's
                        ' date returns OK at once, with no delete, audit or event, unless
                        ' EnforceDelete is set; a failed open returns its own result.
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

                    ElseIf MethodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return MethodResult

                    Else

                        ' Check to see if record is used in another table by soft child.
                        MethodResult = DeleteRecordOK(value, True)
                        ' Order matters: DeleteRecordOK is checked with warnings ignored, then
                        ' child rows are removed, and only then is the row itself deleted, so a
                        ' refusal at either step leaves the row in place.
                        If MethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            Return MethodResult
                        End If

                        ' Delete any Table with the specified ID for the PrimaryKeyField (FreshInsightsDataConfigurationId)
                        MethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If MethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            Return MethodResult
                        End If

                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)

                            ' The DELETE is built by the base class from the Id-only filter; its
                            ' affected-row count is not examined.
                            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                            End Using
                        End With

                        ' RecordIsDeleted is set before the audit entry is written, and the event
                        ' is broadcast only after both.
                        Me.RecordIsDeleted = True
                        DeleteRecordAudit()

                    End If

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    End If

                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception

                    ' SQL Server error 547 is a constraint conflict, here a row elsewhere still
                    ' referring to this one; it gets a foreign-key message from CoreApplication,
                    ' while any other exception is returned with its own text.
                    If TypeOf (ex) Is SqlException AndAlso (CType(ex, SqlException)).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Fresh Insights Data Configuration' Record: " & ex.Message, ex)
                    End If

                End Try

        End Select

    End Function

#End Region

    ''' <summary>
    ''' Windows and web clients ask the provider, which fills the error and warning messages; a
    ''' False answer becomes INVALID with those messages attached.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim MethodReturnValue As New MethodResult(IMethodResult.MethodResultStatus.INVALID)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ClientWindows, _
                 ISystemArguments.ClientTypeIndex.ClientWeb

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, MethodReturnValue.ErrorMessage, MethodReturnValue.WarningMessage, ignoreWarnings) Then
                    MethodReturnValue.Result = IMethodResult.MethodResultStatus.OK
                Else
                    MethodReturnValue.Result = IMethodResult.MethodResultStatus.INVALID
                End If
                Return MethodReturnValue

            Case Else

                Dim sMsg As String = Me.ClassNameAsWords
                ' Otherwise the checks run in a fixed order: an error message wins, ignoreWarnings
                ' then forces OK, a warning is returned next, and only with neither is the result
                ' set to OK. DeleteRecord calls this with ignoreWarnings True.
                If Len(MethodReturnValue.ErrorMessage) > 0 Then
                    ' return error code
                    Return MethodReturnValue
                ElseIf ignoreWarnings Then
                    ' inhibit warnings if passed
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                ElseIf Len(MethodReturnValue.WarningMessage) > 0 Then
                    ' return warning code
                    Return MethodReturnValue
                Else
                    MethodReturnValue.Result = IMethodResult.MethodResultStatus.OK
                    Return MethodReturnValue
                End If

        End Select

    End Function

#Region "DeleteRecordsByIds"

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance built with only the system arguments, without this object's
        ' transaction, is handed to the base implementation.
        Return DeleteRecordsByIds(New FreshInsightsDataConfiguration(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region "DeleteAllRecords"

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter keeps the DeletedDate parameter its constructor adds; events are not
        ' broadcast and warnings are not ignored.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region "DeleteChildren"

    ''' <summary>
    ''' Returns OK without touching any table, since no child tables are handled for this record, so
    ''' DeleteRecord goes straight on to delete the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            ' This function is responsible for removing all the child records that belongs to this record.
            ' An active record that has child records that belong to it should NOT be deleted from the database.
            ' It should then be safe to remove all inactive child records by more aggressively performing a physical
            ' delete.

            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Fresh Insights Data Configuration", ex)

        End Try

    End Function
#End Region

#End Region

#Region "Support Delete Multiple Tables by FK"

    ''' <summary>
    ''' With EnforceDelete set, the constructor's DeletedDate parameter is cleared so deletes match
    ''' rows whatever their deleted state; otherwise that parameter stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        '' This function can used in two different ways
        '' 1, If EnforceDelete is set to true, then this is really a switch to clear all filter parameters
        '' to delete everything regarding a child record.
        '' 2, Otherwise, this function will just be used as a simple creator of Filter Args
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs

    End Function

#Region "DeleteRecordsByFreshInsightsDataConfigurationTypeId"

    Public Function DeleteRecordsByFreshInsightsDataConfigurationTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' Deletes every row referencing one type ID, so value 3 deletes each configuration with
        ' FreshInsightsDataConfigurationTypeId = 3, still subject to the DeletedDate parameter
        ' when EnforceDelete is off.
        filterArgs.FreshInsightsDataConfigurationTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

#End Region

#End Region

#Region "Delay Delete ReActivation"

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        '' The ReActivateRecord is used to undo a record deletion
        '' It will allow the UpdateDown functionality to still work
        '' even when a record has been deleted by subtracting 1 minute from the
        '' deleted date of the original parent record just before deletion
        '' and activating any related child records which used to be 
        '' deleted down by the record deletion.


        If Not FieldNames.DeletedDate.Length = 0 Then

            ' The condition above tests a non-empty constant, so this block always runs. A
            ' separate instance sharing the transaction is opened so this object's own row is not
            ' changed; a failed open or save throws ApplicationException with the result's
            ' message.
            Dim datObject As New FreshInsightsDataConfiguration(Me.mSysArgs, Me.mDbTransaction)
            Dim result As IMethodResult = datObject.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException(result.ErrorMessage)
            Else
                ' The child cut-off is one minute before the parent's deletion, so a record
                ' deleted at 10:30 passes 10:29 to ReActivateChildRecords; it is taken before
                ' DeletedDate is cleared because clearing loses the original value.
                Dim originalDeletedDate As DateTime = datObject.DeletedDate.AddMinutes(-1)
                datObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
                ' Setting DeletedDate to EmptyDateValue also clears RecordIsDeleted through the
                ' property setter before the save.
                result = datObject.SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.OK Then
                    Throw New ApplicationException(result.ErrorMessage)
                Else
                    ReActivateChildRecords(value, originalDeletedDate)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Has no body, so no child records are reactivated for this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        '' The ReActivateChildRecords procedure is only ever used to undo
        '' a record that was deleted by the underlying database rules.
        '' So all child record which were automatically deleted when
        '' this parent record was deleted are also reactivated, thus
        '' undoing the delete down.

    End Sub

#End Region

#Region "FreshInsightsDataConfigurations"

    Public Function FreshInsightsDataConfigurations() As IQueryable(Of FreshInsightsDataConfiguration)
        ' The new filter carries only the constructor's DeletedDate parameter, so the result
        ' follows whatever that default selects.
        Return FreshInsightsDataConfigurations(New FreshInsightsDataConfiguration.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one SELECT of every column, then builds a separate object per row that shares this
    ''' object's system arguments and transaction. The list is returned as an in-memory array
    ''' through AsQueryable, so further LINQ operators run over the loaded objects, not in SQL.
    ''' </summary>
    Private Function FreshInsightsDataConfigurations(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of FreshInsightsDataConfiguration)

        ' Create our return object.
        Dim datObjects As New List(Of FreshInsightsDataConfiguration)

        ' Declare and create the Sql Data Reader
        Dim sqlSelect As String = _
           "SELECT  FreshInsightsDataConfigurationId, FreshInsightsDataConfigurationCode, FreshInsightsDataConfigurationDescription, FreshInsightsDataConfigurationTypeId, APIURL, ContractId, ImportFrequency, DeletedDate, CreatedDateTime, ConcurTimeStamp, APIKey FROM [dbo].[FreshInsightsDataConfiguration]"
        Dim sqlOrderBy As String = String.Empty   ' sqlOrderBy.Replace() to allow for AutoGen
        Dim returnDataTable As DataTable

        ' Select the Records.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            returnDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Put the records into datObject objects
        For Each datRow As DataRow In returnDataTable.Rows
            Dim datObject As FreshInsightsDataConfiguration = New FreshInsightsDataConfiguration(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(datRow)
            datObjects.Add(datObject)
        Next

        ' Return ListArray.
        Return datObjects.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Columns are aliased with spaced captions for display; the ID column keeps its own name.
    ''' </summary>
    Private Const LIST_SQL As String = _
      "SELECT FreshInsightsDataConfigurationId, FreshInsightsDataConfigurationCode As [Fresh Insights Data Configuration Code], FreshInsightsDataConfigurationDescription As [Fresh Insights Data Configuration Description] FROM [dbo].[FreshInsightsDataConfiguration]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreshInsightsDataConfigurationDescription"

    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return ListAsDataTable(New FreshInsightsDataConfiguration.FilterArguments)

    End Function

    ''' <summary>
    ''' Windows and web clients get the table from the provider; elsewhere only an empty
    ''' OptionalStringArgument is accepted. Visual Basic compares Nothing equal to an empty string,
    ''' so a Nothing argument also takes the default case, while any other value raises
    ''' SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim returnDataTable As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWindows, ISystemArguments.ClientTypeIndex.ClientWeb

                returnDataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter's parameters and passed, with the filter
                ' itself, the select and the description ordering, to CreateCommand.
                Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                ' Select the Records.
                Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, whereSql, sqlOrderBy, sqlGroupBy)
                    returnDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

        Return returnDataTable

    End Function

#End Region

#Region "FetchListForComboControl - Used by Combo Boxes"

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim selString As String
        Dim orderBySql As String
        Dim groupbySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupbySql = ""
                orderBySql = ""
                ' Combo lists return the columns ID and Code, sorted by Code ascending, with no
                ' GROUP BY.
                selString = "SELECT  [dbo].[FreshInsightsDataConfiguration].FreshInsightsDataConfigurationId As [ID], [dbo].[FreshInsightsDataConfiguration].FreshInsightsDataConfigurationCode AS [Code] FROM [dbo].[FreshInsightsDataConfiguration]"
                orderBySql = " ORDER BY [dbo].[FreshInsightsDataConfiguration].FreshInsightsDataConfigurationCode ASC"

            'Can add as many cases as needed.
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim filterSection As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selString, filterSection, orderBySql, groupbySql)

    End Function

    ''' <summary>
    ''' Tests whether row's Code is unique within datTable, a client-side check separate from
    ''' ValidateRecordUsingDatabase; the field name first goes through GetMappedFieldNames so it
    ''' matches whatever name the table uses for that column.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniqueFieldNames As String() = { _
            FreshInsightsDataConfiguration.FieldNames.FreshInsightsDataConfigurationCode}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)

    End Function

#End Region

#Region "FetchList & MultiSelectDisplay"

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' The single-argument overload passes an empty ORDER BY to the full overload.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a new one, which brings the constructor's DeletedDate
        ' parameter with it.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim selString As String
        Dim groupbySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN to FreshInsightsDataConfigurationType drops any configuration
                ' whose type ID matches no type row, such as the 0 of an unsaved default, and adds
                ' the type description as the Type column.
                selString = "SELECT [dbo].[FreshInsightsDataConfiguration].FreshInsightsDataConfigurationId AS [ID], [dbo].[FreshInsightsDataConfiguration].FreshInsightsDataConfigurationCode AS [Code], [dbo].[FreshInsightsDataConfiguration].FreshInsightsDataConfigurationDescription AS [Description], [dbo].[FreshInsightsDataConfigurationType].FreshInsightsDataConfigurationTypeId, [dbo].[FreshInsightsDataConfigurationType].FreshInsightsDataConfigurationTypeDescription AS [Type], [dbo].[FreshInsightsDataConfiguration].APIURL AS [APIURL], [dbo].[FreshInsightsDataConfiguration].ContractId AS [Contract ID], [dbo].[FreshInsightsDataConfiguration].ImportFrequency AS [Import Frequency], [dbo].[FreshInsightsDataConfiguration].DeletedDate AS [Deleted Date], [dbo].[FreshInsightsDataConfiguration].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[FreshInsightsDataConfiguration].APIKey AS [APIKey] FROM [dbo].[FreshInsightsDataConfiguration]  INNER JOIN dbo.[FreshInsightsDataConfigurationType] ON [dbo].[FreshInsightsDataConfiguration].[FreshInsightsDataConfigurationTypeId] = dbo.[FreshInsightsDataConfigurationType].[FreshInsightsDataConfigurationTypeId]"
                groupbySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim filterSection As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selString, filterSection, orderBySql, groupbySql)

    End Function

#End Region

#Region "FetchDataSet - Used for Searching and Tree Data"

    ''' <summary>
    ''' Every fetch name is delegated for Windows and web clients; on other clients no name is
    ''' supported, so each call throws SystemException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWindows, ISystemArguments.ClientTypeIndex.ClientWeb
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

#End Region

#Region "PerformGenericOperation"

    ''' <summary>
    ''' Same split as FetchDataSet, but a local call returns False with errmsg set instead of
    ''' throwing.
    ''' </summary>
    Public Overloads Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWindows, _
                 ISystemArguments.ClientTypeIndex.ClientWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' DataSet variant: delegated for Windows and web clients, otherwise False with errMsg set for
    ''' every name.
    ''' </summary>
    Public Overloads Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWindows, _
                 ISystemArguments.ClientTypeIndex.ClientWeb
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

#Region "ListAsFreshInsightsDataConfigurations"

    Public Function ListAsFreshInsightsDataConfigurations() As List(Of FreshInsightsDataConfiguration)
        ' Passes Nothing as the filter, so no FilterArguments and therefore no DeletedDate
        ' parameter is supplied.
        Return ListAsFreshInsightsDataConfigurations(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row object construction as FreshInsightsDataConfigurations, but the
    ''' objects are returned in a List rather than as an IQueryable.
    ''' </summary>
    Private Function ListAsFreshInsightsDataConfigurations(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of FreshInsightsDataConfiguration)

        ' Create our return object.
        Dim datObjects As New List(Of FreshInsightsDataConfiguration)

        ' Declare and create the Sql Data Reader
        Dim sqlSelect As String = _
           "SELECT  FreshInsightsDataConfigurationId, FreshInsightsDataConfigurationCode, FreshInsightsDataConfigurationDescription, FreshInsightsDataConfigurationTypeId, APIURL, ContractId, ImportFrequency, DeletedDate, CreatedDateTime, ConcurTimeStamp, APIKey FROM [dbo].[FreshInsightsDataConfiguration]"
        Dim sqlOrderBy As String = String.Empty   ' sqlOrderBy.Replace() to allow for AutoGen
        Dim returnDataTable As DataTable

        ' Select the Records.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            returnDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Put the records into datObject objects
        For Each datRow As DataRow In returnDataTable.Rows
            Dim datObject As FreshInsightsDataConfiguration = New FreshInsightsDataConfiguration(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(datRow)
            datObjects.Add(datObject)
        Next

        ' Return ListArray.
        Return datObjects

    End Function
#End Region

#Region "Find Records by Filter Arguements"

    Public Function FreshInsightsDataConfigurationsByFreshInsightsDataConfigurationTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of FreshInsightsDataConfiguration)
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            ' The DeletedDate test uses >= and is combined with an exact type ID: with value 4 and
            ' a date D, rows of type 4 whose DeletedDate is D or later are returned. The
            ' constructor's default DeletedDate parameter is not cleared first.
            .DeletedDate(">=") = deletedDate
            .FreshInsightsDataConfigurationTypeId("=") = value
        End With
        Return FreshInsightsDataConfigurations(filterArgs)
    End Function

    ''' <summary>
    ''' Same type-and-date filter, returned as the captioned list table from ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByFreshInsightsDataConfigurationTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FreshInsightsDataConfigurationTypeId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same type-and-date filter, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFreshInsightsDataConfigurationsByFreshInsightsDataConfigurationTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of FreshInsightsDataConfiguration)
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FreshInsightsDataConfigurationTypeId("=") = value
        End With
        Return ListAsFreshInsightsDataConfigurations(filterArgs)
    End Function

    ''' <summary>
    ''' Same type-and-date filter, returned as ID and Code combo rows sorted by Code.
    ''' </summary>
    Public Function FetchListForComboControlByFreshInsightsDataConfigurationTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FreshInsightsDataConfigurationTypeId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Filters on DeletedDate &gt;= value alone, so a date D returns rows whose DeletedDate is D or
    ''' later.
    ''' </summary>
    Public Function FreshInsightsDataConfigurationsByDeletedDate(ByVal value As DateTime) As IQueryable(Of FreshInsightsDataConfiguration)
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FreshInsightsDataConfigurations(filterArgs)
    End Function

    ''' <summary>
    ''' Same date-only filter, returned as the captioned list table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same date-only filter, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFreshInsightsDataConfigurationsByDeletedDate(ByVal value As DateTime) As List(Of FreshInsightsDataConfiguration)
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsFreshInsightsDataConfigurations(filterArgs)
    End Function

    ''' <summary>
    ''' Same date-only filter, returned as combo rows sorted by Code.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function


#End Region

#Region "RecordCounts by Filter Arguments"

    ''' <summary>
    ''' Counts the rows the type-and-date filter would return, through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByFreshInsightsDataConfigurationTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FreshInsightsDataConfigurationTypeId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts the rows the date-only filter would return.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FreshInsightsDataConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region "Class Construction & Destruction"

    ''' <summary>This class should be instantiated with the New operator 
    ''' passing the ISystemArguments object. The alternative constructor 
    ''' does not pass the ISystemArguments object, and it must be set in 
    ''' the SysArgs property before calling any subs or functions that will hit 
    ''' the database. </summary>
    Public Sub New()
    End Sub

    ''' <summary>This class should be instantiated with the New operator and 
    ''' passing the system arguments object</summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        ' Constructor arguments go straight to the base class; this class adds its own setup in
        ' NewCommon.
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>This class should be instantiated with the New operator and 
    ''' passing the transaction object</summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.New(transaction)

    End Sub

    ''' <summary>This class should be instantiated with the New operator and 
    ''' passing the transaction object</summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ' Runs the base setup first, then sets the caption used in messages such as DeleteRecord's
        ' errors and switches on deleted-date handling for this table.
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Lists the same eleven columns, in the same order, as FieldNames.OpenRecordSelect and the
        ' SELECTs in the list methods; a column added to the table must be added to each of them.
        Return "SELECT  FreshInsightsDataConfigurationId, FreshInsightsDataConfigurationCode, FreshInsightsDataConfigurationDescription, FreshInsightsDataConfigurationTypeId, APIURL, ContractId, ImportFrequency, DeletedDate, CreatedDateTime, ConcurTimeStamp, APIKey FROM [dbo].[FreshInsightsDataConfiguration]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The getter copies mDataRow into a dictionary; the setter rebuilds the object state
            ' from one.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(RD As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' NewData runs only when no row exists yet; otherwise values are written into the
                ' existing row.
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(RD, mDataRow)
            ' After the copy, OldId takes the incoming ID and a zero ID marks the object new: a
            ' dictionary with ID 12 gives OldId 12 and an update on save, while ID 0 gives an
            ' insert. RecordIsDeleted is derived from DeletedDate the same way the DeletedDate
            ' setter does it.
            OldId = ID()
            mbIsNew = CInt(mDataRow.Item(FieldNames.FreshInsightsDataConfigurationId)) = 0
            Me.RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Initialization"

    Protected Overrides Sub mDataTableInit()

        ' Defines the row layout every property reads from; each column's DefaultValue is what
        ' AddNew and InitDataRow start from. CreatedDateTime has no default, which is why its
        ' getter tests for DBNull and AddNew sets it explicitly.
        mDataTable = New DataTable
        With mDataTable
            With .Columns
                .Add(New DataColumn(FieldNames.FreshInsightsDataConfigurationId, GetType(System.Int32)) With {.DefaultValue = 0})
                .Add(New DataColumn(FieldNames.FreshInsightsDataConfigurationCode, GetType(System.String)) With {.DefaultValue = ""})
                .Add(New DataColumn(FieldNames.FreshInsightsDataConfigurationDescription, GetType(System.String)) With {.DefaultValue = ""})
                .Add(New DataColumn(FieldNames.FreshInsightsDataConfigurationTypeId, GetType(System.Int32)) With {.DefaultValue = 0})
                .Add(New DataColumn(FieldNames.Apiurl, GetType(System.String)) With {.DefaultValue = ""})
                .Add(New DataColumn(FieldNames.ContractId, GetType(System.Int32)) With {.DefaultValue = 0})
                .Add(New DataColumn(FieldNames.ImportFrequency, GetType(System.Int32)) With {.DefaultValue = 0})
                .Add(New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
                .Add(New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime)))
                .Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte())) With {.DefaultValue = Nothing})
                .Add(New DataColumn(FieldNames.ApiKey, GetType(System.String)) With {.DefaultValue = ""})
            End With
        End With

    End Sub ' mDataTableInit

#End Region

#Region "FieldNames"

    ' Provide field names in a compile safe manner.
    Public Class FieldNames

        ''' <summary>Provides access to the primary key, otherwise known as the ID field name.</summary>
        Public Const Id As String = "FreshInsightsDataConfigurationId"

        ''' <summary>Holds the primary key field name.</summary>
        Public Const FreshInsightsDataConfigurationId As String = "FreshInsightsDataConfigurationId"
        ''' <summary>
        ''' Each constant is the exact database column name, so Apiurl and ApiKey hold APIURL and
        ''' APIKey as used in the SQL text; Id and FreshInsightsDataConfigurationId hold the same
        ''' name, so filters on either target the primary key.
        ''' </summary>
        Public Const FreshInsightsDataConfigurationCode As String = "FreshInsightsDataConfigurationCode"
        Public Const FreshInsightsDataConfigurationDescription As String = "FreshInsightsDataConfigurationDescription"
        Public Const FreshInsightsDataConfigurationTypeId As String = "FreshInsightsDataConfigurationTypeId"
        Public Const Apiurl As String = "APIURL"
        Public Const ContractId As String = "ContractId"
        Public Const ImportFrequency As String = "ImportFrequency"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ApiKey As String = "APIKey"

        ''' <summary>
        ''' Same column list as GetOpenRecordSelect; the two must be changed together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FreshInsightsDataConfigurationId, FreshInsightsDataConfigurationCode, FreshInsightsDataConfigurationDescription, FreshInsightsDataConfigurationTypeId, APIURL, ContractId, ImportFrequency, DeletedDate, CreatedDateTime, ConcurTimeStamp, APIKey FROM [dbo].[FreshInsightsDataConfiguration]"

        ''' <summary>Returns an array of all the string constants defined in this class.</summary>
        Public Shared Function ToArray() As String()
            ' Lists each column once, in mDataTableInit order, with the Id alias left out so there
            ' are eleven names; GetFieldNames and InitDataRow take their column list from here.
            Return { _
                "FreshInsightsDataConfigurationId", _
                FreshInsightsDataConfigurationCode, _
                "FreshInsightsDataConfigurationDescription", _
                FreshInsightsDataConfigurationTypeId, _
                Apiurl, _
                ContractId, _
                ImportFrequency, _
                DeletedDate, _
                CreatedDateTime, _
                ConcurTimeStamp, _
                ApiKey _
            }
        End Function

    End Class

#End Region

End Class
