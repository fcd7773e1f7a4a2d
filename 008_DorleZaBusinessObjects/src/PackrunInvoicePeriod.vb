Imports System
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class PackrunInvoicePeriod
    Inherits BaseBusinessClass

    Public SkipDbUniquesness As Boolean


#Region "Class Level variables & Constants"

    Public Const DISPLAY_FIELDNAME As String = "PeriodNumber"

    Public Const ClassNameToText As String = "Packrun Invoice Period"

#End Region

#Region "Constants"

    Public Const TABLE_NAME As String = "[dbo].[PackrunInvoicePeriod]"
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    'Used for FetchList Commands
    Private Const LIST_SQL As String = "SELECT PackrunInvoicePeriodId, PeriodNumber As [Period Number] FROM [dbo].[PackrunInvoicePeriod]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PeriodNumber"

#End Region

#Region "Constructors"

    Public Sub New()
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

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Common initialisation used by all constructors.
    ''' </summary>
    '''------------------------------------------------------------------------------

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        ' The class keeps a DeletedDate, which the default filter parameter and
        ' ReActivateRecord rely on.
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region "Filter Arguments"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Get <c>FieldNames</c> for the given property
    ''' </summary>
    ''' <param name="m">The property member.</param>
    ''' <returns>The database field name of the property</returns>
    '''------------------------------------------------------------------------------

    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Only the properties listed here can be used in filter expressions. Any other name
        ' throws NotSupportedException, so a new column needs a case here too.
        Select Case m.Name

            Case "ID"
                Return PackrunInvoicePeriod.FieldNames.PackrunInvoicePeriodId

            Case PackrunInvoicePeriod.DISPLAY_FIELDNAME
                Return PackrunInvoicePeriod.DISPLAY_FIELDNAME

            Case "StartDate"
                Return PackrunInvoicePeriod.FieldNames.StartDate

            Case "EndDate"
                Return PackrunInvoicePeriod.FieldNames.EndDate

            Case "DeletedDate"
                Return PackrunInvoicePeriod.FieldNames.DeletedDate

            Case "CreatedDateTime"
                Return PackrunInvoicePeriod.FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                Return PackrunInvoicePeriod.FieldNames.ConcurTimeStamp

            Case "InvoiceDate"
                Return PackrunInvoicePeriod.FieldNames.InvoiceDate

            Case "Processed"
                Return PackrunInvoicePeriod.FieldNames.Processed

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Used to filter Properties of this class
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' This runs in the constructor, so the default deleted-date parameter is in place
            ' before any condition is added and before any ClearFilterParameters call.
            MyBase.AddDefaultDeletedDateParameter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.DeletedDate)
        End Sub

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Gets or sets the [Id] field within the database.  This is Filter field is linked to the Primary Key
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <value>Pass in the value you want to set against this property.</value>
        ''' <returns>Returns a System.Int32 (Int, integer, int32) value</returns>
        ''' <remarks>[Id] int(4,0) </remarks>
        '''------------------------------------------------------------------------------

        Default Public Property [Id](ByVal arithOperator As String) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.PackrunInvoicePeriodId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.PackrunInvoicePeriodId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Gets or sets the [PeriodNumber] field within the database.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <value>Pass in the value you want to set against this property.</value>
        ''' <returns>Returns a System.String (String, NChar, VarChar, string) value</returns>
        ''' <remarks>[PeriodNumber] varchar(50,0) </remarks>
        '''------------------------------------------------------------------------------

        Public Property PeriodNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Gets or sets the [StartDate] field within the database.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <value>Pass in the value you want to set against this property.</value>
        ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
        ''' <remarks>[StartDate] datetime(3,0) </remarks>
        '''------------------------------------------------------------------------------

        Public Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.StartDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.StartDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Set a date range for the filter arguments class in the local database.
        ''' </summary>
        ''' <param name="fromDate">Start Date</param>
        ''' <param name="toDate">End Date</param>
        '''------------------------------------------------------------------------------

        Public Sub StartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.StartDate, fromDate, toDate)
        End Sub

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Gets or sets the [EndDate] field within the database.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <value>Pass in the value you want to set against this property.</value>
        ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
        ''' <remarks>[EndDate] datetime(3,0) </remarks>
        '''------------------------------------------------------------------------------

        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.EndDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.EndDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Set a date range for the filter arguments class in the local database.
        ''' </summary>
        ''' <param name="fromDate">Start Date</param>
        ''' <param name="toDate">End Date</param>
        '''------------------------------------------------------------------------------

        Public Sub EndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.EndDate, fromDate, toDate)
        End Sub

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Gets or sets the [DeletedDate] field within the database.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <value>Pass in the value you want to set against this property.</value>
        ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
        ''' <remarks>[DeletedDate] datetime(3,0) </remarks>
        '''------------------------------------------------------------------------------

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Set a date range for the filter arguments class in the local database.
        ''' </summary>
        ''' <param name="fromDate">Start Date</param>
        ''' <param name="toDate">End Date</param>
        '''------------------------------------------------------------------------------

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Gets or sets the [CreatedDateTime] field within the database.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <value>Pass in the value you want to set against this property.</value>
        ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
        ''' <remarks>[CreatedDateTime] datetime(3,0) </remarks>
        '''------------------------------------------------------------------------------

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Set a date range for the filter arguments class in the local database.
        ''' </summary>
        ''' <param name="fromDate">Start Date</param>
        ''' <param name="toDate">End Date</param>
        '''------------------------------------------------------------------------------

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Gets or sets the [ConcurTimeStamp] field within the database.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <value>Pass in the value you want to set against this property.</value>
        ''' <returns>Returns a System.Byte[] (Byte, Byte[], Byte(), timestamp, VarBinary) value</returns>
        ''' <remarks>[ConcurTimeStamp] timestamp(8,0) </remarks>
        '''------------------------------------------------------------------------------

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value() As Byte)
                SetFilter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Gets or sets the [InvoiceDate] field within the database.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <value>Pass in the value you want to set against this property.</value>
        ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
        ''' <remarks>[InvoiceDate] datetime(3,0) </remarks>
        '''------------------------------------------------------------------------------

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.InvoiceDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.InvoiceDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Set a date range for the filter arguments class in the local database.
        ''' </summary>
        ''' <param name="fromDate">Start Date</param>
        ''' <param name="toDate">End Date</param>
        '''------------------------------------------------------------------------------

        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Gets or sets the [Processed] field within the database.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <value>Pass in the value you want to set against this property.</value>
        ''' <returns>Returns a System.Boolean (Boolean, Bit) value</returns>
        ''' <remarks>[Processed] bit(1,0) </remarks>
        '''------------------------------------------------------------------------------

        Public Property Processed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.Processed, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(PackrunInvoicePeriod.TABLE_NAME, PackrunInvoicePeriod.FieldNames.Processed, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "Field Names"

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Used for referring to the database field names.
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Class FieldNames
        Public Const Id As String = FieldNames.PackrunInvoicePeriodId
        Public Const PackrunInvoicePeriodId As String = "PackrunInvoicePeriodId"
        Public Const PeriodNumber As String = "PeriodNumber"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Processed As String = "Processed"

        ''' <summary>
        ''' This column list is repeated in the SELECTs of PackrunInvoicePeriods and
        ''' ListAsPackrunInvoicePeriods, so a new column must be added in all three.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunInvoicePeriodId, PeriodNumber, StartDate, EndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceDate, Processed FROM [dbo].[PackrunInvoicePeriod]"

        Public Shared Function ToArray() As String()
            ' The order matches the columns built in mDataTableInit and the SELECT in
            ' OpenRecordSelect. InitDataRow and GetFieldNames both use this list.
            Dim values() As String = {FieldNames.PackrunInvoicePeriodId, FieldNames.PeriodNumber, _
                                        FieldNames.StartDate, FieldNames.EndDate, FieldNames.DeletedDate, FieldNames.CreatedDateTime, _
                                        FieldNames.ConcurTimeStamp, FieldNames.InvoiceDate, FieldNames.Processed}

            Return values

        End Function

    End Class

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "Property Attributes"


    ''' <summary>
    ''' The generic editing UI is switched off for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Used to define a unique description of the record.
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim returnValue As New System.Text.StringBuilder()

            ' The builder is empty at this point, so no separator is added and the description
            ' is the period number alone.
            If returnValue.Length > 0 Then returnValue.Append(", ")
            returnValue.Append(Me.PeriodNumber)

            Return returnValue.ToString()
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Used to search in controls to locate its vMember at runtime.
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return PackrunInvoicePeriod.DISPLAY_FIELDNAME
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the name of the 'Primary Key' field within the database table.
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackrunInvoicePeriodId"
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Used with comboboxes and listboxes
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackrunInvoicePeriodId"
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Used with comboboxes and listboxes
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns database table name where this class gets its data from.
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return PackrunInvoicePeriod.TABLE_NAME
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Used for concurrency checking at the application level (not the database).
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the [Id] field within the database.  This is the Primary Key
    ''' </summary>
    ''' <value>Pass in the value you want to set against this property.</value>
    ''' <returns>Returns a System.Int32 (Int, integer, int32) value</returns>
    ''' <remarks>[Id] int(4,0) </remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value that marks a new record.
            If IsDBNull(Me.mDataRow(FieldNames.PackrunInvoicePeriodId)) = True Then Return 0
            Return mDataRow(FieldNames.PackrunInvoicePeriodId)
        End Get

        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) = True Then
                mDataRow(FieldNames.PackrunInvoicePeriodId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackrunInvoicePeriodId) = Value
            End If

        End Set

    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the [PeriodNumber] field within the database.
    ''' </summary>
    ''' <value>Pass in the value you want to set against this property.</value>
    ''' <returns>Returns a System.String (String, NChar, VarChar, string) value</returns>
    ''' <remarks>[PeriodNumber] varchar(50,0) </remarks>
    '''------------------------------------------------------------------------------

    <DisplayName("Period Number")>
    <RadPropertyKey("[dbo].[PackrunInvoicePeriod]", FieldNames.PeriodNumber)>
    <StringLength(50)>
    <Required(ErrorMessage:="Period Number is required")>
    Public Property PeriodNumber() As String
        Get
            ' The getter expects a non-null value. The column default of "" covers new rows,
            ' but a DBNull from the database makes CType throw.
            Return CType(mDataRow(PackrunInvoicePeriod.DISPLAY_FIELDNAME), String)
        End Get

        Set(ByVal Value As String)
            ' Trim also turns Nothing into an empty string. Whitespace-only input therefore
            ' fails the required check, and the duplicate check compares trimmed numbers.
            mDataRow(PackrunInvoicePeriod.DISPLAY_FIELDNAME) = Trim(Value)

        End Set

    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the [StartDate] field within the database.
    ''' </summary>
    ''' <value>Pass in the value you want to set against this property.</value>
    ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
    ''' <remarks>[StartDate] datetime(3,0) </remarks>
    '''------------------------------------------------------------------------------

    <DisplayName("Start Date")>
    <RadPropertyKey("[dbo].[PackrunInvoicePeriod]", FieldNames.StartDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Start Date is required")>
    Public Property StartDate() As Date
        Get
            Return CType(mDataRow(FieldNames.StartDate), Date)
        End Get

        Set(ByVal Value As Date)
            mDataRow(FieldNames.StartDate) = Value

        End Set

    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the [EndDate] field within the database.
    ''' </summary>
    ''' <value>Pass in the value you want to set against this property.</value>
    ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
    ''' <remarks>[EndDate] datetime(3,0) </remarks>
    '''------------------------------------------------------------------------------

    <DisplayName("End Date")>
    <RadPropertyKey("[dbo].[PackrunInvoicePeriod]", FieldNames.EndDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="End Date is required")>
    Public Property EndDate() As Date
        Get
            Return CType(mDataRow(FieldNames.EndDate), Date)
        End Get

        Set(ByVal Value As Date)
            mDataRow(FieldNames.EndDate) = Value

        End Set

    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the [DeletedDate] field within the database.
    ''' </summary>
    ''' <value>Pass in the value you want to set against this property.</value>
    ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
    ''' <remarks>[DeletedDate] datetime(3,0) </remarks>
    '''------------------------------------------------------------------------------

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PackrunInvoicePeriod]", FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get

        Set(ByVal Value As Date)
            ' A Date of Nothing (1 Jan 0001) is stored as EmptyDateValue, so both mean not
            ' deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue

            ' RecordIsDeleted follows the stored value, so setting DeletedDate is what flips
            ' the flag. ReActivateRecord relies on this when it clears the date.
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = Value

        End Set

    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the [CreatedDateTime] field within the database.
    ''' </summary>
    ''' <value>Pass in the value you want to set against this property.</value>
    ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
    ''' <remarks>[CreatedDateTime] datetime(3,0) </remarks>
    '''------------------------------------------------------------------------------

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PackrunInvoicePeriod]", FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Unless AddNew ran or a row was loaded, this column is DBNull and the getter
            ' returns Date.MinValue instead of throwing. The overlap check and the child line
            ' lookups both use this value as their date argument.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the [ConcurTimeStamp] field within the database.
    ''' </summary>
    ''' <value>Pass in the value you want to set against this property.</value>
    ''' <returns>Returns a System.Byte[] (Byte, Byte[], Byte(), timestamp, VarBinary) value</returns>
    ''' <remarks>[ConcurTimeStamp] timestamp(8,0) </remarks>
    '''------------------------------------------------------------------------------

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PackrunInvoicePeriod]", FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set

    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the [InvoiceDate] field within the database.
    ''' </summary>
    ''' <value>Pass in the value you want to set against this property.</value>
    ''' <returns>Returns a System.DateTime (Date, DateTime, SmallDateTime) value</returns>
    ''' <remarks>[InvoiceDate] datetime(3,0) </remarks>
    '''------------------------------------------------------------------------------

    <DisplayName("Invoice Date")>
    <RadPropertyKey("[dbo].[PackrunInvoicePeriod]", FieldNames.InvoiceDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property InvoiceDate() As Date
        Get
            Return CType(mDataRow(FieldNames.InvoiceDate), Date)
        End Get

        Set(ByVal Value As Date)
            mDataRow(FieldNames.InvoiceDate) = Value

        End Set

    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the [Processed] field within the database.
    ''' </summary>
    ''' <value>Pass in the value you want to set against this property.</value>
    ''' <returns>Returns a System.Boolean (Boolean, Bit) value</returns>
    ''' <remarks>[Processed] bit(1,0) </remarks>
    '''------------------------------------------------------------------------------

    <DisplayName("Processed")>
    <RadPropertyKey("[dbo].[PackrunInvoicePeriod]", FieldNames.Processed)>
    <UIHint("CheckBox")>
    Public Property Processed() As Boolean
        Get
            Return CType(mDataRow(FieldNames.Processed), Boolean)
        End Get

        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.Processed) = Value

        End Set

    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Lists the PackrunInvoicePackagingLine details as a collection of PackrunInvoicePackagingLine Objects
    ''' </summary>
    ''' <returns>Returns a collection of <c>PackrunInvoicePackagingLine</c> of the PackrunInvoicePackagingLine</returns>
    '''------------------------------------------------------------------------------

    Public ReadOnly Property PackrunInvoicePackagingLines() As List(Of PackrunInvoicePackagingLine)
        Get
            Dim line As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
            ' Each read builds a new line object and queries the database again; nothing is
            ' cached. The period's CreatedDateTime is passed as the date argument.
            Return line.ListAsPackrunInvoicePackagingLinesByPackrunInvoicePeriodId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Lists the PackrunInvoiceThroughputLine details as a collection of PackrunInvoiceThroughputLine Objects
    ''' </summary>
    ''' <returns>Returns a collection of <c>PackrunInvoiceThroughputLine</c> of the PackrunInvoiceThroughputLine</returns>
    '''------------------------------------------------------------------------------

    Public ReadOnly Property PackrunInvoiceThroughputLines() As List(Of PackrunInvoiceThroughputLine)
        Get
            Dim line As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
            ' Like the packaging list, this runs a fresh query on every read, but it uses the
            ' period's DeletedDate.
            Return line.ListAsPackrunInvoiceThroughputLinesByPackrunInvoicePeriodId(CInt(Me.ID), Me.DeletedDate)
        End Get
    End Property

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the record data as a dictionary of field names and values.
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' Setting record data on an object with no row first builds a blank row with the
            ' column defaults.
            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(Value, mDataRow)

            ' OldId takes the incoming ID, so a later update targets the row the data came
            ' from.
            Me.OldId = Me.ID
            ' An incoming ID of 0 makes the object new, so the next save inserts.
            mbIsNew = (CInt(mDataRow(FieldNames.PackrunInvoicePeriodId)) = 0)
            ' The deleted state is worked out from the incoming DeletedDate, not read from the
            ' dictionary.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Business Logic Procedures"

#Region "The Add, Save & Clone Methods"

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Creates the datatable columns with their default values.
    ''' </summary>
    '''------------------------------------------------------------------------------

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()

        With mDataTable
            Dim col As New DataColumn(FieldNames.PackrunInvoicePeriodId, GetType(Integer))
            ' ID 0 marks an unsaved row, the same convention RecordData and OldId use.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(PackrunInvoicePeriod.DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.StartDate, GetType(Date))
            ' DefaultValue is fixed when the column is built. A row added later, even after
            ' midnight, still gets the date the table was created.
            col.DefaultValue = Date.Today
            .Columns.Add(col)

            col = New DataColumn(FieldNames.EndDate, GetType(Date))
            ' The default end date is 31 Dec 2099, so a new period left at its defaults
            ' overlaps every existing period ending on or after its start date. Example: with
            ' an existing period 1 Jun–30 Jun and today 15 Jun, the default range 15 Jun–31
            ' Dec 2099 is refused. The end date has to be set before saving.
            col.DefaultValue = New Date(2099, 12, 31, 0, 0, 0, 0)
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' There is no default, so CreatedDateTime stays DBNull until AddNew sets it or a
            ' row is loaded.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn(FieldNames.InvoiceDate, GetType(Date))
            ' InvoiceDate starts as EmptyDateValue and is not validated, so a period can be
            ' saved without an invoice date.
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.Processed, GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
        End With
    End Sub

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Sets up Datatable, DataRow for a new empty Row
    ''' </summary>
    '''------------------------------------------------------------------------------

    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = Me.CreateDataRow()
        ' Set in memory for use as the overlap query's cut-off; the INSERT does not write this
        ' column.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Clone's the objects record into a new record.
    ''' This method should be used when you extract a record and modify it and you want to save it to a new record.  
    ''' </summary>
    ''' <remarks>Includes a standard save call which calls <c>AddNew</c> and <c>SaveRecord</c></remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Sub Clone()
        ' Clone keeps every field except the key, so the next save inserts a copy. With
        ' unchanged dates the copy overlaps the period it came from, which has a different ID,
        ' and fails validation. An unchanged period number also fails the duplicate check, so
        ' both need changing before saving.
        mbIsNew = True
        Me.OldId = 0

        ' CreatedDateTime and ConcurTimeStamp are kept from the source row. The insert writes
        ' neither of them and takes a new timestamp back.
        mDataRow(FieldNames.PackrunInvoicePeriodId) = 0

    End Sub

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Checks if there is a record within the database
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>True if a record exists.</returns>
    ''' <remarks>Using a generic filter argument that can be optionally passed in.</remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Checks if there is a record within the database
    ''' </summary>
    ''' <param name="value">The Id of the record</param>
    ''' <returns>True if a record exists.</returns>
    ''' <remarks></remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' Only DBNull returns False directly. Nothing converts to ID 0 and is looked up like
        ' any other ID.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return Me.RecordExists(filterArgs)
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Create a empty record within the datatable/dataview.
    ''' </summary>
    ''' <param name="dataRow"></param>
    '''------------------------------------------------------------------------------

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A fresh instance supplies a row holding this class's column defaults, and the base
        ' InitDataRow then works through the field list from ToArray.
        Dim dTable As New PackrunInvoicePeriod(Me.mSysArgs, Me.mDbTransaction)
        Dim dNewRow As DataRow = dTable.mDataTable.NewRow()

        Me.InitDataRow(dataRow, dNewRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function


#End Region


#Region "The Open, Save & Clone Methods"

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Opens a database record and returns a boolean flag if passed
    ''' </summary>
    ''' <param name="value">The Id of the record</param>
    ''' <returns>Returns a result object</returns>
    ''' <remarks>If the record is not present then a NEW record is created</remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, which is refused here. A value that cannot convert to
        ' Integer throws instead of returning a result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MissingParameter, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByPeriodNumber(ByVal periodNumber As String) As IMethodResult

        Dim fargs As New FilterArguments
        With fargs
            .ClearFilterParameters()
            .PeriodNumber("=") = periodNumber
        End With

        Return Me.OpenRecordByFilterArguments(fargs)
    End Function


    Public Function RecordExistsForPeriodNumber(ByVal periodNumber As String) As Boolean

        Dim fargs As New FilterArguments
        With fargs
            .ClearFilterParameters()
            .PeriodNumber("=") = periodNumber
        End With

        Return Me.RecordExists(fargs)
    End Function

#End Region

#Region "The User Editable Section (SaveRecord, Validate)"


    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Saves the current DataSet Row to the database with broadcast events.
    ''' </summary>
    ''' <returns>Returns a result object</returns>
    ''' <remarks></remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Saves the current DataSet Row to the database
    ''' </summary>
    ''' <param name="broadCastEvents">Flag determines if BroadCast Events is raised.</param>
    ''' <returns>Returns a result object</returns>
    ''' <remarks></remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim objResult As IMethodResult
        Dim myResult As IMethodResult = New MethodResult
        Dim eAction As IObjectEvents.zalbeRexAction

        ' New rows are audited and broadcast as Added, and existing ones as Modified. The
        ' choice is made before the write because mbIsNew is cleared after a successful save.
        If Me.mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Added
        Else
            eAction = IObjectEvents.zalbeRexAction.Modified
        End If

        ' For the two web-server client types the whole save is handed to DalvaVanProvider.
        ' None of the local validation below runs in this process, and the result carries only
        ' Success or Fail with the provider's error message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.acWebServerTier, ISystemArguments.ClientTypeIndex.acWebServerSelfHost
                Dim lResult As New MethodResult
                'Package and Send the operation so its executed on the database server
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, lResult.ErrorMessage) = True Then
                    ' The broadcast is only sent after the provider reports success.
                    If broadCastEvents Then Broadcast(eAction, Me.ID)
                    lResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    lResult.Result = IMethodResult.MethodResultStatus.Fail
                End If

                Return lResult
            Case Else

        End Select

        ' ReOpenRequired is reset at the start of every local save and is only set again by a
        ' write that changes no rows.
        Me.ReOpenRequired = False

        ' Validation runs before any write. Field rules and the overlap query come first, then
        ' the database checks for a duplicate period number and a stale timestamp. All errors
        ' are gathered into one result rather than stopping at the first.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()

        Me.ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            objResult = New MethodResult(errors)
        ElseIf Me.HasChanges = False Then
            objResult = New MethodResult(IMethodResult.MethodResultStatus.Success)      'No Changes so Result is TRUE
        Else
            Try

                Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)
                Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

                ' The update's WHERE clause matches ID and ConcurTimeStamp together, so zero
                ' rows means another save got in first or the row is gone. The method returns
                ' before the audit and AcceptChanges, so the row keeps its pending changes,
                ' and ReOpenRequired tells the caller to reload it.
                If rowsAffected = 0 Then
                    Me.ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                End If

                If Me.mbIsNew Then
                    'Get the ID value from the Database
                    mDataRow(FieldNames.PackrunInvoicePeriodId) = CInt(Me.mDb.GetParameterValue(dbCommand, "ReturnId"))
                End If
                ' The literal is never empty, so the timestamp is always copied back.
                If "ConcurTimeStamp".Length > 0 Then
                    ' The server issues a new timestamp on every insert and update. Storing it
                    ' here is what lets the next update's WHERE clause match; without it a
                    ' second save of the same object would change no rows and come back as a
                    ' concurrency result.
                    mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                End If

                'Now Save the Audit History
                SaveRecordAudit(eAction)

                ' Accept any changes that have been made to the dataset
                mDataRow.AcceptChanges()

                If broadCastEvents Then Broadcast(eAction, Me.ID)
                ' From here on, updates target the new ID, so a second save of the same object
                ' is an update rather than a second insert.
                Me.OldId = Me.ID 'Make sure we update the old id
                mbIsNew = False
                myResult.Result = IMethodResult.MethodResultStatus.Success

            Catch e As Exception

                ' Exceptions from the command, the audit or the broadcast become a failed
                ' result and are not rethrown. An audit failure comes after the row has been
                ' written, so that change stays unless an enclosing transaction is rolled
                ' back.
                myResult = New MethodResult("Error Saving Packrun Invoice Period", e)

            End Try
            objResult = myResult            'Return the result object.
        End If

        Return objResult
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Saves the current Datarow within the dataset.
    ''' </summary>
    ''' <param name="datObject">The data object class parent class.  Not Used.</param>
    ''' <param name="parentObjectTypeName">The Parent Object Type Name which is the parent data object type name.  Not Used.</param>
    ''' <param name="parentId">The Parent Id.  Not Used.</param>
    ''' <param name="checkedValues">The children values that need to be ticked (checked).</param>
    ''' <returns>Return the result object</returns>
    '''------------------------------------------------------------------------------

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Dim filterArgs As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.acWebServerTier, ISystemArguments.ClientTypeIndex.acWebServerSelfHost
                Dim lResult As New MethodResult
                'Package and Send the operation so its executed on the database server
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, lResult.ErrorMessage) = True Then
                    lResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    lResult.Result = IMethodResult.MethodResultStatus.Fail
                End If

                Return lResult
            Case Else

        End Select

        Dim parentIdInt As Integer = CType(parentId, Integer)
        filterArgs = New FilterArguments

        For i As Integer = 0 To checkedValues.Length - 1
            Dim checkedId As Integer = CType(checkedValues(i), Integer)

            'Only Add record into the 'IN' table if it doesnt exist.
            With (filterArgs)
                .ClearFilterParameters()
            End With
            If RecordExists(filterArgs) = True Then
                'Do nothing as it exists
            Else
                AddNew()

                Dim methodResult As IMethodResult = SaveRecord(False) 'Save record without broadcasting events.
                'The event change in the main method layer needs to be called after this routine is run which will reload the table and re-tick these recently added items.

                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return methodResult
                End If

            End If

        Next

        For i As Integer = 0 To unCheckedValues.Length - 1
            Dim uncheckedId As Integer = CType(unCheckedValues(i), Integer)

            'Delete record into the 'IN' table if it exists.
            With (filterArgs)
                .ClearFilterParameters()
                .Id("=") = uncheckedId
            End With
            If RecordExists(filterArgs) = True Then
                Me.EnforceDelete = True
                Dim methodResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return methodResult
                End If

            End If

        Next

        filterArgs = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region "Adding & Updating"

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Creates the insert or update DbCommand with its parameters.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''------------------------------------------------------------------------------

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        If Me.mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        ' Insert or update is chosen by mbIsNew, while bIsInsert only sets the timestamp
        ' parameter's direction. SaveRecord passes mbIsNew for both, and the two must agree:
        ' otherwise an update goes out with an output-only timestamp, or an insert with an
        ' input one.
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Creates a 'Insert' DBCommand
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''------------------------------------------------------------------------------

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim Sql As New StringBuilder

        Sql.Append("INSERT INTO [dbo].[PackrunInvoicePeriod](")
        Sql.Append(PackrunInvoicePeriod.DISPLAY_FIELDNAME)
        Sql.Append(", StartDate")
        Sql.Append(", EndDate")
        Sql.Append(", DeletedDate")
        Sql.Append(", InvoiceDate")
        Sql.Append(", Processed")
        Sql.Append(") VALUES(")
        Sql.Append(" @PeriodNumber")
        Sql.Append(", @StartDate")
        Sql.Append(", @EndDate")
        Sql.Append(", @DeletedDate")
        Sql.Append(", @InvoiceDate")
        Sql.Append(", @Processed")
        ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope, so identities
        ' created by triggers on other tables do not leak in. The same SELECT fetches the
        ' timestamp the server generated for the new row. CreatedDateTime is not in the column
        ' list, so the value AddNew put in memory is not written by this statement.
        Sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunInvoicePeriod] WHERE PackrunInvoicePeriodId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(Sql.ToString)
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Creates a 'Update' DBCommand
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''------------------------------------------------------------------------------

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim Sql As New StringBuilder

        'UPDATE Table SET Col1 = @P1 WHERE Conditions

        Sql.Append("UPDATE [dbo].[PackrunInvoicePeriod] SET ")
        Sql.Append(Me.SaveRecordUpdateSQLGet())
        ' The row is matched on the ID it was loaded with (OldId, passed as @WhereId) and on
        ' the timestamp it was read with. Changing ID in memory does not change which row gets
        ' updated.
        Sql.Append(" WHERE PackrunInvoicePeriodId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The second statement runs in the same batch and reads back the timestamp the update
        ' just produced. @ReturnId is set to the same ID, so insert and update share the same
        ' output parameters.
        Sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunInvoicePeriod] WHERE PackrunInvoicePeriodId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(Sql.ToString)

        '@Has the WHERE condition - which needs to be added here.

        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Inserts the column parameters into the Insert/Update Command
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <param name="bIsInsert"></param>
    ''' <remarks>Most data is inserted into the Insert or Update Command String except for BLOB values.</remarks>
    '''------------------------------------------------------------------------------

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' The parameter name comes from DISPLAY_FIELDNAME and must stay equal to the
        ' @PeriodNumber used in the insert SQL. Renaming the constant changes both the column
        ' name and the parameter name.
        myDb.AddInParameter(myDbCommand, PackrunInvoicePeriod.DISPLAY_FIELDNAME, DbType.String, Me.PeriodNumber)
        myDb.AddInParameter(myDbCommand, "StartDate", DbType.DateTime, Me.StartDate)
        myDb.AddInParameter(myDbCommand, "EndDate", DbType.DateTime, Me.EndDate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "InvoiceDate", DbType.DateTime, Me.InvoiceDate)
        myDb.AddInParameter(myDbCommand, "Processed", DbType.Boolean, Me.Processed)

        ' The timestamp parameter is added directly on the SqlCommand, so the Database object
        ' must hand back SqlClient commands or the cast throws. On insert the parameter is
        ' output only; on update it carries the old value in and the new one out.
        Dim concurParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert = True Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            ' The update sends the timestamp held since the record was loaded or last saved.
            concurParam.Value = Me.ConcurTimeStamp()
        End If

        ' ReturnId is output only; the SQL fills it on both insert and update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' The procedure runs basic validation rules on the data.
    ''' </summary>
    ''' <returns>Returns a List collection of ValidateRecordResult Objects</returns>
    ''' <remarks>This validation does not use any database connectivity.</remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim returnValue As New List(Of IValidateRecordResult)

        'Check PeriodNumber
        If String.IsNullOrEmpty(PeriodNumber) Then
            returnValue.Add(New ValidateRecordResult(PackrunInvoicePeriod.DISPLAY_FIELDNAME, "Period Number must be specified."))
        End If

        ' StartDate and EndDate default to today and 31 Dec 2099, so these checks only fire
        ' when a caller sets the empty value.
        If Me.StartDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            returnValue.Add(New ValidateRecordResult(FieldNames.StartDate, "Start Date must be specified."))
        End If

        If Me.EndDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            returnValue.Add(New ValidateRecordResult(FieldNames.EndDate, "End Date must be specified."))
        End If


        ' Equal dates also fail, so a period must cover more than an instant; 1 Mar 00:00 to 1
        ' Mar 00:00 is refused. The overlap query only runs when the dates are in order.
        If Me.EndDate <= Me.StartDate Then
            returnValue.Add(New ValidateRecordResult(FieldNames.EndDate, "End date must be later than the start date."))
        Else
            If Me.PeriodOverlapsExisting() Then
                returnValue.Add(New ValidateRecordResult(FieldNames.EndDate, "The entered dates overlap an existing invoice period."))
            End If
        End If

        Return returnValue
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Checks whether the dates of this period overlap another existing period.
    ''' </summary>
    ''' <returns>True if an overlapping period exists.</returns>
    '''------------------------------------------------------------------------------

    Private Function PeriodOverlapsExisting() As Boolean
        Dim periodLookup As New PackrunInvoicePeriod(mSysArgs, mDbTransaction)

        ' Only periods whose DeletedDate is on or after this record's CreatedDateTime are
        ' compared. The lookup runs inside the same transaction when one is set. For a record
        ' made by AddNew the cut-off is the moment AddNew ran; for a loaded record it is the
        ' stored creation time. A DBNull creation time reads as Date.MinValue, and that value
        ' becomes the cut-off.
        For Each period As PackrunInvoicePeriod In periodLookup.ListAsPackrunInvoicePeriodsByDeletedDate(Me.CreatedDateTime)
            ' A period is refused when the two date ranges share any moment, with both ends
            ' counted. For example, 1 Jan–31 Jan against 31 Jan–28 Feb overlaps because both
            ' hold 31 Jan, while a second period starting 1 Feb does not. The comparison uses
            ' full DateTime values, so a time part on either date moves the boundary. The row
            ' with this record's own ID is skipped so an edit does not clash with its stored
            ' copy, and a row with ID -1 is skipped as well.
            If CInt(period.ID) <> CInt(Me.ID) AndAlso CInt(period.ID) <> -1 AndAlso (Me.StartDate <= period.EndDate And period.StartDate <= Me.EndDate) Then
                Return True
            End If
        Next

        Return False
    End Function


    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' The procedure runs basic validation rules on the data + includes check on record uniquness.
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks>This validation uses the database connectivity to determine if records are unique.</remarks>
    '''------------------------------------------------------------------------------

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .PeriodNumber("=") = Me.PeriodNumber
            ' The record's own ID is excluded so an unchanged save does not find itself. A new
            ' record has ID 0.
            .Id("<>") = CInt(Me.ID)
        End With

        ' The error text points users at deleted records, which can hold the same period
        ' number and block the save.
        If Me.RecordCount(filterArgs) > 0 Then
            'Add a Duplicated Record Error Condition
            errors.Add(New ValidateRecordResult(PackrunInvoicePeriod.DISPLAY_FIELDNAME, "A record with this Period Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale timestamp is reported as a validation error before the write, and the
        ' update's WHERE clause checks it again at the database.
        If Me.IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, PackrunInvoicePeriod.ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region "Table Concurrency Check"

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Checks to see if the ConCurTimeStamp on the server matches the
    ''' ConcurTimeStamp on the datatable.
    ''' </summary>
    ''' <returns>True if they match.</returns>
    ''' <remarks>Checks to see if record has been updated by another user.</remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so this early return never fires and the check always
        ' goes to the database.
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The check uses OldId, the same ID the update's WHERE clause uses.
            .Id("=") = CType(Me.OldId, Integer)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "Deleting Records, De-Activation & Internal Delete"

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Deletes the record within the database (soft delete if deletable is true) with broadcast events.
    ''' </summary>
    ''' <param name="value">Id of record</param>
    ''' <param name="broadCastEvents">Broadcast the event to the main UI</param>
    ''' <param name="ignoreWarnings">if set to <c>true</c> then ignore warning messages.</param>
    ''' <returns>Return the result object</returns>
    '''------------------------------------------------------------------------------

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim objResult As IMethodResult

        ' Equals(0) only matches a boxed Integer zero. A zero passed as Long, Decimal or
        ' String does not trip this guard and goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MissingParameter, "Unable to delete " & Me.ClassNameAsWords & " & record where PackrunInvoicePeriodId has not been specified.")
        End If

        ' For web-server client types the provider runs the whole delete, and the local steps
        ' below do not run.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.acWebServerTier, ISystemArguments.ClientTypeIndex.acWebServerSelfHost
                Dim lResult As New MethodResult
                'Package and Send the operation so its executed on the database server
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, lResult.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    lResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    lResult.Result = IMethodResult.MethodResultStatus.Fail
                End If

                Return lResult
            Case Else

        End Select

        Dim myResult As IMethodResult = New MethodResult

        Try
            ' Opening by ID fills this object's row before the checks, and OpenRecord refuses
            ' ID 0.
            myResult = Me.OpenRecord(value)

            'If me.enforcedelete = false the check if we can delete
            If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)      'Record already marked as 'deleted' - exit method
            End If

            'Actually delete record or soft delete
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            ' The checks run with ignoreWarnings set to True, so child-count warnings never
            ' stop the delete here; only error messages do. The caller's ignoreWarnings goes
            ' to DeleteChildren instead.
            myResult = Me.DeleteRecordOK(value, True)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            ' Child lines are deleted before the parent row. If a child delete fails, the
            ' method returns and the parent row is left alone. Without a shared transaction,
            ' children already deleted stay deleted.
            myResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If


            ' since we are not using a FAKE (it causes serious Key violations) record for delete - we can use this
            ' to create a database command without filter on the deleteddate - as we want to delete the record anyway
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' The delete command is filtered on the ID alone.
                .Id("=") = CInt(value)
            End With


            'If HARD DELETE required then do it.
            Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using


            Me.RecordIsDeleted = True               'Deleted so update all fields

            'Now Save the Audit History
            DeleteRecordAudit()

            ' The broadcast uses the ID passed in rather than Me.ID.
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            myResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch e As Exception
            ' Deal with the exception if it was a violation of the foreign key constraint
            If TypeOf e Is System.Data.SqlClient.SqlException AndAlso CType(e, System.Data.SqlClient.SqlException).Number = 547 Then
                ' Only a SqlException with this Number gets the foreign-key message. Every
                ' other exception gets the generic message with the class name.
                Return New Torvovia.Core.MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
            Else
                Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & e.Message, e)
            End If

        End Try

        objResult = myResult
        Return objResult
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Runs tests to check if this record can be deleted.
    ''' </summary>
    ''' <param name="value">Id of record</param>
    ''' <param name="ignoreWarnings">Return warning messages.</param>
    ''' <returns>Returns the result object of the record.</returns>
    ''' <remarks>This procedure runs all the deleting integrity checks and looks up within all the children tables which are related</remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starting at MissingParameter means any return below that carries warnings or errors
        ' reports a non-success status. Success is only set at the end, or when warnings are
        ' ignored.
        Dim objResult As New MethodResult(IMethodResult.MethodResultStatus.MissingParameter)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.acWebServerTier, ISystemArguments.ClientTypeIndex.acWebServerSelfHost
                'Package and Send the operation so its executed on the database server
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objResult.ErrorMessage, objResult.WarningMessage, ignoreWarnings) = True Then
                    objResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.MissingParameter
                End If

                Return objResult
            Case Else

        End Select

        'Go through all child and related data objects to ensure none are referencing 

        Dim className As String = Me.ClassNameAsWords
        Dim child1 As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
        ' Each child type is counted for this period with Date.Now as the date argument. The
        ' counts only add warnings, never errors.
        Dim childCount1 As Integer = child1.RecordCountByPackrunInvoicePeriodId(CInt(value), Date.Now)

        If childCount1 > 0 Then
            objResult.WarningMessage &= className & " is currently assigned to " & childCount1 & " " & child1.ClassNameAsWords & " record(s)." & vbNewLine
        End If

        Dim child2 As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
        Dim childCount2 As Integer = child2.RecordCountByPackrunInvoicePeriodId(CInt(value), Date.Now)

        If childCount2 > 0 Then
            objResult.WarningMessage &= className & " is currently assigned to " & childCount2 & " " & child2.ClassNameAsWords & " record(s)." & vbNewLine
        End If


        If Len(objResult.ErrorMessage) > 0 Then
            Return objResult
        ElseIf ignoreWarnings Then
            ' With ignoreWarnings set, success comes back even when warnings were collected,
            ' though only after errors have been checked. The fresh result carries no warning
            ' text.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(objResult.WarningMessage) > 0 Then
            ' Warnings alone come back with status MissingParameter and one line per child
            ' type, such as "Packrun Invoice Period is currently assigned to N ... record(s)."
            Return objResult
        End If

        objResult.Result = IMethodResult.MethodResultStatus.Success
        Return objResult
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Deletes child/lookup records
    ''' </summary>
    ''' <param name="ids">The identifiers.</param>
    ''' <param name="broadCastEvents">True to broadcast the changes</param>
    ''' <returns>Returns the result object.</returns>
    '''------------------------------------------------------------------------------

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The helper instance is built from mSysArgs alone, with no transaction argument.
        Return Me.DeleteRecordsByIds(New PackrunInvoicePeriod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)           'Call the 'Static' module common routine.
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Deletes all records on the database for this table..
    ''' </summary>
    ''' <returns></returns>
    '''------------------------------------------------------------------------------

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The blank filter holds only the default deleted-date parameter, so no other
        ' condition limits the delete.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Deletes child records due to the soft delete of this parent record.
    ''' </summary>
    ''' <param name="value">The Value ID.</param>
    ''' <param name="broadCastEvents">if set to <c>true</c> then broadch</param>
    ''' <param name="ignoreWarnings">if set to <c>true</c> [ignore warnings].</param>
    ''' <returns>Returns the result object</returns>
    '''------------------------------------------------------------------------------

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Dim result As IMethodResult
            Dim Line1 As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
            ' Children take the parent's EnforceDelete, so a hard delete of the period is also
            ' a hard delete of its packaging lines.
            Line1.EnforceDelete = Me.EnforceDelete
            result = Line1.DeleteRecordsByPackrunInvoicePeriodId(CInt(value), broadCastEvents, ignoreWarnings)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If


            Dim Line2 As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
            ' The throughput lines follow the same delete mode as the packaging lines.
            Line2.EnforceDelete = Me.EnforceDelete
            result = Line2.DeleteRecordsByPackrunInvoicePeriodId(CInt(value), broadCastEvents, ignoreWarnings)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch e As Exception

            ' An exception from either child delete becomes a failed result, and packaging
            ' lines already deleted are not restored here.
            Dim myResult As New MethodResult("Error deleting child records for Packrun Invoice Period", e)
            Return myResult

        End Try

    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Creates the delete filter arguments.
    ''' </summary>
    ''' <returns>FilterArguments object</returns>
    ''' <remarks>The Delete SQL commands runs a filter argument commands which determine the record to be DELETE (soft).  This is because we need
    ''' to actually mark the record deleted as false thus giving the record a delete date.  So when it is later undeleted - we will remove the
    ''' deleted date.</remarks>
    '''------------------------------------------------------------------------------

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments

        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Reactivates the record back on file (Reverse the soft delete)
    ''' </summary>
    ''' <param name="value">The reference Id.</param>
    ''' <remarks>Get a list of child records deleted by common date/time </remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' The literal is never empty, so the method never exits here.
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance is opened, so this object's own row, OldId and timestamp stay as
        ' they were.
        Dim objThis As New PackrunInvoicePeriod(mSysArgs, mDbTransaction)
        Dim objResult As IMethodResult = objThis.OpenRecord(value)
        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(objResult.ErrorMessage)
        End If

        ' Children are deleted before the parent row in DeleteRecord, so the child lookup gets
        ' the parent's deleted date moved back one minute. Example: a parent deleted at
        ' 10:15:30 hands 10:14:30 to the child lists. The date is read before DeletedDate is
        ' cleared on the next line, because after that the stored value is gone.
        Dim deletedDate As Date = objThis.DeletedDate.AddMinutes(-1)
        objThis.DeletedDate = Constants.EmptyDateValue

        ' SaveRecord runs the full validation again, including the duplicate period-number
        ' check and the overlap check. A restore therefore fails if another period has since
        ' taken the number or the dates. Any failure throws ApplicationException with the
        ' result's message, and children are only restored after the parent save succeeds.
        objResult = objThis.SaveRecord()
        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(objResult.ErrorMessage)
        End If

        ' Each child line found is reactivated one at a time through its own ReActivateRecord.
        ' Children whose deleted date falls outside the window handed over stay deleted.
        ReActivateChildRecords(value, deletedDate)

    End Sub

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Reactivates the child record with a deleted date associated with the parent record.
    ''' </summary>
    ''' <param name="value">The reference Id.</param>
    ''' <param name="originalDeletedDate">The original deleted date.</param>
    ''' <remarks>Resets the Child data object.</remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        'Get a list of child records deleted by common date/time - so when we re-activate them we also use the datedeleted at millisecond level resolution to re-activate 
        '(Not sure how accurate a datedeleted would be and not sure if it reenabled any manually foreignly deleted record by mistake)

        Dim line1 As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
        Dim line1Records As List(Of PackrunInvoicePackagingLine) = line1.ListAsPackrunInvoicePackagingLinesByPackrunInvoicePeriodId(CInt(value), originalDeletedDate)

        For Each lineObj As PackrunInvoicePackagingLine In line1Records
            lineObj.ReActivateRecord(lineObj.ID)          'This will reactivate the children records with a deleted date (only)
        Next


        Dim line2 As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
        Dim line2Records As List(Of PackrunInvoiceThroughputLine) = line2.ListAsPackrunInvoiceThroughputLinesByPackrunInvoicePeriodId(CInt(value), originalDeletedDate)

        For Each lineObj As PackrunInvoiceThroughputLine In line2Records
            lineObj.ReActivateRecord(lineObj.ID)          'This will reactivate the children records with a deleted date (only)
        Next

    End Sub

#End Region

#End Region

#Region "The ListAsPackrunInvoicePeriods Methods"


    ''' <summary>
    ''' Lists the Packrun Invoice Period as a collection of PackrunInvoicePeriod Objects
    ''' </summary>
    ''' <returns>Returns a collection of <c>PackrunInvoicePeriod</c> of the Packrun Invoice Period field.</returns>
    '''------------------------------------------------------------------------------

    Public Function PackrunInvoicePeriods() As System.Linq.IQueryable(Of PackrunInvoicePeriod)
        ' The blank filter still carries the default deleted-date parameter from the
        ' FilterArguments constructor.
        Return Me.PackrunInvoicePeriods(New FilterArguments())      'Use a blank filter
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Lists the Packrun Invoice Period as a collection of PackrunInvoicePeriod Objects
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments.</param>
    '''------------------------------------------------------------------------------

    Private Function PackrunInvoicePeriods(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PackrunInvoicePeriod)
        Dim myRecords As New List(Of PackrunInvoicePeriod)

        Dim sql As String = "SELECT  PackrunInvoicePeriodId, PeriodNumber, StartDate, EndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceDate, Processed FROM [dbo].[PackrunInvoicePeriod]"
        Dim orderBy As String = ""

        Dim dt As System.Data.DataTable
        Using dbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        ' Create and Open a new Child Object
        For Each dRow As DataRow In dt.Rows
            Dim rec As New PackrunInvoicePeriod(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(dRow)
            myRecords.Add(rec)
        Next


        ' The result is an in-memory array, so LINQ over it filters the loaded objects, not
        ' the database.
        Return myRecords.ToArray().AsQueryable
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Lists the Packrun Invoice Periods with a deleted date on or after the given date.
    ''' </summary>
    ''' <param name="value">The deleted date.</param>
    '''------------------------------------------------------------------------------

    Public Function PackrunInvoicePeriodsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of PackrunInvoicePeriod)
        Dim filterArgs As New FilterArguments
        ' ">=" keeps periods whose DeletedDate is on or after the given date.
        filterArgs.DeletedDate(">=") = value

        Return Me.PackrunInvoicePeriods(filterArgs)
    End Function

    Public Overloads Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments())            'Use a blank filter
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.acWebServerTier, ISystemArguments.ClientTypeIndex.acWebServerSelfHost
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

        End Select

        Dim listSQL As String
        Dim listAsOrderBySQL As String
        Dim groupBySQL As String

        ' Only the empty optional argument is supported; any other value throws before a query
        ' is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSQL = LIST_SQL
                listAsOrderBySQL = LIST_SQL_ORDER_BY
                groupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As System.Data.DataTable
        Using dbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, whereSQL, listAsOrderBySQL, groupBySQL)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Return dt
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsDataTable(filterArgs)
    End Function

