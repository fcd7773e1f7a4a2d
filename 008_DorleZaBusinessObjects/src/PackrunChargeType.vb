#Region "Option Statements"

Option Explicit On
Option Strict On

#End Region

#Region "Imports"

Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

#End Region

''' <summary>
''' Business Object for the PackrunChargeType table.
''' </summary>
''' <method name="New">Sets default values.</method>
''' <method name="AddNew">Clears object in preparation for adding a record.</method>
''' <method name="Clone">Nulls the Primary Key to enable entry of a new record based on the existing values currently in the object.</method>
''' <method name="RecordExists">Check to see if an existing record exists in the by filter.</method>
''' <method name="InitDataRow">Initialises column data row.</method>
''' <method name="OpenRecord">Loads the specified record.</method>
''' <method name="OpenRecordByFilterArguments">Opens a record based on filter.</method>
''' <method name="SaveRecord">Saves a record.</method>
''' <method name="ValidateRecord">Validates the record before saving which can be overridden.</method>
''' <method name="IsTimestampCurrent">Checks to see that the concurrency timestamp is current</method>
''' <method name="DeleteRecord">Deletes the specified record applying Soft Delete rules if appropriate.</method>
''' <method name="DeleteRecordOK">Tests for validity of the delete attempt.</method>
''' <method name="PackrunChargeTypes">Returns a iQueryable collection of all matching records.</method>
''' <method name="ListAsDataTable">Returns a System.Data.DataTable collection of all matching records.</method>
''' <method name="ListAsPackrunChargeTypes">Returns a System.Collections.Generic.List(Of PackrunChargeType) collection of all matching records.</method>
''' <method name="FetchListForComboControl">Returns an ID/Description data source of all matching records.</method>
''' <method name="FetchList">Returns a subset of the fields defined.</method>
''' <method name="RecordData">Property that returns the objects current data stored in a object dictionary.</method>
<DataContract()> _
Public Class PackrunChargeType
    Inherits BaseBusinessClass

#Region " Constants "

    ''' <summary>
    ''' Defines the default value that will be displayed in the parent list box.
    ''' </summary>
    ''' <remarks>Each class can change the column name for the [DISPLAY_FIELDNAME].</remarks>
    Public Const DISPLAY_FIELDNAME As String = "PackrunChargeTypeDescription"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so this text appears in open and delete error
    ''' messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Packrun Charge Type"

    ''' <summary>
    ''' The Table Class Variables
    ''' </summary>
    ''' <remarks>Do not change the TableName constant as this is called by ValidateRecord to highlight controls on screen.</remarks>
    Public Const TABLE_NAME As String = "[dbo].[PackrunChargeType]"

#End Region

