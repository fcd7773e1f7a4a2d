' Maps one row of the DefaultTransportCost table onto a DataRow-backed business object. Each row
' holds a cost for a transport company plus exactly two of source facility, destination facility
' and customer. FieldNames supplies the column names shared by FilterArguments, the SELECT
' strings, the insert and update commands and mDataTableInit, so their column order must stay
' aligned. For non-fat clients, validation, an optimistic-concurrency timestamp check and the SQL
' all run here; fat clients hand saving, deleting and listing to DalvaVanProvider. Properties read
' and write mDataRow directly, so AddNew, OpenRecord or RecordData must load a row first, and
' SaveRecord then inserts or updates according to mbIsNew and OldId.
Imports Torvovia.Core
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()>
Public Class DefaultTransportCost
    Inherits BaseBusinessClass
    ''' <summary>
    ''' The insert SQL, the parameter list, the TransportCompanyId property and the data table all
    ''' use this as a column name. Its value must therefore stay equal to
    ''' FieldNames.TransportCompanyId, or the @ parameter names and the columns stop matching.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TransportCompanyId" '該当するフィールド名を記載
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which DeleteRecord puts into its message for a
    ''' missing id.
    ''' </summary>
    Public Const ClassNameToText As String = "Default Transport Cost"
    ''' <summary>
    ''' This schema-qualified, bracketed name is spliced directly into every SQL string below. It is
    ''' also the table key of every filter entry.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DefaultTransportCost]"

    ''' <summary>
    ''' Typed wrapper over the base filter store. Each setter records one condition on a column of
    ''' this table, with arithOperator (default "=") as the comparison. Each getter reads the stored
    ''' value back, falling back to 0 or Nothing when the column has no condition. FetchList shows
    ''' the indexed form for other operators, as in .Id("&gt;") = -1.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DefaultTransportCostId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DefaultTransportCostId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.TransportCompanyId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.TransportCompanyId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SourceFacilityId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DestinationFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DestinationFacilityId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DestinationFacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DefaultCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.DefaultCost, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.DefaultCost, DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Callers narrow by soft-delete date with this property, DeletedDateRangeSet and the
        ''' constructor's default parameter; the by-column helpers further down set it with "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stores a from/to pair on DeletedDate through the base SetDateRange, in place of a single
        ''' comparison; CreatedDateTimeRangeSet does the same for its column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' IsTimeStampCurrent sets this with "=" next to the Id, so a match shows the stored row
        ''' still carries the timestamp this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As System.Byte()
            Get
                Return GetFilterValue(Of System.Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As System.Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every new filter starts with the base's default condition on DeletedDate. OpenRecord,
        ''' RecordExists and IsTimeStampCurrent call ClearFilterParameters first and so drop it.
        ''' List, count and DeleteAllRecords filters keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Id and DefaultTransportCostId name the same key column, so PrimaryKeyFieldName and
    ''' ValueMember resolve to one column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DefaultTransportCostId"
        Public Const DefaultTransportCostId As String = "DefaultTransportCostId"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const DestinationFacilityId As String = "DestinationFacilityId"
        Public Const CustomerId As String = "CustomerId"
        Public Const DefaultCost As String = "DefaultCost"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Lists the same nine columns in the same order as ToArray, GetOpenRecordSelect and the
        ''' two object-list queries; a new column has to be added to each of them and to
        ''' mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & DefaultTransportCostId & ", " & TransportCompanyId & ", " & SourceFacilityId & ", " & DestinationFacilityId & ", " & CustomerId & ", " & DefaultCost & ", " & DeletedDate & ", " & CreatedDateTime & ", " & ConcurTimeStamp & " FROM " & TABLE_NAME
        ''' <summary>
        ''' The order here matches the columns created in mDataTableInit; InitDataRow and
        ''' GetFieldNames hand this array to the base class.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DefaultTransportCostId, TransportCompanyId, _
            SourceFacilityId, _
            DestinationFacilityId, _
            CustomerId, _
            DefaultCost, _
            DeletedDate, _
            CreatedDateTime, _
            ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Cached child objects for the four foreign keys. The matching read-only properties create
    ''' them on first use and then reuse them, so a repeated read only goes to the database when the
    ''' key has changed.
    ''' </summary>
    Private _transportCompany As TransportCompany
    Private _sourceFacility As Facility
    Private _destinationFacility As Facility
    Private _customer As Customer
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this against the ConcurTimeStamp field when the stored
    ''' timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    'child objects
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a reflected property name into its column for filter expressions. The key is
    ''' matched as "ID" and the transport company through DISPLAY_FIELDNAME. Any other member,
    ''' including the four child-object properties, raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return DefaultTransportCost.FieldNames.DefaultTransportCostId
            Case DISPLAY_FIELDNAME
                Return DefaultTransportCost.FieldNames.TransportCompanyId
            Case "SourceFacilityId"
                Return DefaultTransportCost.FieldNames.SourceFacilityId
            Case "DestinationFacilityId"
                Return DefaultTransportCost.FieldNames.DestinationFacilityId
            Case "CustomerId"
                Return DefaultTransportCost.FieldNames.CustomerId
            Case "DefaultCost"
                Return DefaultTransportCost.FieldNames.DefaultCost
            Case "DeletedDate"
                Return DefaultTransportCost.FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return DefaultTransportCost.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return DefaultTransportCost.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The description is built from TransportCompanyId alone, so a company id of 12 gives "12" and
    ''' rows for the same company share one description; ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim bldr As New System.Text.StringBuilder
            If bldr.Length > 0 Then bldr.Append(", ")
            bldr.Append(TransportCompanyId.ToString)
            Return bldr.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember() As String ' used to make a default find on the class
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.DefaultTransportCostId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DefaultTransportCost.FieldNames.TransportCompanyId
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
    ''' <summary>
    ''' A DBNull key reads as 0, the same value OpenRecord and DeleteRecord treat as having no id.
    ''' Setting Nothing or DBNull stores DBNull, which then reads back as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.DefaultTransportCostId)) Then Return 0
            Return mDataRow(FieldNames.DefaultTransportCostId)
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.DefaultTransportCostId) = DBNull.Value
            Else
                mDataRow(FieldNames.DefaultTransportCostId) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter converts the boxed column to Integer implicitly, so the -1 column default means
    ''' no company until one is set, and ValidateRecord rejects anything not above 0. Writing a new
    ''' value makes the next TransportCompany read reload its child.
    ''' </summary>
    <System.ComponentModel.DisplayName("Transport Company")> _
        <RadPropertyKey(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.TransportCompanyId)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Transport Company is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLTransportCompanys")> _
    <RadListFilter(True, 0)> _
    Public Property TransportCompanyId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' On first use this builds a TransportCompany on the same sysArgs and transaction and starts
    ''' it blank with AddNew. Each later read compares the child's ID with TransportCompanyId. If
    ''' they are equal, the cached object is returned; a key of -1 resets the child to a blank
    ''' record; any other key opens that record. Example: key 5 with a blank child at ID 0 runs
    ''' OpenRecord(5). If the open fails, an ApplicationException carries the child's error message.
    ''' </summary>
    Public ReadOnly Property TransportCompany() As TransportCompany
        Get
            If _transportCompany Is Nothing Then
                _transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
                _transportCompany.AddNew()
            End If
            With _transportCompany
                If CInt(.ID) <> TransportCompanyId Then
                    If TransportCompanyId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(TransportCompanyId)
                        If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            ' The cache is cleared before throwing, so the next read builds a new
                            ' object and does not reuse this one.
                            _transportCompany = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _transportCompany
        End Get
    End Property
    ''' <summary>
    ''' SourceFacility uses the same load-and-compare pattern as TransportCompany, keyed on this
    ''' value, with -1 as the blank default.
    ''' </summary>
    <System.ComponentModel.DisplayName("Source Facility")> _
        <RadPropertyKey(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.SourceFacilityId)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Source Facility is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys")> _
    <RadListFilter(True, 0)> _
    Public Property SourceFacilityId() As Integer
        Get
            Return mDataRow(FieldNames.SourceFacilityId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.SourceFacilityId) = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds its own Facility instance, separate from DestinationFacility, so reading one facility
    ''' never displaces the other from the cache.
    ''' </summary>
    Public ReadOnly Property SourceFacility() As Facility
        Get
            If _sourceFacility Is Nothing Then
                _sourceFacility = New Facility(mSysArgs, mDbTransaction)
                _sourceFacility.AddNew()
            End If
            With _sourceFacility
                If CInt(.ID) <> SourceFacilityId Then
                    If SourceFacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(SourceFacilityId)
                        If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            _sourceFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sourceFacility
        End Get
    End Property
    ''' <summary>
    ''' DestinationFacility loads from this key. AddNew sets it to -1, and ValidateRecord reports a
    ''' 0 here as missing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Destination Facility")> _
        <RadPropertyKey(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.DestinationFacilityId)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Destination Facility is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys")> _
    <RadListFilter(True, 0)> _
    Public Property DestinationFacilityId() As Integer
        Get
            Return mDataRow(FieldNames.DestinationFacilityId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.DestinationFacilityId) = Value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load and key comparison as SourceFacility, but on its own cached Facility keyed by
    ''' DestinationFacilityId.
    ''' </summary>
    Public ReadOnly Property DestinationFacility() As Facility
        Get
            If _destinationFacility Is Nothing Then
                _destinationFacility = New Facility(mSysArgs, mDbTransaction)
                _destinationFacility.AddNew()
            End If
            With _destinationFacility
                If CInt(.ID) <> DestinationFacilityId Then
                    If DestinationFacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(DestinationFacilityId)
                        If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            _destinationFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _destinationFacility
        End Get
    End Property
    ''' <summary>
    ''' AddNew sets this to -1, meaning no customer; ValidateRecord counts it as one of the two
    ''' locations only when it is above 0.
    ''' </summary>
    <System.ComponentModel.DisplayName("Customer")> _
        <RadPropertyKey(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.CustomerId)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Customer is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLCustomers")> _
    <RadListFilter(True, 0)> _
    Public Property CustomerId() As Integer
        Get
            Return mDataRow(FieldNames.CustomerId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CustomerId) = Value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load and key comparison as the other child getters, keyed by CustomerId; a value
    ''' of -1 gives a blank Customer.
    ''' </summary>
    Public ReadOnly Property Customer() As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                If CInt(.ID) <> CustomerId Then
                    If CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(CustomerId)
                        If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property
    ''' <summary>
    ''' The column default is 0, and ValidateRecord rejects any value not above 0, so a cost must be
    ''' set before saving; it is sent to the database as DbType.Decimal.
    ''' </summary>
    <System.ComponentModel.DisplayName("Default Cost")> _
        <RadPropertyKey(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.DefaultCost)> _
       <System.ComponentModel.DataAnnotations.StringLength(12)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Default Cost is required")> _
    Public Property DefaultCost() As Decimal
        Get
            Return mDataRow(FieldNames.DefaultCost)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.DefaultCost) = Value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Deleted Date")> _
        <RadPropertyKey(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.DeletedDate)> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As DateTime)
            ' Nothing is swapped for EmptyDateValue before storing, and RecordIsDeleted follows
            ' from the result. Assigning Nothing or EmptyDateValue marks the record active, and
            ' any other date marks it deleted; ReActivateRecord relies on this to undelete.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Created Date Time")> _
        <RadPropertyKey(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.CreatedDateTime)> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Read-only here. AddNew stamps it from the local clock, and a DBNull from the
            ' database reads as Nothing, the default DateTime.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
        <RadPropertyKey(TABLE_NAME, BusinessObjects.DefaultTransportCost.FieldNames.ConcurTimeStamp)> _
    Public Overrides Property ConcurTimeStamp() As System.Byte()
        Get
            ' Row-version bytes. They are filled from the @ConcurTimeStamp output after every
            ' save, compared by IsTimeStampCurrent, and sent back as the expected version in the
            ' update's WHERE clause.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal Value As System.Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
    '================================================== End Of Schema Code =================================================

    Public Overrides Sub AddNew()
        ' Issue new Id value 
        mbIsNew = True
        ' With OldId at 0, IsTimeStampCurrent looks up Id 0, and mbIsNew True routes the next
        ' SaveRecord to the INSERT command.
        OldId = 0
        'create a new row to be inserted
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        'initialise field values to defaults
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        ' A new row replaces the previous record. The cached child objects stay, but each reloads
        ' on its next read when its key no longer matches.
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
        'add non-zero defaults after here
        CustomerId = -1
        DestinationFacilityId = -1
    End Sub
    ''' <summary>
    ''' Keeps every field of the current row but clears the key and OldId and sets mbIsNew, so the
    ''' next SaveRecord inserts a copy that receives a new identity.
    ''' </summary>
    Public Overrides Sub Clone()
        ' Issue new Id value 
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.ID) = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull gives False without a query. Otherwise the default deleted-date condition is cleared
    ''' and only Id = value is tested, so a soft-deleted row still counts; CInt throws for a value
    ''' that does not convert.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A throwaway DefaultTransportCost supplies a blank row from its own table, carrying the
    ''' mDataTableInit defaults. That row and the ToArray column list go to the base InitDataRow
    ''' together with the target row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim bo As New DefaultTransportCost(mSysArgs, mDbTransaction)
        Dim blankDatarow As DataRow = bo.mDataTable.NewRow
        InitDataRow(dataRow, blankDatarow, FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function
    ''' <summary>
    ''' An id of 0 returns InvalidParameter without touching the database. Clearing the filter drops
    ''' the default deleted-date condition, so a soft-deleted row can still be opened by id;
    ''' DeleteRecord's date test and ReActivateRecord depend on this.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' soft_action records whether this save is a create or an update before anything changes
    ''' mbIsNew, and it drives both the broadcast and SaveRecordAudit.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim methodResult As New MethodResult
        Dim soft_action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            soft_action = IObjectEvents.zalbeRexAction.Created
        Else
            soft_action = IObjectEvents.zalbeRexAction.Updated
        End If
        ' Fat clients hand the whole save to DalvaVanProvider. ValidateRecord, the timestamp check
        ' and SaveRecordAudit in the other branch are not run by this method for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.FatClientJSON
                ' methodResult.ErrorMessage is passed for the provider to fill in. On success the
                ' broadcast uses ID as it stands after the provider call.
                Dim result As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage)
                If result Then
                    If broadCastEvents Then
                        Broadcast(soft_action, ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult
            Case Else
                ' ReOpenRequired is cleared first and set again only when the write matches no
                ' row.
                ReOpenRequired = False
                ' Field rules and the timestamp check add to one list, and any entry stops the
                ' save before SQL runs. An object with no changes returns OK without a write.
                Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If
                Try
                    ' mDb and mbIsNew choose INSERT or UPDATE and the matching parameter
                    ' directions.
                    Dim myCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowCount As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                    ' The UPDATE matches on both key and timestamp, so a row changed elsewhere
                    ' since loading affects 0 rows. That is reported as ConcurrencyError, with
                    ' ReOpenRequired telling the caller to reload.
                    If rowCount = 0 Then
                        ReOpenRequired = True
                        methodResult = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        Return methodResult
                    End If
                    ' The batch's trailing SELECT sets these output parameters: ReturnId carries
                    ' SCOPE_IDENTITY after an insert, and ConcurTimeStamp carries the row's new
                    ' version after either statement.
                    If mbIsNew Then mDataRow(FieldNames.ID) = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                    ' The audit runs before AcceptChanges, so the row still holds its pending
                    ' changes while the audit is written. AcceptChanges then commits the current
                    ' values as the row's originals.
                    SaveRecordAudit(soft_action)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(soft_action, ID)
                    ' OldId now equals the saved key and mbIsNew is False, so a further save on
                    ' this object issues an UPDATE with @WhereId set to this id.
                    OldId = ID
                    mbIsNew = False
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    methodResult = New MethodResult("Error Saving Default Transport Cost", ex)
                End Try
                Return methodResult
        End Select
    End Function
    ''' <summary>
    ''' For non-fat clients, two id lists are walked. Each checked id with no existing row leads to
    ''' AddNew and a save without broadcast. Each unchecked id that has a row is deleted with
    ''' EnforceDelete set. The first non-OK result returns at once and leaves later ids unprocessed;
    ''' parentId must convert to Integer.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.FatClientJSON
                Dim methodResult As New MethodResult
                Dim result As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage)
                If result Then
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult
            Case Else
                Dim x_Id As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For iNdEx As Integer = 0 To checkedValues.Length - 1
                        Dim keyId As Integer = checkedValues(iNdEx)
                        ' One filter object serves every pass, so it is cleared each time before
                        ' its Id is set.
                        .ClearFilterParameters()
                        .Id = keyId
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    Next
                    For iNdEx As Integer = 0 To unCheckedValues.Length - 1
                        Dim keyId As Integer = unCheckedValues(iNdEx)
                        .ClearFilterParameters()
                        .Id = keyId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this object after the loop, which also
                            ' changes later GetDeleteFilterArguments and DeleteRecord calls.
                            EnforceDelete = True
                            Dim result As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        End Select
    End Function
    ' For methods Save, Delete, Fetch
    '================================================== Start Of Standard Save, Delete, Fetch Code =================================================
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    ''' <summary>
    ''' The statement type follows mbIsNew while the parameter directions follow bIsInsert;
    ''' SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myCommand = CreateInsertDbCommand(myDb)
        Else
            myCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
        Return myCommand
    End Function
    ''' <summary>
    ''' Writes the six editable columns. The key comes from the identity and ConcurTimeStamp from
    ''' the database, and both are read back in the same batch. SCOPE_IDENTITY is limited to the
    ''' current scope, so another session's insert is not picked up. CreatedDateTime is not part of
    ''' this statement.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("INSERT INTO " & TABLE_NAME & "(")
        strSQL.Append(DISPLAY_FIELDNAME)
        strSQL.Append(", " & FieldNames.SourceFacilityId)
        strSQL.Append(", " & FieldNames.DestinationFacilityId)
        strSQL.Append(", " & FieldNames.CustomerId)
        strSQL.Append(", " & FieldNames.DefaultCost)
        strSQL.Append(", " & FieldNames.DeletedDate)
        strSQL.Append(") VALUES(")
        ' These names must match the parameters SaveRecordDbCommandCreateAddParameters registers,
        ' so @TransportCompanyId binds only while DISPLAY_FIELDNAME equals
        ' FieldNames.TransportCompanyId.
        strSQL.Append(" @" & BusinessObjects.DefaultTransportCost.FieldNames.TransportCompanyId)
        strSQL.Append(", @" & FieldNames.SourceFacilityId)
        strSQL.Append(", @" & FieldNames.DestinationFacilityId)
        strSQL.Append(", @" & FieldNames.CustomerId)
        strSQL.Append(", @" & FieldNames.DefaultCost)
        strSQL.Append(", @" & FieldNames.DeletedDate)
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.DefaultTransportCostId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        strSQL.Append(SaveRecordUpdateSQLGet())
        strSQL.Append(" WHERE " & FieldNames.DefaultTransportCostId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.DefaultTransportCostId & "=@WhereId")
        Dim myCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
        Return myCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, TransportCompanyId)
        myDb.AddInParameter(myDbCommand, FieldNames.SourceFacilityId, DbType.Int32, SourceFacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.DestinationFacilityId, DbType.Int32, DestinationFacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerId, DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, FieldNames.DefaultCost, DbType.Decimal, DefaultCost)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        Dim prm As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            prm.Direction = ParameterDirection.Output
        Else
            prm.Direction = ParameterDirection.InputOutput
            prm.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Of source facility, destination facility and customer, exactly two must be above 0 and the
    ''' third left at -1. A 0 anywhere is reported as missing, three set gives "maximum of two", and
    ''' one set gives "at least two". Example: source 3, customer 7, destination -1 passes, while
    ''' source 3, destination 4, customer 7 adds three errors. Cost and transport company must be
    ''' above 0, and one bad state can yield several messages.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If Me.SourceFacilityId < 0 AndAlso Me.DestinationFacilityId < 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SourceFacilityId, "At least one of Source Facility or Destination Facility must be specified."))
            errors.Add(New ValidateRecordResult(FieldNames.DestinationFacilityId, "At least one of Source Facility or Destination Facility must be specified."))
        End If
        If CustomerId > 0 Then
            If SourceFacilityId > 0 AndAlso DestinationFacilityId > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.SourceFacilityId, "A maximum of two locations may be specified."))
                errors.Add(New ValidateRecordResult(FieldNames.DestinationFacilityId, "A maximum of two locations may be specified.."))
                errors.Add(New ValidateRecordResult(FieldNames.CustomerId, "A maximum of two locations may be specified."))
            End If
            If SourceFacilityId <= 0 AndAlso DestinationFacilityId <= 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.SourceFacilityId, "At least two locations must be specified."))
                errors.Add(New ValidateRecordResult(FieldNames.DestinationFacilityId, "At least two locations must be specified."))
            End If
        End If
        If SourceFacilityId > 0 AndAlso CustomerId <= 0 AndAlso DestinationFacilityId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomerId, "At least two locations must be specified."))
            errors.Add(New ValidateRecordResult(FieldNames.DestinationFacilityId, "At least two locations must be specified."))
        End If
        If DestinationFacilityId > 0 AndAlso SourceFacilityId <= 0 AndAlso CustomerId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SourceFacilityId, "At least two locations must be specified.."))
            errors.Add(New ValidateRecordResult(FieldNames.CustomerId, "At least two locations must be specified.."))
        End If
        If SourceFacilityId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.SourceFacilityId, "Source Facility must be specified."))
        If DestinationFacilityId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.DestinationFacilityId, "Destination Facility must be specified."))
        If CustomerId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.CustomerId, "Customer must be specified."))
        If DefaultCost <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.DefaultCost, "Default Cost must be specified."))
        If TransportCompanyId <= 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Transport Company must be specified."))
        Return errors
    End Function
    ''' <summary>
    ''' This runs after ValidateRecord in SaveRecord, so a stale timestamp shows up as an ordinary
    ''' validation error before any SQL. The update's WHERE clause still guards against a change
    ''' made in between.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Checks that the row with OldId still holds this object's ConcurTimeStamp, using a filter
    ''' with the default deleted-date condition cleared; the base overload runs the query.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals(0) matches only a boxed Integer zero. Another zero type, such as a Long, passes
        ' here and is then rejected by OpenRecord's CInt check, which returns InvalidParameter.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter, "Unable to delete " & ClassNameAsWords & " & record where DefaultTransportCostId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.FatClientJSON
                Dim methodResult As New MethodResult
                Dim result As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage)
                If result Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult
            Case Else
                Try
                    ' Opening loads the record into this object, so the DeletedDate test below
                    ' reads the stored deletion date, including for rows already soft-deleted.
                    Dim methResult As Torvovia.Interfaces.IMethodResult = OpenRecord(value)
                    ' This check runs only after the open succeeded. A record whose
                    ' DeletedDate is earlier than the server date returns OK with nothing deleted,
                    ' unless EnforceDelete is set.
                    If methResult.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    ' A failed open returns its result unchanged, before any delete checks run.
                    If methResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methResult
                    End If
                    ' DeleteRecordOK always gets True here, so the caller's ignoreWarnings reaches
                    ' only DeleteChildren.
                    methResult = DeleteRecordOK(value, True)
                    If methResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methResult
                    End If
                    methResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methResult
                    End If
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The base builds the delete command from an Id-only filter; the affected
                        ' row count is not examined afterwards.
                        Using myCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            Dim rowCount As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                        End Using
                    End With
                    ' RecordIsDeleted, the audit and the broadcast follow only a command that
                    ' completed; an exception skips all three.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Catch ex As Exception
                    ' SQL error 547 is turned into the message from
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage; every other failure
                    ' returns its own message with the exception attached.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Default Transport Cost' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function
    ''' <summary>
    ''' Fat clients ask DalvaVanProvider, which fills the error and warning text and yields
    ''' InvalidParameter on refusal. For other clients the result starts as InvalidParameter and is
    ''' returned as is if it carries an error message. With ignoreWarnings it becomes OK right after
    ''' that check; otherwise a warning returns it unchanged, and when there is none it becomes OK.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.FatClientJSON
                Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter)
                Dim result As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings)
                If result Then
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.InvalidParameter
                End If
                Return methodResult
            Case Else
                Dim errorMessage As String = ClassNameAsWords
                Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter)
                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                ElseIf Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                End If
                'END CUSTOM DELETEOK CODE
                methodResult.Result = IMethodResult.MethodResultStatus.OK
                Return methodResult
        End Select

    End Function
    ''' <summary>
    ''' Delegates to the base overload with a new instance built from mSysArgs alone, with no
    ''' transaction argument.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New DefaultTransportCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' The new filter keeps the default deleted-date condition, so rows are matched under that
    ''' condition, and no events are broadcast.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Returns OK because this class removes no dependent rows, so DeleteRecord goes straight on to
    ''' its own delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'START OF CUSTOM DELETE CHILDREN CODE
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Default Transport Cost", ex)
        End Try
        'END OF CUSTOM DELETE CHILDREN CODE
    End Function
    ''' <summary>
    ''' With EnforceDelete set, the default deleted-date condition is cleared, so the by-column
    ''' deletes below are not narrowed by it; otherwise it is kept.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    ''' <summary>
    ''' Each of these four deletes every row matching one foreign key through the base
    ''' DeleteRecordsByFilterArguments. For example, company id 5 builds TransportCompanyId = 5,
    ''' plus the default deleted-date condition unless EnforceDelete is set.
    ''' </summary>
    Public Function DeleteRecordsByTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TransportCompanyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsBySourceFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SourceFacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByDestinationFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DestinationFacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Works on a separate instance, so this object's row is left alone. The stored DeletedDate
    ''' less one minute is captured before the date is cleared through the setter, which sets
    ''' RecordIsDeleted False, and SaveRecord writes it. A failed open or save throws
    ''' ApplicationException with the result's message. ReActivateChildRecords, which is empty in
    ''' this class, receives the captured time.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim bo As New DefaultTransportCost(mSysArgs, mDbTransaction)
        Dim method_result As Torvovia.Interfaces.IMethodResult = bo.OpenRecord(value)
        If method_result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(method_result.ErrorMessage)
        Dim originalDeletedDate As DateTime = bo.DeletedDate.AddMinutes(-1)
        bo.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        method_result = bo.SaveRecord()
        If method_result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(method_result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

    ' For methods Select, Find, Fetch, List
    Public Function DefaultTransportCosts() As IQueryable(Of DefaultTransportCost)
        ' A new FilterArguments carries the default deleted-date condition into the query.
        Return DefaultTransportCosts(New FilterArguments)
    End Function
    ''' <summary>
    ''' Reads all nine columns and wraps each row in its own instance via OpenRecordByDataRow. The
    ''' objects are returned through AsQueryable over an array, so later LINQ operators run in
    ''' memory over the loaded objects, not in SQL; no rows gives an empty queryable.
    ''' </summary>
    Private Function DefaultTransportCosts(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of DefaultTransportCost)
        Dim coll As New System.Collections.Generic.List(Of DefaultTransportCost)
        Dim selectSQL As String = "SELECT  " & FieldNames.DefaultTransportCostId & ", " & FieldNames.TransportCompanyId & ", " & FieldNames.SourceFacilityId & ", " & FieldNames.DestinationFacilityId & ", " & FieldNames.CustomerId & ", " & FieldNames.DefaultCost & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM " & DefaultTransportCost.TABLE_NAME
        Dim orderBySql As String = String.Empty
        Dim dataTable As DataTable
        Using Command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using
        Dim bo As DefaultTransportCost
        For Each dataRow As DataRow In dataTable.Rows
            bo = New DefaultTransportCost(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dataRow)
            coll.Add(bo)
        Next
        Return coll.ToArray.AsQueryable
    End Function
    ''' <summary>
    ''' The [Transport Company] column is the raw TransportCompanyId, not a description, and rows
    ''' are ordered by that id; FetchListForComboControl joins for the description instead.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DefaultTransportCostId, TransportCompanyId As [Transport Company] FROM [dbo].[DefaultTransportCost]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TransportCompanyId"
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Fat clients get the provider's table. Otherwise only an empty OptionalStringArgument is
    ''' supported, and any other value throws SystemException before a query runs. The WHERE text is
    ''' built from the filter's stored conditions.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.FatClientJSON
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSQL As String
                Dim orderBySql As String
                Dim selectWhere As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSQL = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        selectWhere = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSql, orderBySql, selectWhere)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' A LEFT OUTER JOIN is used, so a cost row whose company id has no TransportCompany row still
    ''' appears, with a null description; rows are sorted by description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim selectSQL As String
        Dim orderBySql As String
        Dim selectWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectWhere = ""
                orderBySql = ""
                selectSQL = "SELECT  " & TABLE_NAME & "." & FieldNames.DefaultTransportCostId & " As [ID], " & _
                "[dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company] FROM " & TABLE_NAME & " " & _
                " LEFT OUTER JOIN [dbo].[TransportCompany] ON " & TABLE_NAME & "." & DefaultTransportCost.FieldNames.TransportCompanyId & " = [dbo].[TransportCompany].TransportCompanyId"
                orderBySql = " ORDER BY dbo.TransportCompany.TransportCompanyDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySql, selectWhere)
    End Function
    ''' <summary>
    ''' Starts with an empty uniques array and passes it through the base GetMappedFieldNames.
    ''' IsRecordUniqueInDataTable then decides whether row is unique in datTable across the returned
    ''' columns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniques As String() = New String() {}
        uniques = GetMappedFieldNames(uniques)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniques)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Returns the grid listing with descriptions of the company, both facilities and the customer.
    ''' The Id &gt; -1 condition is written into the filter object passed in. The CType cast needs
    ''' this class's FilterArguments, so another IFilterArguments type throws InvalidCastException.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim selectSql, selectWhere, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Every join is INNER, so a row is listed only when each of its four foreign keys
                ' matches a row in the joined table. Facility is joined a second time as
                ' Facility_1 for the destination.
                selectSql = "SELECT " & TABLE_NAME & "." & FieldNames.DefaultTransportCostId & " AS [ID], " & _
                "[dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company]" & _
                ", [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Source Facility]" & _
                ", Facility_1.FacilityId AS DestinationFacilityId, Facility_1.FacilityDescription AS [Destination Facility]" & _
                ", [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer]" & _
                ", " & TABLE_NAME & "." & FieldNames.DefaultCost & " AS [Default Cost]" & _
                ", " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]" & _
                ", " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] FROM " & TABLE_NAME & " " & _
                " INNER JOIN dbo.[TransportCompany] ON " & TABLE_NAME & ".[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId]" & _
                " INNER JOIN dbo.[Facility] ON " & TABLE_NAME & ".[SourceFacilityId] = dbo.[Facility].[FacilityId]" & _
                " INNER JOIN dbo.[Facility] AS Facility_1 ON " & TABLE_NAME & ".[DestinationFacilityId] = Facility_1.[FacilityId]" & _
                " INNER JOIN dbo.[Customer] ON " & TABLE_NAME & ".[CustomerId] = dbo.[Customer].[CustomerID]"
                selectWhere = ""
                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                CType(filterArgs, BusinessObjects.DefaultTransportCost.FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, selectWhere)
    End Function
    ''' <summary>
    ''' For non-fat clients no named data sets exist here, so any fetchName throws a SystemException
    ''' that names it and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.FatClientJSON
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Fat clients forward to DalvaVanProvider. Otherwise no operation names are recognised, so
    ''' errmsg is set and False returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.FatClientJSON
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
    ''' Same routing as the string overload, with the payload carried as a DataSet.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.FatClientJSON
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Passes Nothing, not a new FilterArguments, so unlike DefaultTransportCosts() the default
    ''' deleted-date condition is not supplied to CreateCommand.
    ''' </summary>
    Public Function ListAsDefaultTransportCosts() As System.Collections.Generic.List(Of DefaultTransportCost)
        Return ListAsDefaultTransportCosts(Nothing)
    End Function
    ''' <summary>
    ''' Loads the same way as the private DefaultTransportCosts but returns the List itself, which
    ''' callers can add to or remove from.
    ''' </summary>
    Private Function ListAsDefaultTransportCosts(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of DefaultTransportCost)
        Dim coll As New System.Collections.Generic.List(Of DefaultTransportCost)
        Dim selectSQL As String = "SELECT  " & FieldNames.DefaultTransportCostId & ", " & FieldNames.TransportCompanyId & ", " & FieldNames.SourceFacilityId & ", " & FieldNames.DestinationFacilityId & ", " & FieldNames.CustomerId & ", " & FieldNames.DefaultCost & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME
        Dim orderBySql As String = String.Empty
        Dim dataTable As DataTable
        Using Command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using
        Dim bo As DefaultTransportCost
        For Each dataRow As DataRow In dataTable.Rows
            bo = New DefaultTransportCost(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dataRow)
            coll.Add(bo)
        Next
        Return coll
    End Function
    ''' <summary>
    ''' These helpers pair one foreign-key equality with DeletedDate &gt;= the given value. They
    ''' send the result to one of four outputs: objects as a queryable, the list table, objects as a
    ''' List, or the combo table. Example: value 4 with date D keeps rows whose key is 4 and whose
    ''' DeletedDate is on or after D.
    ''' </summary>
    Public Function DefaultTransportCostsByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return DefaultTransportCosts(filterArgs)
    End Function
    Public Function ListAsDataTableByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDefaultTransportCostsByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return ListAsDefaultTransportCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function DefaultTransportCostsBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId("=") = value
        Return DefaultTransportCosts(filterArgs)
    End Function
    Public Function ListAsDataTableBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDefaultTransportCostsBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId("=") = value
        Return ListAsDefaultTransportCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function DefaultTransportCostsByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DestinationFacilityId("=") = value
        Return DefaultTransportCosts(filterArgs)
    End Function
    Public Function ListAsDataTableByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DestinationFacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDefaultTransportCostsByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DestinationFacilityId("=") = value
        Return ListAsDefaultTransportCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DestinationFacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function DefaultTransportCostsByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return DefaultTransportCosts(filterArgs)
    End Function
    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDefaultTransportCostsByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return ListAsDefaultTransportCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The ByDeletedDate forms apply only the DeletedDate &gt;= value condition, on top of the
    ''' constructor's default.
    ''' </summary>
    Public Function DefaultTransportCostsByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return DefaultTransportCosts(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDefaultTransportCostsByDeletedDate(ByVal value As DateTime) As System.Collections.Generic.List(Of DefaultTransportCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDefaultTransportCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Counts use the same filters as the list helpers, and the base RecordCount computes them.
    ''' </summary>
    Public Function RecordCountByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DestinationFacilityId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' The four constructors only pass their arguments to the base; setup specific to this class
    ''' lives in the NewCommon override.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Sets the readable class name used in messages and turns on UsesDeletedDate for the base
    ''' class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' Same nine-column SELECT as FieldNames.OpenRecordSelect, rebuilt on each call.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Dim selectSQL As String
        selectSQL = "SELECT  " & FieldNames.DefaultTransportCostId & ", " & FieldNames.TransportCompanyId & ", " & FieldNames.SourceFacilityId & ", " & FieldNames.DestinationFacilityId & ", " & FieldNames.CustomerId & ", " & FieldNames.DefaultCost & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME
        Return selectSQL
    End Function
    ''' <summary>
    ''' Exchanges the row as a dictionary. The setter creates a row with NewData when none exists
    ''' and copies the values in. It then sets OldId to the incoming id, so a later update targets
    ''' it. An id of 0 marks the object new, and a DeletedDate other than EmptyDateValue marks it
    ''' deleted; a DBNull key makes the CInt throw.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.DefaultTransportCostId)) = 0
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property
    ''' <summary>
    ''' Defines the in-memory columns in ToArray order, with defaults that mean not set: key 0 for a
    ''' new row, -1 for each foreign key, 0 cost and EmptyDateValue for DeletedDate. CreatedDateTime
    ''' has no default, so it starts as DBNull until AddNew stamps it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        Dim aColumn As DataColumn
        With mDataTable
            aColumn = New DataColumn(FieldNames.DefaultTransportCostId, GetType(Integer))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New DataColumn(FieldNames.SourceFacilityId, GetType(Integer))
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New DataColumn(FieldNames.DestinationFacilityId, GetType(Integer))
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New DataColumn(FieldNames.CustomerId, GetType(Integer))
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New DataColumn(FieldNames.DefaultCost, GetType(Decimal))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            aColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(aColumn)
            aColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(aColumn)
            aColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            aColumn.DefaultValue = Nothing
            .Columns.Add(aColumn)
        End With
    End Sub
    ''' <summary>
    ''' Looks up the cost for one route. A Sale order type matches on customer, any other type on
    ''' destination facility, and both also match source facility and transport company. The default
    ''' deleted-date condition stays in the filter. On a successful open the record replaces this
    ''' object's current row and its DefaultCost is returned; otherwise 0. Example: a sale from
    ''' source 3 to customer 7 by company 2 looks for the row with those three keys.
    ''' </summary>
    Public Function GetDefaultDespatchTransportCost(ByVal orderTypeId As Integer, ByVal sourceFacilityId As Integer, ByVal customerId As Integer, ByVal destinationFacilityId As Integer, ByVal transportCompanyId As Integer) As Decimal
        Dim filterArgs As New DefaultTransportCost.FilterArguments
        Dim defaultCostValue As Decimal = 0
        With filterArgs
            If orderTypeId = OrderType.OrderTypeIndex.Sale Then .CustomerId("=") = customerId Else .DestinationFacilityId("=") = destinationFacilityId
            .SourceFacilityId("=") = sourceFacilityId
            .TransportCompanyId("=") = transportCompanyId
        End With
        If OpenRecordByFilterArguments(filterArgs).Result = IMethodResult.MethodResultStatus.OK Then
            defaultCostValue = Me.DefaultCost
        End If
        Return defaultCostValue
    End Function
End Class