#End Region

#Region "The FetchListForComboControl Methods"

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New FilterArguments())         'Use a blank filter
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim listSQL As String
        Dim listAsOrderBySQL As String
        Dim groupBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySQL = ""
                listAsOrderBySQL = ""

                ' Even though we have overriden this procedure, you or may not want to include the 'ID' column if used for comboboxes
                listSQL = "SELECT  [dbo].[PackrunInvoicePeriod].PackrunInvoicePeriodId As [ID], [dbo].[PackrunInvoicePeriod].PeriodNumber AS [Period Number], [dbo].[PackrunInvoicePeriod].StartDate AS [Start Date], [dbo].[PackrunInvoicePeriod].EndDate AS [End Date] FROM [dbo].[PackrunInvoicePeriod]"

                'Important the oder by list in this SQL is important for the combobox - so the order is accurate and User Friendly.  It should match the UNIQUE Index
                'if available.  
                listAsOrderBySQL = " ORDER BY [dbo].[PackrunInvoicePeriod].PeriodNumber ASC, [dbo].[PackrunInvoicePeriod].StartDate ASC, [dbo].[PackrunInvoicePeriod].EndDate ASC"
            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, listSQL, whereSQL, listAsOrderBySQL, groupBySQL)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDateAndBool(ByVal value As Date, ByVal bValue As Boolean) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Limits the list to periods with the given Processed value, on top of the
        ' deleted-date cut-off.
        filterArgs.Processed("=") = bValue

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' This procedures macths the output of FetchListForComboControl to see if the row already exists in the datatable.
    ''' </summary>
    ''' <param name="datTable">The datatable.</param>
    ''' <param name="row">The row.</param>
    ''' <returns>True if the record is unique</returns>
    ''' <remarks>This callback function is called from the Datasource class object.  So there is no need to physically call this method.</remarks>
    '''------------------------------------------------------------------------------

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim dbFields() As String = {FieldNames.PeriodNumber}

        dbFields = GetMappedFieldNames(dbFields)

        ' Rows in a combo list count as duplicates when their period numbers match, after the
        ' field is mapped to the column name the list uses.
        Return Data.IsRecordUniqueInDataTable(datTable, row, dbFields)
    End Function