#Region " Local Class Variables "

    Private _throughputType As ThroughputType
    Private _chargeBasis As ChargeBasis
    ''' <summary>
    ''' Stores the related UnitOfMeasure object instance
    ''' </summary>
    ''' <remarks>Value is loaded the from the database only when the property UnitOfMeasure is accessed.</remarks>
    Private _unitOfMeasure As UnitOfMeasure
    Private _packrunProcessingType As PackrunProcessingType

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Error message to be displayed if concurrency error occurs.
    ''' </summary>
    ''' <remarks>This occcurs when two or more users simutaneously attempt to modify the same record.</remarks>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The description column is aliased "Packrun Charge Type Description", so ListAsDataTable
    ''' consumers must read it under that heading.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunChargeTypeId, PackrunChargeTypeDescription As [Packrun Charge Type Description] FROM [dbo].[PackrunChargeType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunChargeTypeDescription"

#End Region

#Region " Field Name Constants Class "

    ''' <summary>
    ''' Database field names
    ''' </summary>
    ''' <remarks>
    ''' Maps the class properties to the database column names.
    ''' </remarks>
    Public Class FieldNames
        ''' <summary>
        ''' Represents the ID field, applies to all classes.
        ''' </summary>
        Public Const Id As String = "PackrunChargeTypeId"
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"
        Public Const ThroughputTypeId As String = "ThroughputTypeId"
        Public Const ChargeBasisId As String = "ChargeBasisId"
        Public Const Throughput As String = "Throughput"
        Public Const Packaging As String = "Packaging"
        Public Const ChargeValue As String = "ChargeValue"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const UnitOfMeasureId As String = "UnitOfMeasureId"
        Public Const PackrunChargeTypeCode As String = "PackrunChargeTypeCode"
        Public Const PackrunProcessingTypeId As String = "PackrunProcessingTypeId"
        Public Const IncludeOverpackKgs As String = "IncludeOverpackKgs"
        ''' <summary>
        ''' GetOpenRecordSelect returns this text. When a column is added, it must change
        ''' together with ToArray and mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "" _
                            & "SELECT " _
                            & " PackrunChargeTypeId," _
                            & " PackrunChargeTypeDescription," _
                            & " ThroughputTypeId," _
                            & " ChargeBasisId," _
                            & " Throughput," _
                            & " Packaging," _
                            & " ChargeValue," _
                            & " DeletedDate," _
                            & " CreatedDateTime," _
                            & " ConcurTimeStamp," _
                            & " UnitOfMeasureId," _
                            & " PackrunChargeTypeCode," _
                            & " PackrunProcessingTypeId," _
                            & " IncludeOverpackKgs" _
                            & " FROM [dbo].[PackrunChargeType]"
        ''' <summary>
        ''' Returns an array list of all of the fields for this business object.
        ''' </summary>
        ''' <remarks>Designed to provide an easy way of determining fields being returned when the standard 'Select *' is used.</remarks>
        Public Shared Function ToArray() As String()
            ' InitDataRow and GetFieldNames use this list. Every name must exist as a column
            ' created in mDataTableInit.
            Return {PackrunChargeType.FieldNames.PackrunChargeTypeId,
                    PackrunChargeType.FieldNames.PackrunChargeTypeDescription,
                    PackrunChargeType.FieldNames.ThroughputTypeId,
                    PackrunChargeType.FieldNames.ChargeBasisId,
                    PackrunChargeType.FieldNames.Throughput,
                    PackrunChargeType.FieldNames.Packaging,
                    PackrunChargeType.FieldNames.ChargeValue,
                    PackrunChargeType.FieldNames.DeletedDate,
                    PackrunChargeType.FieldNames.CreatedDateTime,
                    PackrunChargeType.FieldNames.ConcurTimeStamp,
                    PackrunChargeType.FieldNames.UnitOfMeasureId,
                    PackrunChargeType.FieldNames.PackrunChargeTypeCode,
                    PackrunChargeType.FieldNames.PackrunProcessingTypeId,
                    PackrunChargeType.FieldNames.IncludeOverpackKgs
                   }
        End Function
    End Class

#End Region

#Region " FilterPropertyWithoutClauseEnum Class "

    ''' <summary>
    ''' Filter Arguments
    ''' </summary>
    ''' <remarks>
    ''' Add a property for each field you wish to filter by.  See RadFilterArguments class for available
    ''' filter arguments.
    ''' Ensure that the columnName property for the FilterArguments matches the Field Name constants.
    ''' </remarks>
    Public Class FilterArguments : Inherits BaseFilterArguments

#Region " Properties "

        ''' <summary>Filter Argument</summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' With no Id filter set the getter returns 0. FetchList relies on that to
                ' decide whether to exclude the -1 row.
                Return Me.GetFilterValue(Of Integer)(PackrunChargeType.TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property PackrunChargeTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PackrunChargeType.TABLE_NAME, FieldNames.PackrunChargeTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.PackrunChargeTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property ThroughputTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PackrunChargeType.TABLE_NAME, FieldNames.ThroughputTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.ThroughputTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property ChargeBasisId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PackrunChargeType.TABLE_NAME, FieldNames.ChargeBasisId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.ChargeBasisId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property Throughput(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(PackrunChargeType.TABLE_NAME, FieldNames.Throughput, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.Throughput, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property Packaging(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(PackrunChargeType.TABLE_NAME, FieldNames.Packaging, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.Packaging, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property ChargeValue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(PackrunChargeType.TABLE_NAME, FieldNames.ChargeValue, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.ChargeValue, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PackrunChargeType.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(PackrunChargeType.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>Filter Argument</summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PackrunChargeType.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(PackrunChargeType.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>Filter Argument</summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(PackrunChargeType.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property UnitOfMeasureId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PackrunChargeType.TABLE_NAME, FieldNames.UnitOfMeasureId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.UnitOfMeasureId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property PackrunChargeTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PackrunChargeType.TABLE_NAME, FieldNames.PackrunChargeTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.PackrunChargeTypeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property PackrunProcessingTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PackrunChargeType.TABLE_NAME, FieldNames.PackrunProcessingTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.PackrunProcessingTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument</summary>
        Public Property IncludeOverpackKgs(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(PackrunChargeType.TABLE_NAME, FieldNames.IncludeOverpackKgs, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PackrunChargeType.TABLE_NAME, FieldNames.IncludeOverpackKgs, DbType.Boolean, value, arithOperator)
            End Set
        End Property

#End Region

#Region " New "

        ''' <summary>
        ''' Initializes a new instance of the <see cref="FilterArguments" /> class.
        ''' </summary>
        Public Sub New()
            ' Every new filter starts with the default DeletedDate parameter. Callers that
            ' want lookups by key or code alone call ClearFilterParameters first.
            MyBase.new()

            'filter the deleted_date column by default
            MyBase.AddDefaultDeletedDateParameter(PackrunChargeType.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

#End Region

    End Class

#End Region

#Region "Properties"

    ''' <summary>
    ''' Filter property.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Describe Object"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Used with Expressions to provide strongly typed columns names instead of arbitary text.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.PackrunChargeTypeId
            ' DISPLAY_FIELDNAME equals both the property name and the column name, so one
            ' constant serves both sides of this mapping.
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "ThroughputTypeId" : Return FieldNames.ThroughputTypeId
            Case "ChargeBasisId" : Return FieldNames.ChargeBasisId
            Case "Throughput" : Return FieldNames.Throughput
            Case "Packaging" : Return FieldNames.Packaging
            Case "ChargeValue" : Return FieldNames.ChargeValue
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "UnitOfMeasureId" : Return FieldNames.UnitOfMeasureId
            Case "PackrunChargeTypeCode" : Return FieldNames.PackrunChargeTypeCode
            Case "PackrunProcessingTypeId" : Return FieldNames.PackrunProcessingTypeId
            Case "IncludeOverpackKgs" : Return FieldNames.IncludeOverpackKgs
            ' Any property not listed, such as the related-object properties, cannot be used
            ' in filter expressions. It raises NotSupportedException naming the property.
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region " ToString() "

    ''' <summary>
    ''' Provides description of the class
    ''' </summary>
    ''' <returns>String that lists the columns and their contents for this instance of the class.</returns>
    Public Overrides Function ToString() As String
        ' The text is the code alone, which the database check keeps unique among this class's
        ' records.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sString As StringBuilder = New StringBuilder
            If (sString.Length > 0) Then
                sString.Append(", ")
            End If
            sString.Append(PackrunChargeTypeCode)
            Return sString.ToString
        End Get
    End Property

#End Region

#Region " Naming Conventions "

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PackrunChargeTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PackrunChargeTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the database tablename for this class.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region " Record State Properties "


#Region " LastAction "

    ''' <summary>
    ''' ObjectHasBeenUpdated.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

#End Region

#End Region

#Region " Field Properties (Database Table Columns) "
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PackrunChargeTypeId")) Then
                Return 0
            Else
                Return mDataRow("PackrunChargeTypeId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PackrunChargeTypeId") = DBNull.Value
            Else
                mDataRow("PackrunChargeTypeId") = Value
            End If
        End Set
    End Property
    ''' <summary>Display PackrunChargeTypeDescription</summary>
    <DisplayName("Description"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "PackrunChargeTypeDescription"),
    StringLength(50),
    Required(ErrorMessage:="Description is required")>
    Public Property PackrunChargeTypeDescription As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            ' Strings.Trim turns Nothing into an empty string, and whitespace-only text into
            ' an empty string. For example, "   " is stored as "", which ValidateRecord then
            ' rejects.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
    ''' <summary>Display ThroughputTypeId</summary>
    <DisplayName("Throughput Type"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "ThroughputTypeId"),
    Required(ErrorMessage:="Throughput Type is required"),
    UIHint("DDLThroughputTypes"),
    RadListFilterAttribute(True, 0)>
    Public Property ThroughputTypeId As Integer
        Get
            Return CInt(mDataRow("ThroughputTypeId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ThroughputTypeId") = Value
        End Set
    End Property
    ''' <summary>Related ThroughputType record</summary>
    Public ReadOnly Property ThroughputType As ThroughputType
        Get
            If _throughputType Is Nothing Then
                ' The related object is created with the same system arguments and
                ' transaction, so its reads take part in this record's transaction.
                _throughputType = New ThroughputType(mSysArgs, mDbTransaction)
                _throughputType.AddNew()
            End If
            With _throughputType
                ' The related record is opened only when the cached instance's ID differs from
                ' the stored foreign key. Repeated reads of an unchanged id cost no query.
                If CInt(.ID) <> ThroughputTypeId Then
                    ' A value of -1 is the new-row default for ThroughputTypeId in
                    ' mDataTableInit. It yields an empty related object instead of an open
                    ' that fails.
                    If ThroughputTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(ThroughputTypeId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            'Throw an exception as we only want to return a object intance if and only if a valid instance exists.
                            _throughputType = Nothing
                            ' The With block holds its own reference to the instance, so
                            ' .ClassNameAsWords still reads from it even though the field was
                            ' set to Nothing above. The next access then builds a fresh
                            ' instance instead of reusing one that failed to open.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _throughputType
        End Get
    End Property
    ''' <summary>Display ChargeBasisId</summary>
    <DisplayName("Charge Basis"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "ChargeBasisId"),
    Required(ErrorMessage:="Charge Basis is required"),
    UIHint("DDLChargeBasiss"),
    RadListFilterAttribute(True, 0)>
    Public Property ChargeBasisId As Integer
        Get
            Return CInt(mDataRow("ChargeBasisId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ChargeBasisId") = Value
        End Set
    End Property
    ''' <summary>Related ChargeBasis record</summary>
    Public ReadOnly Property ChargeBasis As ChargeBasis
        Get
            If _chargeBasis Is Nothing Then
                _chargeBasis = New ChargeBasis(mSysArgs, mDbTransaction)
                _chargeBasis.AddNew()
            End If
            With _chargeBasis
                If CInt(.ID) <> ChargeBasisId Then
                    ' ChargeBasisId defaults to 0 in mDataTableInit, not -1, so this branch
                    ' runs only when -1 has been assigned explicitly.
                    If ChargeBasisId = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(ChargeBasisId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            'Throw an exception as we only want to return a object intance if and only if a valid instance exists.
                            _chargeBasis = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _chargeBasis
        End Get
    End Property
    ''' <summary>Display Throughput</summary>
    <DisplayName("Throughput"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "Throughput"),
    UIHint("CheckBox")>
    Public Property Throughput As Boolean
        Get
            Return CBool(mDataRow("Throughput"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Throughput") = Value
        End Set
    End Property
    ''' <summary>Display Packaging</summary>
    <DisplayName("Packaging"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "Packaging"),
    UIHint("CheckBox")>
    Public Property Packaging As Boolean
        Get
            Return CBool(mDataRow("Packaging"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Packaging") = Value
        End Set
    End Property
    ''' <summary>Display ChargeValue</summary>
    <DisplayName("Charge Value"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "ChargeValue"),
    StringLength(12)>
    Public Property ChargeValue As Decimal
        Get
            Return CDec(mDataRow("ChargeValue"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("ChargeValue") = Value
        End Set
    End Property
    ''' <summary>Soft Delete DeletedDate</summary>
    <DisplayName("Deleted Date"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            ' The column default keeps new rows from holding DBNull. A DBNull loaded from the
            ' database would make CDate throw InvalidCastException.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            'Convert ZeroDate to constant value
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue
            'Automatically switch on DeletedFlag if setting to an actual Date value else clear the DeletedFlag
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property
    ''' <summary>created date and time</summary>
    <DisplayName("Created Date Time"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' CreatedDateTime has no column default, so it holds DBNull until AddNew sets it
            ' or a row is loaded. DateTime.MinValue stands in for it meanwhile.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    ''' <summary>Rowversion ConcurTimeStamp - provides record concurrency</summary>
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    ''' <summary>Display UnitOfMeasureId</summary>
    <DisplayName("Unit Of Measure"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "UnitOfMeasureId"),
    Required(ErrorMessage:="Unit Of Measure is required"),
    UIHint("DDLUnitOfMeasures"),
    RadListFilterAttribute(True, 0)>
    Public Property UnitOfMeasureId As Integer
        Get
            Return CInt(mDataRow("UnitOfMeasureId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("UnitOfMeasureId") = Value
        End Set
    End Property
    ''' <summary>Related UnitOfMeasure record</summary>
    Public ReadOnly Property UnitOfMeasure As UnitOfMeasure
        Get
            If _unitOfMeasure Is Nothing Then
                _unitOfMeasure = New UnitOfMeasure(mSysArgs, mDbTransaction)
                _unitOfMeasure.AddNew()
            End If
            With _unitOfMeasure
                If CInt(.ID) <> UnitOfMeasureId Then
                    ' UnitOfMeasureId defaults to 0 in mDataTableInit, not -1, so this branch
                    ' runs only when -1 has been assigned explicitly.
                    If UnitOfMeasureId = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(UnitOfMeasureId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            'Throw an exception as we only want to return a object intance if and only if a valid instance exists.
                            _unitOfMeasure = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _unitOfMeasure
        End Get
    End Property
    ''' <summary>Display PackrunChargeTypeCode</summary>
    <DisplayName("Code"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "PackrunChargeTypeCode"),
    StringLength(10),
    Required(ErrorMessage:="Code is required")>
    Public Property PackrunChargeTypeCode As String
        Get
            Return CStr(mDataRow("PackrunChargeTypeCode"))
        End Get
        Set(value As String)
            ' Codes are stored trimmed, so " AB1 " and "AB1" are the same code for the
            ' uniqueness check.
            mDataRow("PackrunChargeTypeCode") = Trim(value)
        End Set
    End Property
    ''' <summary>Display PackrunProcessingTypeId</summary>
    <DisplayName("Packrun Processing Type"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "PackrunProcessingTypeId"),
    Required(ErrorMessage:="Packrun Processing Type is required"),
    UIHint("DDLPackrunProcessingTypes"),
    RadListFilterAttribute(True, 0)>
    Public Property PackrunProcessingTypeId As Integer
        Get
            Return CInt(mDataRow("PackrunProcessingTypeId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackrunProcessingTypeId") = Value
        End Set
    End Property
    ''' <summary>Related PackrunProcessingType record</summary>
    Public ReadOnly Property PackrunProcessingType As PackrunProcessingType
        Get
            If _packrunProcessingType Is Nothing Then
                _packrunProcessingType = New PackrunProcessingType(mSysArgs, mDbTransaction)
                _packrunProcessingType.AddNew()
            End If
            With _packrunProcessingType
                If CInt(.ID) <> PackrunProcessingTypeId Then
                    ' A value of -1 is the new-row default for PackrunProcessingTypeId in
                    ' mDataTableInit. It gives an empty related object rather than a failing
                    ' open.
                    If PackrunProcessingTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(PackrunProcessingTypeId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            'Throw an exception as we only want to return a object intance if and only if a valid instance exists.
                            _packrunProcessingType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunProcessingType
        End Get
    End Property
    ''' <summary>Display IncludeOverpackKgs</summary>
    <DisplayName("Include Overpack Kgs"),
    RadPropertyKey("[dbo].[PackrunChargeType]", "IncludeOverpackKgs"),
    UIHint("CheckBox")>
    Public Property IncludeOverpackKgs As Boolean
        Get
            Return CBool(mDataRow("IncludeOverpackKgs"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IncludeOverpackKgs") = Value
        End Set
    End Property


#End Region

#Region " New "

    ''' <summary>
    ''' Clears object in preparation for adding a record.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False '*** Not deleted ***
        ' AddNew replaces the whole row. Cached related objects are kept, and their getters
        ' reconcile them with the new row's ids on the next read.
        mDataRow = CreateDataRow()
        'set default value for fields

        mDataRow("CreatedDateTime") = DateTime.Now
        ' DeletedDate is written to the row directly, bypassing the setter. That is why the
        ' deleted flag is cleared explicitly above.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' Clone keeps every other value, including DeletedDate, CreatedDateTime and
        ' ConcurTimeStamp. The insert treats the timestamp only as an output, so the copy
        ' receives a fresh one on save.
        mDataRow("PackrunChargeTypeId") = 0
    End Sub

#End Region


#Region " RecordExists Section "

    ''' <summary>
    ''' Allows the user to check to see whether a specific record exists in the table.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments used in testing the table.</param>
    ''' <returns>True if the record exists, false if it does not.</returns>
    ''' <remarks>The filter works using an AND condition if there are more than one field placed in the filter.  The filter
    ''' also assumes an equal condition between the table field and the value that is assigned.</remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Allows you to check to see whether a specific record exists in the table by primary key value.
    ''' </summary>
    ''' <param name="value">The primary key value to test for existence.</param>
    ''' <returns>True if the record exists, false if it does not.</returns>
    Public Overloads Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull means "no record". Nothing converts to 0 through CInt and is looked up as id
        ' 0.
        If IsDBNull(value) Then
            Return False
        Else
            Dim oFilter As PackrunChargeType.FilterArguments = New PackrunChargeType.FilterArguments
            With oFilter
                .ClearFilterParameters()
                ' The parameters were cleared first, so the lookup is by id alone.
                .Id = CInt(value) '*** Can specify a comparison operator other than '=' if required ***
                Return RecordExists(oFilter)
            End With
        End If
    End Function

#End Region

#Region " InitDataRow Method "

    ''' <summary>
    ''' Initialises column data row
    ''' </summary>
    ''' <param name="dataRow">Passed directly from the databases create table statement.</param>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        'Create new Table
        Dim dttTable As PackrunChargeType = New PackrunChargeType(mSysArgs, mDbTransaction)
        'Create new (empty) row
        Dim dtrRow As DataRow = dttTable.mDataTable.NewRow
        'Update colum values in dataRow with values in dtrRow 
        MyBase.InitDataRow(dataRow, dtrRow, PackrunChargeType.FieldNames.ToArray())
    End Sub

#End Region

#Region " OpenRecord Section "

    ''' <summary>
    ''' GetIdByCode(ByVal value As String) As Integer
    ''' </summary>
    ''' <param name="value">Code to search for.</param>
    ''' <returns>Id found or 0 is not found.</returns>
    ''' <remarks>
    ''' The code field must be unique for this all live records (records where deleted_date <> Datenull).
    ''' </remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PackrunChargeType.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Loads the specified record.
    ''' </summary>
    ''' <param name="value">The id (primary key) of the record to be retrieved.</param>
    ''' <returns>Success/failure return value and error message if applicable.</returns>
    Public Overloads Overrides Function OpenRecord(value As Object) As IMethodResult
        ' Nothing also converts to 0 and gets this ProgrammingError. A non-numeric value
        ' throws InvalidCastException instead of returning a result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ProgrammingError, "Unable to open record where Id has not been specified.")
        Else
            Dim filter As PackrunChargeType.FilterArguments = New PackrunChargeType.FilterArguments
            With filter
                .ClearFilterParameters()
                .Id() = CInt(value) '***Can specify a comparison operator other than '=' if required ***
                Return OpenRecordByFilterArguments(filter)
            End With
        End If
    End Function

    ''' <summary>
    ''' Opens a record based on a supplied filter.
    ''' </summary>
    ''' <param name="filterArgs">The arguments that will be used to create the filter to open the record.</param>
    ''' <returns>Success/failure return value and error message if applicable.</returns>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) _
    As IMethodResult
        Return (MyBase.OpenRecordByFilterArguments(filterArgs))
    End Function
    ''' <summary>
    ''' Loads the specified record based on field = value
    ''' </summary>
    ''' <returns>Success/failure return value and error message if applicable.</returns>
    Public Function OpenRecordByPackrunChargeTypeCode(ByVal packrunChargeTypeCode As String) As IMethodResult
        Dim filter As PackrunChargeType.FilterArguments = New PackrunChargeType.FilterArguments
        With filter
            .ClearFilterParameters()
            ' The lookup is by code alone. Validation keeps codes unique across every row
            ' saved through this class, so at most one row should match.
            .PackrunChargeTypeCode() = packrunChargeTypeCode '***Can specify a comparison operator other than '=' if required ***
            Return OpenRecordByFilterArguments(filter)
        End With
    End Function

    ''' <summary>
    ''' Returns a boolean value regarding a PackrunChargeType existence: PackrunChargeTypeCode = [PackrunChargeTypeCode]
    ''' </summary>
    ''' <param name="packrunChargeTypeCode">The PackrunChargeTypeCode value.</param>
    ''' <returns>True or False</returns>
    Public Function RecordExistsForPackrunChargeTypeCode(ByVal packrunChargeTypeCode As String) As Boolean
        Dim filter As PackrunChargeType.FilterArguments = New PackrunChargeType.FilterArguments
        With filter
            .ClearFilterParameters()
            .PackrunChargeTypeCode() = packrunChargeTypeCode
            Return RecordExists(filter)
        End With
    End Function

#End Region

#Region "SaveRecord Section"

    ''' <summary>
    ''' Saves a record to the database (unless an override is used).
    ''' </summary>
    ''' <returns>Success/failure return value and error message if applicable.</returns>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves a record to the database (unless an override is used).
    ''' </summary>
    ''' <param name="broadCastEvents">Used to control the firing of events.</param>
    ''' <returns>Success/failure return value and error message if applicable.</returns>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim oResult As IMethodResult = New MethodResult 'Not instantiated
        Dim intLastAction As IObjectEvents.zalbeRexAction
        'Update the DB.
        If mbIsNew Then
            intLastAction = IObjectEvents.zalbeRexAction.DataAdded
        Else
            intLastAction = IObjectEvents.zalbeRexAction.DataUpdated
        End If
        ' When ChargeBasisId is Normal, the charge value is forced to zero before either branch
        ' runs, so it applies to both the remote and the local save. For example, a value of
        ' 12.50 entered with basis Normal is saved as 0.
        If ChargeBasisId = ChargeBasis.ChargeBasisIndex.Normal Then ChargeValue = 0D
        'Save Data
        Dim records As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshTrackApiSql,
                 ISystemArguments.ClientTypeIndex.FreshPlatformApiSql

                ' SAVE THROUGH SERVICE CALL
                oResult = New MethodResult

                ' The remote save skips local validation, the HasChanges check and the
                ' timestamp check; the provider is expected to handle them. Errors come back
                ' in ErrorMessage, and any failure is reported as Warning.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(intLastAction, ID)
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ' Error messages should be added to the outgoing object 
                    ' and returned through the above method.
                    oResult.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return oResult

            Case Else
                ' ReOpenRequired is reset on every local save, so it reflects only the outcome
                ' of this attempt.
                ReOpenRequired = False
                records = ValidateRecord()
                ' Database checks add to the same list as the business rules. They run even
                ' when ValidateRecord has already found errors, so the caller gets every
                ' message in one result.
                ValidateRecordUsingDatabase(records)

                'Generate the UPDATE/INSERT statement.
                If records.Count > 0 Then
                    ' Records which have failed with business rules / validation will be returned here.
                    Return New MethodResult(records)
                Else
                    ' A save with no changes succeeds before any SQL runs. The rowversion, the
                    ' audit and the broadcast are then left untouched.
                    If HasChanges() = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    Try
                        Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        Dim rowsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        ' The UPDATE's WHERE clause needs both OldId and the stored
                        ' ConcurTimeStamp. If another session has saved the row since it was
                        ' loaded, the rowversion no longer matches, no row is updated, and the
                        ' save returns VersionConflict. In that case the audit, AcceptChanges,
                        ' the broadcast and the OldId update are all skipped, so the row keeps
                        ' its pending edits.
                        If rowsAffected = 0 Then
                            ReOpenRequired = True   ' for in-memory databases, record must be re-opened for next operation
                            Return New MethodResult(IMethodResult.MethodResultStatus.VersionConflict)
                        End If
                        If mbIsNew Then
                            ' ReturnId carries SCOPE_IDENTITY from the insert batch. It is
                            ' read only for inserts, because an update echoes back the id it
                            ' already had.
                            mDataRow("PackrunChargeTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        ' The audit receives DataAdded or DataUpdated according to whether the
                        ' record was new when the save began.
                        SaveRecordAudit(intLastAction)
                        ' AcceptChanges discards the row's original values. The audit must
                        ' therefore run first, and after this point the row reports no pending
                        ' changes until it is edited again.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then Broadcast(intLastAction, ID)

                        ' OldId becomes the key used by the next UPDATE's WhereId and by
                        ' IsTimeStampCurrent. It must be set only after a successful write.
                        OldId = ID
                        mbIsNew = False

                        oResult.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        oResult = New MethodResult("Error Saving Packrun Charge Type", ex)
                    End Try
                    Return oResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' Used to save data when only Boolean they are checked
    ''' </summary>
    ''' <param name="checkedValues">data row values checked</param>
    ''' <param name="unCheckedValues">data row values unchecked</param>
    ''' <returns>Success/failure return value and error message if applicable.</returns>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim filter As PackrunChargeType.FilterArguments
        Dim id As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshTrackApiSql,
                 ISystemArguments.ClientTypeIndex.FreshPlatformApiSql
                Dim oResultApi As New MethodResult
                With oResultApi
                    ' The provider fills ErrorMessage on failure, and any failure is reported
                    ' as Warning.
                    .Result = If(
                                    mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage),
                                    IMethodResult.MethodResultStatus.Success,
                                    IMethodResult.MethodResultStatus.Warning
                                )
                End With
                Return oResultApi

            Case Else

                'Value is a string. Delimiter is defined by the ArrayListPropertyFilter class.
                id = CInt(parentId)

                filter = New PackrunChargeType.FilterArguments

                With filter
                    'Set values where Boolean is True
                    For i As Integer = 0 To checkedValues.Length - 1
                        id = CInt(checkedValues(i))

                        'Check that record does not exist before adding.
                        .ClearFilterParameters()
                        .Id = id

                        If RecordExists(filter) = False Then
                            AddNew()
                            Dim oResult As IMethodResult = SaveRecord(False)
                            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oResult
                            End If
                        End If
                    Next

                    'Delete records where the Boolean is now false.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        id = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = id
                        If RecordExists(filter) Then
                            EnforceDelete = True
                            Dim oResultDelete As IMethodResult = DeleteRecordsByFilterArguments(filter, False, True)
                            If oResultDelete.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oResultDelete
                            End If
                        End If
                    Next
                End With

                'Return successful result
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Creates the INSERT or UPDATE command used to save the record.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        ' The INSERT or UPDATE choice follows mbIsNew, but the parameter directions below
        ' follow bIsInsert. SaveRecord passes mbIsNew for both, and any other caller must keep
        ' the two in agreement.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        ' The key, CreatedDateTime and ConcurTimeStamp are not in the column list, so their
        ' stored values are left to the table. The CreatedDateTime set by AddNew is not
        ' written by this statement.
        sql.Append("INSERT INTO [dbo].[PackrunChargeType](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", ThroughputTypeId")
        sql.Append(", ChargeBasisId")
        sql.Append(", Throughput")
        sql.Append(", Packaging")
        sql.Append(", ChargeValue")
        sql.Append(", DeletedDate")
        sql.Append(", UnitOfMeasureId")
        sql.Append(", PackrunChargeTypeCode")
        sql.Append(", PackrunProcessingTypeId")
        sql.Append(", IncludeOverpackKgs")
        sql.Append(") VALUES(")
        sql.Append(" @PackrunChargeTypeDescription")
        sql.Append(", @ThroughputTypeId")
        sql.Append(", @ChargeBasisId")
        sql.Append(", @Throughput")
        sql.Append(", @Packaging")
        sql.Append(", @ChargeValue")
        sql.Append(", @DeletedDate")
        sql.Append(", @UnitOfMeasureId")
        sql.Append(", @PackrunChargeTypeCode")
        sql.Append(", @PackrunProcessingTypeId")
        sql.Append(", @IncludeOverpackKgs")
        ' SCOPE_IDENTITY is limited to the current scope, so identity values produced by
        ' inserts inside triggers do not leak in. The same batch reads back the new row's
        ' rowversion, so a later update can match it.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunChargeType] WHERE PackrunChargeTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[PackrunChargeType] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE PackrunChargeTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' ReturnId is set to WhereId so both commands fill the same output parameter. The
        ' trailing SELECT reads the row's rowversion whether or not the UPDATE matched.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunChargeType] WHERE PackrunChargeTypeId=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' WhereId is OldId, the key as loaded or last saved, rather than the current ID value.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' DISPLAY_FIELDNAME also serves as the parameter name, so it must match the literal
        ' @PackrunChargeTypeDescription in the INSERT. Renaming the constant would break the
        ' insert, GetPropertysFieldName and every select that names the column directly.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PackrunChargeTypeDescription)
        myDb.AddInParameter(myDbCommand, "ThroughputTypeId", DbType.Int32, ThroughputTypeId)
        myDb.AddInParameter(myDbCommand, "ChargeBasisId", DbType.Int32, ChargeBasisId)
        myDb.AddInParameter(myDbCommand, "Throughput", DbType.Boolean, Throughput)
        myDb.AddInParameter(myDbCommand, "Packaging", DbType.Boolean, Packaging)
        myDb.AddInParameter(myDbCommand, "ChargeValue", DbType.Decimal, ChargeValue)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "UnitOfMeasureId", DbType.Int32, UnitOfMeasureId)
        myDb.AddInParameter(myDbCommand, "PackrunChargeTypeCode", DbType.String, PackrunChargeTypeCode)
        myDb.AddInParameter(myDbCommand, "PackrunProcessingTypeId", DbType.Int32, PackrunProcessingTypeId)
        myDb.AddInParameter(myDbCommand, "IncludeOverpackKgs", DbType.Boolean, IncludeOverpackKgs)
        ' The timestamp parameter is added directly as a SqlParameter so its direction and
        ' binary type can be set. The cast means the command must be a SqlCommand; any other
        ' provider's command throws InvalidCastException here.
        Dim concurParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On an insert the parameter is only an output that receives the new row's rowversion.
        ' On an update it is InputOutput: the loaded value feeds the WHERE clause and the new
        ' value comes back in the same parameter.
        If bIsInsert Then
            concurParameter.Direction = ParameterDirection.Output
        Else
            concurParameter.Direction = ParameterDirection.InputOutput
            concurParameter.Value = ConcurTimeStamp
        End If
        ' ReturnId is an Int32 output filled by both the INSERT and the UPDATE batches.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " ValidateRecord Section "

    ''' <summary>
    ''' Called when a record is being saved to a database.
    ''' </summary>
    ''' <returns>List of ValidateRecordResults  - if zero records then validation succeed.</returns>
    ''' <remarks>Add all business rules to the validate record method in this class.</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim error1 As IValidateRecordResult
        Dim records As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
        ' Whitespace-only descriptions are caught here too, because the setter has already
        ' trimmed them to "".
        If String.IsNullOrEmpty(PackrunChargeTypeDescription) Then
            error1 = New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified.")
            records.Add(error1)
        End If
        ' Only 0 is rejected. The -1 default of a new row is not 0 and is not caught by this
        ' check.
        If ThroughputTypeId = 0 Then
            error1 = New ValidateRecordResult(FieldNames.ThroughputTypeId, "Throughput Type must be specified.")
            records.Add(error1)
        End If
        If ChargeBasisId = 0 Then
            error1 = New ValidateRecordResult(FieldNames.ChargeBasisId, "Charge Basis must be specified.")
            records.Add(error1)
        End If
        If UnitOfMeasureId = 0 Then
            error1 = New ValidateRecordResult(FieldNames.UnitOfMeasureId, "Unit Of Measure must be specified.")
            records.Add(error1)
        End If
        If String.IsNullOrEmpty(PackrunChargeTypeCode) Then
            error1 = New ValidateRecordResult(FieldNames.PackrunChargeTypeCode, "Code must be specified.")
            records.Add(error1)
        End If
        If PackrunProcessingTypeId = 0 Then
            error1 = New ValidateRecordResult(FieldNames.PackrunProcessingTypeId, "Packrun Processing Type must be specified.")
            records.Add(error1)
        End If
        Return records
    End Function

    ''' <summary>
    ''' Determines whether record to be added to database is valid.
    ''' </summary>
    ''' <remarks>Records which fails validation will not be saved to the database.</remarks>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filter As PackrunChargeType.FilterArguments = New PackrunChargeType.FilterArguments
        With filter
            .ClearFilterParameters()
            .PackrunChargeTypeCode() = PackrunChargeTypeCode
            ' The uniqueness check excludes the record's current ID, not OldId. A new record
            ' has ID 0, so its code is compared against every row. Filter parameters were
            ' cleared first, so soft-deleted rows also count, which is what the message tells
            ' the user to look for.
            .Id("<>") = CInt(ID)
            ' RecordCount covers every row with this code except this record itself. One match
            ' is enough to block the save.
            If RecordCount(filter) > 0 Then
                errors.Add _
                    (New ValidateRecordResult _
                        ("PackrunChargeTypeCode", "A record with this Code already exists.  " _
                         & "Note: Check for any deleted record(s) which may conflict and reactivate if necessary.")
                    )
            End If
        End With
        ' This is a pre-check that gives the user a message. The UPDATE's WHERE clause
        ' enforces the same timestamp again at write time.
        If IsTimeStampCurrent() = False Then
            errors.Add _
                (New ValidateRecordResult _
                    ("ConcurTimeStamp", ConcurrencyErrorMessage)
                )
        End If
    End Sub

#End Region

#Region " IsTimeStampCurrent Method "

    ''' <summary>
    ''' Checks to see that the concurrency timestamp is current
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filter As PackrunChargeType.FilterArguments = New PackrunChargeType.FilterArguments
            With filter
                .ClearFilterParameters()
                ' The check looks up the row by OldId, the key as loaded, together with the
                ' rowversion held in memory.
                .Id() = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
                Return IsTimeStampCurrent(filter)
            End With
        End If
    End Function

#End Region

#Region " Delete Section "

    ''' <summary>
    ''' Deletes the specified record applying Soft Delete rules if appropriate.
    ''' </summary>
    ''' <param name="value">The id of the record to be deleted.</param>
    ''' <returns>Success/failure return value and error message if applicable.</returns>
    ''' <remarks>
    ''' This method uses the pkey of PackrunChargeTypeId.
    ''' </remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Value must not be Nothing. Only a boxed Integer zero is caught here, because Equals
        ' on a Long or String zero returns False against Int32 0.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ProgrammingError, "Unable to delete " & ClassNameAsWords & " & record " & "where PackrunChargeTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshTrackApiSql,
                 ISystemArguments.ClientTypeIndex.FreshPlatformApiSql
                Dim oResult As New MethodResult
                With oResult
                    .Result =
                        If(
                            mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage),
                            IMethodResult.MethodResultStatus.Success,
                            IMethodResult.MethodResultStatus.Warning
                           )
                    ' Deletes through the remote provider broadcast only when the provider
                    ' reports success.
                    If .Result = IMethodResult.MethodResultStatus.Success AndAlso broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DataDeleted, value)
                End With
                Return oResult

            Case Else
                Try
                    Dim oResult As IMethodResult = OpenRecord(value)
                    'Already deleted records are skipped unless EnforceDelete is set
                    If oResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oResult
                    End If

                    oResult = DeleteRecordOK(value, True)
                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oResult
                    End If
                    ' CType requires a value that converts to Integer. A non-numeric key
                    ' throws and falls into the catch below.
                    oResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oResult
                    End If

                    'Delete the record
                    Dim filter As PackrunChargeType.FilterArguments = New PackrunChargeType.FilterArguments
                    With filter
                        .ClearFilterParameters()
                        .Id = CInt(value) '*** can specify a comparison operator other than '=' if required ***
                        Using cmd As DbCommand = CreateDeleteDbCommand(filter) 'Soft Delete or Hard Delete are determined here.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                    End With

                    RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then
                        ' The event carries the id that was passed in, not the ID property of
                        ' this instance.
                        Broadcast(IObjectEvents.zalbeRexAction.DataDeleted, value)
                    End If
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                Catch ex As Exception
                    If TypeOf ex Is SqlException Then
                        If CType(ex, SqlException).Number = 547 Then
                            'Foreign Key conflict - supply user-friendly error message
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Packrun Charge Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Tests for validity of the delete attempt.
    ''' </summary>
    ''' <param name="value">The primary key value of the record to be deleted.</param>
    ''' <returns>Success/failure return value and error message if applicable.</returns>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.ProgrammingError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshTrackApiSql,
                 ISystemArguments.ClientTypeIndex.FreshPlatformApiSql
                With result
                    .Result =
                        If(
                            mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings),
                            IMethodResult.MethodResultStatus.Success,
                            IMethodResult.MethodResultStatus.ProgrammingError
                           )
                End With
                Return result

            Case Else
                Dim sClassName As String = ClassNameAsWords

                'Return record.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select
    End Function
#End Region

#Region " DeleteRecordsByIds Section "

    ''' <summary>
    ''' Deletes records by Ids specified.
    ''' </summary>
    ''' <param name="ids">Ids of records to be deleted specified.</param>
    ''' <returns>IMethodResult object.</returns>
    Public Overloads Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean,
                                                           ignoreWarnings As Boolean,
                                                           allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PackrunChargeType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region " DeleteAllRecords "

    ''' <summary>
    ''' Deletes all records that match the values passed in the filter parameter.
    ''' </summary>
    ''' <returns>Success/failure return value and error message if applicable.</returns>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filter As PackrunChargeType.FilterArguments = New PackrunChargeType.FilterArguments
        ' The filter still carries the default DeletedDate parameter from the FilterArguments
        ' constructor, so only rows that pass it are deleted.
        Return DeleteRecordsByFilterArguments(filter, False, False)
    End Function

#End Region

#Region " DeleteChildren "

    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packrun Charge Type", ex)
        End Try
    End Function
#End Region

#Region "Delete By Other Fields Section"

    ''' <summary>
    ''' Return filter args based on EnforceDelete permissions
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' Create filter args
        Dim filter As New FilterArguments
        ' If enforce delete is not permitted then delete active records only (SoftDelete recs will be excluded)           
        If EnforceDelete Then filter.ClearFilterParameters()
        ' When EnforceDelete is set, the parameters were cleared above, which removes the
        ' default DeletedDate restriction, so the delete reaches soft-deleted rows too.
        ' Otherwise only rows passing the default filter match.
        Return filter
    End Function

    ''' <summary>Deletes a ThroughputType record(s)</summary>
    Public Function DeleteRecordsByThroughputTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        ' The foreign key filter is added on top of whatever GetDeleteFilterArguments left in
        ' place, so EnforceDelete still decides whether soft-deleted rows are included.
        Dim filter As FilterArguments = GetDeleteFilterArguments()
        filter.ThroughputTypeId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>Deletes a ChargeBasis record(s)</summary>
    Public Function DeleteRecordsByChargeBasisId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filter As FilterArguments = GetDeleteFilterArguments()
        filter.ChargeBasisId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>Deletes a UnitOfMeasure record(s)</summary>
    Public Function DeleteRecordsByUnitOfMeasureId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filter As FilterArguments = GetDeleteFilterArguments()
        filter.UnitOfMeasureId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>Deletes a PackrunProcessingType record(s)</summary>
    Public Function DeleteRecordsByPackrunProcessingTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filter As FilterArguments = GetDeleteFilterArguments()
        filter.PackrunProcessingTypeId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#Region " ReActivateRecord "

    ''' <summary>
    ''' Used to reactivate the record
    ''' </summary>
    ''' <param name="value"></param>
    Public Overrides Sub ReActivateRecord(value As Object)

        'Record cannot be reactivated if class does not support soft delete
        If "DeletedDate".Length = 0 Then Exit Sub

        'Get record and original Deleted Date
        Dim objRecord As PackrunChargeType = New PackrunChargeType(mSysArgs, mDbTransaction)
        ' A failed open throws ApplicationException with the open's message. An id of 0 fails
        ' this way with a ProgrammingError message.
        Dim result As IMethodResult = objRecord.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' The child cut-off is one minute before this record's deletion time. For example, a
        ' deletion stamped 10:30 gives 10:29 to ReActivateChildRecords. The date is taken
        ' before DeletedDate is cleared below.
        Dim originalDeletedDate As Date = objRecord.DeletedDate.AddMinutes(-1)

        'Set record to In-Service and save the record
        objRecord.DeletedDate = Constants.EmptyDateValue
        ' Reactivation goes through the full save, including the code uniqueness check. If
        ' another record now uses the same code, this throws and the record stays deleted.
        result = objRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        'Reactivate child records (if required)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region "Collection Retrieval Methods"

    ''' <summary>
    ''' Provides a populated list of records that meet the specified criteria.
    ''' </summary>
    ''' <returns>Generic list of records.</returns>
    Public Function PackrunChargeTypes() As IQueryable(Of PackrunChargeType)
        ' A new FilterArguments carries the default DeletedDate parameter added by its
        ' constructor, so the unfiltered list is still subject to that restriction.
        Return PackrunChargeTypes(New FilterArguments)
    End Function
    Private Function PackrunChargeTypes(filterArgs As IFilterArguments) As IQueryable(Of PackrunChargeType)

        Dim list As List(Of PackrunChargeType)
        Dim dataTable As System.Data.DataTable
        Dim item As PackrunChargeType

        list = New List(Of PackrunChargeType)() 'Create strongly-typed List instance

        '*** Version that will work with all Torvovia databases: Sql / Azure / SqLite ***
        Dim selectSql As String = "" _
                & "SELECT " _
                & " PackrunChargeTypeId," _
                & " PackrunChargeTypeDescription," _
                & " ThroughputTypeId," _
                & " ChargeBasisId," _
                & " Throughput," _
                & " Packaging," _
                & " ChargeValue," _
                & " DeletedDate," _
                & " CreatedDateTime," _
                & " ConcurTimeStamp," _
                & " UnitOfMeasureId," _
                & " PackrunChargeTypeCode," _
                & " PackrunProcessingTypeId," _
                & " IncludeOverpackKgs" _
            & " FROM [dbo].[PackrunChargeType]"
        Dim orderBy As String = String.Empty

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBy)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dr As DataRow In dataTable.Rows
            item = New PackrunChargeType(mSysArgs, mDbTransaction)
            ' Each row gets its own instance sharing this object's system arguments and
            ' transaction, so related-object reads on the items join the same transaction.
            item.OpenRecordByDataRow(dr)
            list.Add(item)
        Next

        ' The result is an in-memory snapshot. LINQ operators applied to this IQueryable run
        ' against the loaded objects, not as SQL, and later database changes are not seen.
        Return list.ToArray().AsQueryable() 'Return List of Records

    End Function

    ''' <summary>
    ''' Provides a System.Data.DataTable object containing code / description collection of records that meet the specified criteria.
    ''' </summary>
    ''' <returns>Code and Description columns only</returns>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Provides a System.Data.DataTable object containing a collection of records that meet the specified criteria.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments used to populate the table.</param>
    ''' <returns>Requested datatable object.</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listResult As System.Data.DataTable

        Dim selectSql As String
        Dim orderBySql As String
        Dim joinSql As String
        Dim whereSql As String

        'Get Client Type
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshTrackApiSql,
                  ISystemArguments.ClientTypeIndex.FreshPlatformApiSql
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' Under Visual Basic string comparison, a Nothing argument matches "". Any
                ' other value throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        joinSql = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' *** To include custom filters assign them to the whereSql string. ***
                whereSql = Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, joinSql)
                    listResult = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
        Return listResult
    End Function

    ''' <summary>
    ''' Provides a ID/Description data source suitable for combo box and list box controls.
    ''' </summary>
    ''' <returns>ID and Description columns only</returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Provides a ID/Description data source suitable for combo box and list box controls.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments used to populate the table.</param>
    ''' <returns>ID and Description columns only</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim joinSql As String
        Dim whereSql As String

        ' Under Visual Basic string comparison, a Nothing argument matches "". Any other value
        ' throws SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                joinSql = ""                        ' Should not be used with combo controls
                orderBySql = ""                     ' Default sort order is by text
                'SELECT with only Value and Text
                selectSql = "SELECT  [dbo].[PackrunChargeType].PackrunChargeTypeId As [ID], " _
                                & "[dbo].[PackrunChargeType].PackrunChargeTypeDescription AS [Description] " _
                           & "FROM [dbo].[PackrunChargeType]"
                'Default the sort order
                orderBySql = " ORDER BY " _
                    & "[dbo].[PackrunChargeType].PackrunChargeTypeDescription ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' *** To include custom filters assign them to the whereSql string. ***
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, joinSql)

    End Function

    ''' <summary>
    ''' Only PackrunChargeTypeCode decides uniqueness, the same rule ValidateRecordUsingDatabase
    ''' applies against the database. Here the check runs against the rows of the given
    ''' DataTable only.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim arNames() As String = {"PackrunChargeTypeCode"}

        arNames = GetMappedFieldNames(arNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, arNames)
    End Function


#Region " FetchList "

    Public Overloads Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Getting a collection of PackrunChargeType's which returns following fields:
    ''' PackrunChargeTypeId as ID, 
    ''' PackrunChargeTypeCode as Code, 
    ''' PackrunChargeTypeDescription as Description, 
    ''' ThroughputTypeId, 
    ''' ThroughputType.ThroughputTypeDescription as ThroughputType, 
    ''' ChargeBasisId, 
    ''' ChargeBasis.ChargeBasisDescription as ChargeBasis, 
    ''' Throughput, 
    ''' Packaging, 
    ''' ChargeValue, 
    ''' DeletedDate, 
    ''' ConcurTimeStamp, 
    ''' UnitOfMeasureId, 
    ''' UnitOfMeasure.UnitOfMeasureDescription as UnitOfMeasure, 
    ''' PackrunProcessingTypeId, 
    ''' PackrunProcessingType.PackrunProcessingTypeDescription as PackrunProcessingType
    ''' </summary>
    ''' <param name="filterArgs">Filter, order by and paging criteria</param>
    ''' <param name="orderBySql">OrderBySql command which will be used for sorting</param>
    ''' <returns>Required Fields or IQ result.  In case of fields contains ID, Description columns and any more that specified in list default argument.</returns>
    ''' <remarks>Returned value ready to use as a DataSource right away.
    ''' Could be called within an AjaxMethod which requires a return value/object to be serialized to JSON.</remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New PackrunChargeType.FilterArguments
        ' The Id getter returns 0 when no Id filter is set. Only in that case is the row with
        ' id -1 excluded, so an explicit Id filter can still reach it. The DirectCast throws
        ' InvalidCastException for filter arguments of any other class.
        If DirectCast(filterArgs, PackrunChargeType.FilterArguments).Id() = 0 Then
            DirectCast(filterArgs, PackrunChargeType.FilterArguments).Id("<>") = -1
        End If

        Dim selectSql As String
        Dim joinSql As String
        Dim whereSql As String

        '*** To include filters add the arguments to the filterArgs and retrieve them here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT " _
                    & "[dbo].[PackrunChargeType].PackrunChargeTypeId AS [ID], " _
                    & "[dbo].[PackrunChargeType].PackrunChargeTypeDescription AS [Description], " _
                    & "[dbo].[ThroughputType].ThroughputTypeId, " _
                    & "[dbo].[ThroughputType].ThroughputTypeDescription AS [Throughput Type], " _
                    & "[dbo].[ChargeBasis].ChargeBasisId, " _
                    & "[dbo].[ChargeBasis].ChargeBasisDescription AS [Charge Basis], " _
                    & "[dbo].[PackrunChargeType].Throughput AS [Throughput], " _
                    & "[dbo].[PackrunChargeType].Packaging AS [Packaging], " _
                    & "[dbo].[PackrunChargeType].ChargeValue AS [Charge Value], " _
                    & "[dbo].[PackrunChargeType].DeletedDate AS [Deleted Date], " _
                    & "[dbo].[PackrunChargeType].ConcurTimeStamp AS [Concur Time Stamp], " _
                    & "[dbo].[UnitOfMeasure].UnitOfMeasureId, " _
                    & "[dbo].[UnitOfMeasure].UnitOfMeasureDescription AS [Unit Of Measure], " _
                    & "[dbo].[PackrunChargeType].PackrunChargeTypeCode AS [Code], " _
                    & "[dbo].[PackrunProcessingType].PackrunProcessingTypeId, " _
                    & "[dbo].[PackrunProcessingType].PackrunProcessingTypeDescription AS [Packrun Processing Type], " _
                    & "[dbo].[PackrunChargeType].IncludeOverpackKgs AS [Include Overpack Kgs]" _
                    & " FROM [dbo].[PackrunChargeType] " _
                    & " INNER JOIN dbo.[ThroughputType] ON [dbo].[PackrunChargeType].[ThroughputTypeId] = dbo.[ThroughputType].[ThroughputTypeId]" _
                    & " INNER JOIN dbo.[ChargeBasis] ON [dbo].[PackrunChargeType].[ChargeBasisId] = dbo.[ChargeBasis].[ChargeBasisId]" _
                    & " INNER JOIN dbo.[UnitOfMeasure] ON [dbo].[PackrunChargeType].[UnitOfMeasureId] = dbo.[UnitOfMeasure].[UnitOfMeasureId]" _
                    & " INNER JOIN dbo.[PackrunProcessingType] ON [dbo].[PackrunChargeType].[PackrunProcessingTypeId] = dbo.[PackrunProcessingType].[PackrunProcessingTypeId]" ''*** Some MVC checkbox lists require the ID and Description columns as first 2 columns ***
                joinSql = ""
                '*** Version with JOINS to retrieve additional columns.
                selectSql = "SELECT " _
                    & "[dbo].[PackrunChargeType].PackrunChargeTypeId AS [ID], " _
                    & "[dbo].[PackrunChargeType].PackrunChargeTypeCode AS [Code], " _
                    & "[dbo].[PackrunChargeType].PackrunChargeTypeDescription AS [Description], " _
                    & "[dbo].[ThroughputType].ThroughputTypeId, " _
                    & "[dbo].[ThroughputType].ThroughputTypeDescription AS [Throughput Type], " _
                    & "[dbo].[ChargeBasis].ChargeBasisId, " _
                    & "[dbo].[ChargeBasis].ChargeBasisDescription AS [Charge Basis], " _
                    & "[dbo].[PackrunChargeType].Throughput AS [Throughput], " _
                    & "[dbo].[PackrunChargeType].Packaging AS [Packaging], " _
                    & "[dbo].[PackrunChargeType].ChargeValue AS [Charge Value], " _
                    & "[dbo].[PackrunChargeType].DeletedDate AS [Deleted Date], " _
                    & "[dbo].[PackrunChargeType].ConcurTimeStamp AS [Concur Time Stamp], " _
                    & "[dbo].[UnitOfMeasure].UnitOfMeasureId, " _
                    & "[dbo].[UnitOfMeasure].UnitOfMeasureDescription AS [Unit Of Measure], " _
                    & "[dbo].[PackrunProcessingType].PackrunProcessingTypeId, " _
                    & "[dbo].[PackrunProcessingType].PackrunProcessingTypeDescription AS [Packrun Processing Type]" _
                    & " FROM [dbo].[PackrunChargeType] " _
                    & " INNER JOIN dbo.[ThroughputType] ON [dbo].[PackrunChargeType].[ThroughputTypeId] = dbo.[ThroughputType].[ThroughputTypeId]" _
                    & " INNER JOIN dbo.[ChargeBasis] ON [dbo].[PackrunChargeType].[ChargeBasisId] = dbo.[ChargeBasis].[ChargeBasisId]" _
                    & " INNER JOIN dbo.[UnitOfMeasure] ON [dbo].[PackrunChargeType].[UnitOfMeasureId] = dbo.[UnitOfMeasure].[UnitOfMeasureId]" _
                    & " INNER JOIN dbo.[PackrunProcessingType] ON [dbo].[PackrunChargeType].[PackrunProcessingTypeId] = dbo.[PackrunProcessingType].[PackrunProcessingTypeId]"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        '*** To include custom filters assign them to the whereSql string. ***
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, joinSql)

    End Function

#End Region

#End Region

#Region "Fetch Methods"

#Region " FetchDataSet "

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        '* To execute specific fetches with the same filters switch on the fetchName string to select the relevent procedure to execute
        '* Add additional Case entries as required.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshTrackApiSql,
                 ISystemArguments.ClientTypeIndex.FreshPlatformApiSql
                Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))

            Case Else
                Select Case fetchName
                    Case Else
                        ' Locally no fetch name is handled, so every call throws and names the
                        ' class in the message.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

#End Region

#Region " PerformGenericOperation "

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshTrackApiSql,
                 ISystemArguments.ClientTypeIndex.FreshPlatformApiSql
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
            Case Else
                Select Case methodName
                    Case Else
                        'Always error for not found method
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        ' Locally no method name is handled, so the result is always False
                        ' with errmsg set.
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        '* To execute specific fetches with the same filters switch on the fetchName string to select the relevent procedure to execute
        '* Add additional Case entries as required.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshTrackApiSql,
                 ISystemArguments.ClientTypeIndex.FreshPlatformApiSql
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))

            Case Else
                Select Case fetchName
                    Case Else
                        'Always error for not found method
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        ' Locally no fetch name is handled, so the result is always False with
                        ' errMsg set.
                        Return False
                End Select
        End Select

    End Function

#End Region

#Region " List As Typed Collections "

    ''' <summary>
    ''' Returns a collection of PackrunChargeType's which match the filter criteria.
    ''' </summary>
    ''' <returns>List(Of PackrunChargeType)</returns>
    Public Function ListAsPackrunChargeTypes() As List(Of PackrunChargeType)
        ' Nothing is passed instead of a new FilterArguments, so the constructor's default
        ' DeletedDate parameter is not added to this list.
        Return ListAsPackrunChargeTypes(Nothing)
    End Function
    Private Function ListAsPackrunChargeTypes(filterArgs As IFilterArguments) As List(Of PackrunChargeType)

        Dim list As List(Of PackrunChargeType)
        Dim dataTable As System.Data.DataTable
        Dim item As PackrunChargeType

        list = New List(Of PackrunChargeType)() 'Create strongly-typed List instance

        '*** Version that will work with all Torvovia databases: Sql / Azure / SqLite ***
        Dim selectSql As String = "" _
                & "SELECT " _
                & " PackrunChargeTypeId," _
                & " PackrunChargeTypeDescription," _
                & " ThroughputTypeId," _
                & " ChargeBasisId," _
                & " Throughput," _
                & " Packaging," _
                & " ChargeValue," _
                & " DeletedDate," _
                & " CreatedDateTime," _
                & " ConcurTimeStamp," _
                & " UnitOfMeasureId," _
                & " PackrunChargeTypeCode," _
                & " PackrunProcessingTypeId," _
                & " IncludeOverpackKgs" _
            & " FROM [dbo].[PackrunChargeType]"
        Dim orderBy As String = String.Empty

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBy)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dr As DataRow In dataTable.Rows
            item = New PackrunChargeType(mSysArgs, mDbTransaction)
            ' Each row gets its own instance sharing this object's system arguments and
            ' transaction.
            item.OpenRecordByDataRow(dr)
            list.Add(item)
        Next

        Return list 'Return List of Records

    End Function

#End Region

#Region "PackrunChargeType Code specific"

#Region "PackrunChargeType Collections"

#Region "ThroughputTypeId Foreign Key Fetches"

    Public Function PackrunChargeTypesByThroughputTypeId(value As Integer, deletedDate As Date) As IQueryable(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        ' Rows are kept when their DeletedDate is on or after the given date. A later date
        ' therefore returns fewer rows.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId() = value
        Return Me.PackrunChargeTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByThroughputTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId() = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunChargeTypesByThroughputTypeId(value As Integer, deletedDate As Date) As List(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId() = value
        Return Me.ListAsPackrunChargeTypes(filterArgs)
    End Function
    Public Function FetchListForComboControlByThroughputTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "ChargeBasisId Foreign Key Fetches"

    Public Function PackrunChargeTypesByChargeBasisId(value As Integer, deletedDate As Date) As IQueryable(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeBasisId() = value
        Return Me.PackrunChargeTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByChargeBasisId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeBasisId() = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunChargeTypesByChargeBasisId(value As Integer, deletedDate As Date) As List(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeBasisId() = value
        Return Me.ListAsPackrunChargeTypes(filterArgs)
    End Function
    Public Function FetchListForComboControlByChargeBasisId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeBasisId() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "DeletedDate Foreign Key Fetches"

    Public Function PackrunChargeTypesByDeletedDate(value As Date) As IQueryable(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.PackrunChargeTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunChargeTypesByDeletedDate(value As Date) As List(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPackrunChargeTypes(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "UnitOfMeasureId Foreign Key Fetches"

    Public Function PackrunChargeTypesByUnitOfMeasureId(value As Integer, deletedDate As Date) As IQueryable(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId() = value
        Return Me.PackrunChargeTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByUnitOfMeasureId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId() = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunChargeTypesByUnitOfMeasureId(value As Integer, deletedDate As Date) As List(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId() = value
        Return Me.ListAsPackrunChargeTypes(filterArgs)
    End Function
    Public Function FetchListForComboControlByUnitOfMeasureId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "PackrunProcessingTypeId Foreign Key Fetches"

    Public Function PackrunChargeTypesByPackrunProcessingTypeId(value As Integer, deletedDate As Date) As IQueryable(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunProcessingTypeId() = value
        Return Me.PackrunChargeTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByPackrunProcessingTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunProcessingTypeId() = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunChargeTypesByPackrunProcessingTypeId(value As Integer, deletedDate As Date) As List(Of PackrunChargeType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunProcessingTypeId() = value
        Return Me.ListAsPackrunChargeTypes(filterArgs)
    End Function
    Public Function FetchListForComboControlByPackrunProcessingTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunProcessingTypeId() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#End Region

#Region "Record Count Foreign Key Fetches"


    Public Function RecordCountByThroughputTypeId(value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        ' The count uses the same DeletedDate rule as the list fetches, so it agrees with
        ' ListAsPackrunChargeTypesByThroughputTypeId for the same arguments.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ThroughputTypeId() = value
        Return Me.RecordCount(filterArgs)
    End Function



    Public Function RecordCountByChargeBasisId(value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeBasisId() = value
        Return Me.RecordCount(filterArgs)
    End Function



    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim filterArgs As New FilterArguments
        ' Rows are counted when their DeletedDate is on or after the given value.
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function



    Public Function RecordCountByUnitOfMeasureId(value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId() = value
        Return Me.RecordCount(filterArgs)
    End Function



    Public Function RecordCountByPackrunProcessingTypeId(value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunProcessingTypeId() = value
        Return Me.RecordCount(filterArgs)
    End Function



#End Region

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

    Public Sub New(ByVal sysArgs As ISystemArguments,
                   ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Common costructor procedure - called by otherconstructors.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks>Don't proceed if an error occurs in initialising self.</remarks>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments,
                                      transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        'Set any class-specific properties
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "Maintain Optimistic concurrency"

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' The dictionary is built from the current row, so it includes ConcurTimeStamp. A
            ' round trip through RecordData keeps the concurrency value.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))

            'Populate values
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            'audit field
            OldId = ID

            'update relevent mbIsNew and RecordIsDeleted flags.
            mbIsNew = (CInt(mDataRow("PackrunChargeTypeId")) = 0)

            ' RecordDataToDataRow writes DeletedDate straight into the row and bypasses the
            ' DeletedDate setter. The deleted flag is therefore recomputed here from the
            ' stored value.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue) 'update record deleted flag. 

        End Set
    End Property

#End Region

#Region " DataTable Instance Methods "

    Protected Overrides Sub mDataTableInit()


        Dim dcColumn As DataColumn

        mDataTable = New DataTable()

        With mDataTable
            dcColumn = New DataColumn("PackrunChargeTypeId", GetType(Integer))
            ' A key of 0 marks the row as unsaved for RecordData and OpenRecord.
            dcColumn.DefaultValue = 0
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dcColumn.DefaultValue = ""
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("ThroughputTypeId", GetType(Integer))
            ' New rows start with ThroughputTypeId -1. The ThroughputType getter treats that
            ' as "no related record".
            dcColumn.DefaultValue = -1
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("ChargeBasisId", GetType(Integer))
            dcColumn.DefaultValue = 0
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("Throughput", GetType(Boolean))
            dcColumn.DefaultValue = False
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("Packaging", GetType(Boolean))
            dcColumn.DefaultValue = False
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("ChargeValue", GetType(Decimal))
            dcColumn.DefaultValue = 0
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("DeletedDate", GetType(DateTime))
            ' New rows start as live records. The DeletedDate setter treats EmptyDateValue as
            ' "not deleted".
            dcColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            ' No default is set, so this column is DBNull in a new row until AddNew fills it.
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' A DataColumn stores a Nothing default as DBNull, so ConcurTimeStamp on a new row
            ' reads as Nothing.
            dcColumn.DefaultValue = Nothing
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("UnitOfMeasureId", GetType(Integer))
            dcColumn.DefaultValue = 0
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("PackrunChargeTypeCode", GetType(String))
            dcColumn.DefaultValue = ""
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("PackrunProcessingTypeId", GetType(Integer))
            ' New rows start with PackrunProcessingTypeId -1. The PackrunProcessingType getter
            ' treats that as "no related record".
            dcColumn.DefaultValue = -1
            .Columns.Add(dcColumn)

            dcColumn = New DataColumn("IncludeOverpackKgs", GetType(Boolean))
            dcColumn.DefaultValue = False
            .Columns.Add(dcColumn)

        End With

    End Sub

#End Region

#Region "Extra Fetch Methods"


    ''' <summary>
    ''' Gets a ID/Description data source suitable for combo box and list box controls.
    ''' </summary>
    ''' <param name="value">deleted date</param>
    ''' <returns>ID and Description columns only</returns>
    Public Function FetchListForComboControlByDeletedDate(value As Date, excludeSystemDefault As Boolean) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs, excludeSystemDefault)
    End Function

    ''' <summary>
    ''' Provides a ID/Description data source suitable for combo box and list box controls.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments used to populate the table.</param>
    ''' <returns>ID and Description columns only</returns>
    Public Overloads Function FetchListForComboControl(ByVal filterArgs As IFilterArguments, ByVal excludeSystemDefault As Boolean) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim joinSql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                joinSql = ""                        ' Should not be used with combo controls
                orderBySql = ""                     ' Default sort order is by text
                'SELECT with only ID and Description
                selectSql = "SELECT  [dbo].[PackrunChargeType].PackrunChargeTypeId As [ID], " _
                                & "[dbo].[PackrunChargeType].PackrunChargeTypeDescription AS [Description] " _
                           & "FROM [dbo].[PackrunChargeType]"
                'Default the sort order
                orderBySql = " ORDER BY " _
                    & "[dbo].[PackrunChargeType].PackrunChargeTypeDescription ASC"

                'Exclude the SystemDefault
                If excludeSystemDefault Then
                    If filterArgs Is Nothing Then filterArgs = New PackrunChargeType.FilterArguments
                    ' Only ids greater than -1 are kept, so the -1 row is left out of the
                    ' combo while id 0 and above remain.
                    DirectCast(filterArgs, PackrunChargeType.FilterArguments).Id(">") = -1
                End If

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' *** To include custom filters assign them to the whereSql string. ***
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, joinSql)

    End Function


    Public Function FetchListForPackrunChargesTypeCombo() As DataTable

        Dim oFilterArgs As IFilterArguments = New FilterArguments()

        Dim selectSQL As String
        Dim orderBySql As String
        Dim joinSql As String

        joinSql = ""                        ' Should not be used with combo controls
        orderBySql = ""                     ' Default sort order is by text
        'SELECT with only ID
        selectSQL = "SELECT DISTINCT [dbo].[vw_PackrunChargesPivotReport].Type As [ID] FROM [dbo].[vw_PackrunChargesPivotReport]"
        'Default the sort order
        orderBySql = " ORDER BY [dbo].[vw_PackrunChargesPivotReport].Type ASC"


        Dim whereSQL As String = ""

        ' No filter arguments are passed, so no deleted-date restriction or other parameter
        ' applies to the view query.
        Return FetchListForComboControl(Nothing, selectSQL, whereSQL, orderBySql, joinSql)

    End Function

#End Region

End Class