#End Region

#Region "The FetchList Methods"

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim listAsOrderBySQL As String = String.Empty

        ' This is the default sort; callers wanting another order use the overload that takes
        ' orderBySql.
        listAsOrderBySQL = "ORDER BY PeriodNumber"

        Return Me.FetchList(filterArgs, listAsOrderBySQL)           'Call main procedure below
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        ' A missing filter is replaced with a new one, which brings the default deleted-date
        ' parameter with it.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()          'Use a blank filter

        Dim listSQL As String
        Dim groupBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                'The following SQL is used for Ticks - so make sure the ID is 1st in the field list when changing.
                'DO not include deleted soft data by default when using Ticks.
                listSQL = "SELECT [dbo].[PackrunInvoicePeriod].PackrunInvoicePeriodId AS [ID], [dbo].[PackrunInvoicePeriod].PeriodNumber AS [Period Number], [dbo].[PackrunInvoicePeriod].StartDate AS [Start Date], [dbo].[PackrunInvoicePeriod].EndDate AS [End Date], [dbo].[PackrunInvoicePeriod].DeletedDate AS [Deleted Date], [dbo].[PackrunInvoicePeriod].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PackrunInvoicePeriod].InvoiceDate AS [Invoice Date], [dbo].[PackrunInvoicePeriod].Processed AS [Processed] FROM [dbo].[PackrunInvoicePeriod] "
                groupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, listSQL, whereSQL, orderBySql, groupBySQL)
    End Function


#End Region

#Region "The GenericData Methods (FetchDataSet, PerformGenericOperation etc.)"


    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Fetches a DataSet.
    ''' </summary>
    ''' <param name="fetchName">Name of the fetch.</param>
    ''' <param name="filterArgs">The filter arguments.</param>
    ''' <returns>The Dataset based on the fetchname and filterargs</returns>
    ''' <remarks>Fetches a Dataset based on the client type.</remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.acWebServerTier, ISystemArguments.ClientTypeIndex.acWebServerSelfHost
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

        End Select

        ' No fetch names are handled locally, so outside the web-server client types this
        ' always throws.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select

    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Performs a generic operation to the database.
    ''' </summary>
    ''' <param name="methodName">Name of the method.</param>
    ''' <param name="szData">The serialized JSON string which contains your parameters.</param>
    ''' <param name="errmsg">The errmsg.</param>
    ''' <returns>Returns true if operation is successfull.</returns>
    ''' <remarks>The operation is not run if the client is single and then the function just returns.</remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.acWebServerTier, ISystemArguments.ClientTypeIndex.acWebServerSelfHost
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

        End Select

        ' No method names are handled locally, so the call returns False with errmsg set.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Performs a generic operation to the database.
    ''' </summary>
    ''' <param name="fetchName">Name of the fetch.</param>
    ''' <param name="dsData">DataSet object which contains parameters and it also used to pass back results.</param>
    ''' <param name="errMsg">The error MSG.</param>
    ''' <returns>Returns true if operation is successfull.</returns>
    ''' <remarks>The operation is not run if the client is single and then the function just returns.</remarks>
    '''------------------------------------------------------------------------------

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.acWebServerTier, ISystemArguments.ClientTypeIndex.acWebServerSelfHost
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

#End Region

#Region "The ListAs(List)Of (ClassName) Methods"

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Lists the Packrun Invoice Period as a generic list of PackrunInvoicePeriod Objects
    ''' </summary>
    ''' <returns>Returns a generic list of <c>PackrunInvoicePeriod</c> of the Packrun Invoice Period field.</returns>
    '''------------------------------------------------------------------------------

    Public Function ListAsPackrunInvoicePeriods() As List(Of PackrunInvoicePeriod)
        ' Passing Nothing instead of a new FilterArguments means the default deleted-date
        ' parameter from the constructor is not part of this call.
        Return Me.ListAsPackrunInvoicePeriods(Nothing)
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Lists the Packrun Invoice Period as a collection of PackrunInvoicePeriod Objects
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments.</param>
    '''------------------------------------------------------------------------------

    Private Function ListAsPackrunInvoicePeriods(ByVal filterArgs As IFilterArguments) As List(Of PackrunInvoicePeriod)
        Dim myRecords As New List(Of PackrunInvoicePeriod)

        Dim sql As String = "SELECT  PackrunInvoicePeriodId, PeriodNumber, StartDate, EndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceDate, Processed FROM [dbo].[PackrunInvoicePeriod]"
        Dim orderBy As String = ""

        Dim dt As System.Data.DataTable
        Using dbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        ' Create and Open a new Child Object
        For Each dRow As DataRow In dt.Rows
            Dim rec As New PackrunInvoicePeriod(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(dRow)
            myRecords.Add(rec)
        Next

        Return myRecords
    End Function

    Public Function ListAsPackrunInvoicePeriodsByDeletedDate(ByVal value As Date) As List(Of PackrunInvoicePeriod)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsPackrunInvoicePeriods(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#Region "Export Methods"

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Fetches the grouped throughput charge totals of an invoice period for export.
    ''' </summary>
    ''' <param name="invoicePeriodId">The invoice period id.</param>
    '''------------------------------------------------------------------------------

    Public Function FetchThroughputDataForExport(ByVal invoicePeriodId As Integer) As DataTable
        Dim filterArgs As New PackrunInvoiceThroughputLine.FilterArguments
        ' The WHERE clause is built from this filter, so the export covers only lines of the
        ' given period.
        filterArgs.PackrunInvoicePeriodId("=") = invoicePeriodId

        ' Rate is part of the grouping, so lines with the same variety, grade, branch and
        ' charge type but different rates come out as separate rows. Total multiplies the
        ' summed quantity by that group's single rate. Example: 100 and 40 at 0.50 give
        ' Quantity 140 and Total 70.00, and a line at 0.55 forms a row of its own. The inner
        ' joins drop any line whose product, variety, grade, branch or charge type has no
        ' match.
        Dim listSQL As String = "SELECT Variety.VarietyCode, Variety.VarietyDescription, Grade.GradeCode, AccountingBranch.AccountingBranchCode AS Branch, PackrunChargeType.PackrunChargeTypeCode AS Code, PackrunChargeType.PackrunChargeTypeDescription AS Description, PackrunInvoiceThroughputLine.Rate, SUM(PackrunInvoiceThroughputLine.Quantity) AS Quantity, SUM(PackrunInvoiceThroughputLine.Quantity) * PackrunInvoiceThroughputLine.Rate AS Total FROM Product INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN Grade ON Product.GradeId = Grade.GradeId INNER JOIN AccountingBranch ON Product.AccountingBranchId = AccountingBranch.AccountingBranchId INNER JOIN PackrunInvoiceThroughputLine ON Product.ProductId = PackrunInvoiceThroughputLine.ProductId INNER JOIN PackrunChargeType ON PackrunInvoiceThroughputLine.PackrunChargeTypeId = PackrunChargeType.PackrunChargeTypeId"
        Dim groupBySQL As String = " GROUP BY Variety.VarietyCode, Variety.VarietyDescription, Grade.GradeCode, AccountingBranch.AccountingBranchCode, PackrunInvoiceThroughputLine.Rate, PackrunChargeType.PackrunChargeTypeCode, PackrunChargeType.PackrunChargeTypeDescription"
        Dim orderBySQL As String = ""
        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Try
            Using dbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, listSQL, whereSQL, orderBySQL, groupBySQL)
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the message; the original
            ' exception is not attached as its inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    '''------------------------------------------------------------------------------
    ''' <summary>
    ''' Fetches the grouped packaging charge totals of an invoice period for export.
    ''' </summary>
    ''' <param name="invoicePeriodId">The invoice period id.</param>
    '''------------------------------------------------------------------------------

    Public Function FetchPackagingDataForExport(ByVal invoicePeriodId As Integer) As DataTable
        Dim filterArgs As New PackrunInvoicePackagingLine.FilterArguments
        filterArgs.PackrunInvoicePeriodId("=") = invoicePeriodId

        ' Packaging is folded into one row per variety, grade and branch, with the fixed code
        ' PACK. Rate and Total both hold the summed value of quantity times rate, and Quantity
        ' is fixed at 1.000, so Rate × Quantity still equals Total. Example: 200 at 0.10 plus
        ' 50 at 0.40 gives Rate 40.00, Quantity 1.000 and Total 40.00.
        Dim listSQL As String = "SELECT Variety.VarietyCode, Variety.VarietyDescription, Grade.GradeCode, AccountingBranch.AccountingBranchCode AS Branch, 'PACK' AS Code, 'PACKAGING' AS Description, SUM(PackrunInvoicePackagingLine.Quantity * PackrunInvoicePackagingLine.Rate) AS Rate, 1.000 AS Quantity, SUM(PackrunInvoicePackagingLine.Quantity * PackrunInvoicePackagingLine.Rate) AS Total FROM PackrunInvoicePackagingLine INNER JOIN Product ON PackrunInvoicePackagingLine.ProductId = Product.ProductId INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN Grade ON Product.GradeId = Grade.GradeId INNER JOIN AccountingBranch ON Product.AccountingBranchId = AccountingBranch.AccountingBranchId"
        ' Grouping on PackrunInvoicePeriodId as well keeps periods apart, though the filter
        ' already limits the rows to one period.
        Dim groupBySQL As String = " GROUP BY PackrunInvoicePackagingLine.PackrunInvoicePeriodId, Variety.VarietyDescription, Variety.VarietyCode, Grade.GradeCode, AccountingBranch.AccountingBranchCode"
        Dim orderBySQL As String = ""
        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Try
            Using dbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, listSQL, whereSQL, orderBySQL, groupBySQL)
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

End Class
