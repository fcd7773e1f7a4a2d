' Maps one row of the purchase order table onto a business object whose values live in mDataRow,
' and supplies the filters, SQL and child handling that the shared base class uses to load, list,
' save, delete and reactivate it. FieldNames is the column list that OpenRecordSelect,
' mDataTableInit, the insert SQL and the save parameters must all agree with. When mSysArgs
' reports a web or local service client, saving, deleting, ListAsDataTable, FetchDataSet and the
' generic operations are handed to mSysArgs.DalvaVanProvider; otherwise SQL runs directly through
' mDb inside mDbTransaction. A local save validates the record, applies an optimistic concurrency
' check on ConcurTimeStamp and writes an audit entry. A local delete first removes four kinds of
' child record plus invoice approvals, then runs the order's own delete command.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization

<DataContract()>
Public Class PurchaseOrder
    Inherits BaseBusinessClass
    Implements IOperationalCostClass

#Region " Class Constants "

    ''' <summary>
    ''' Column that the PurchaseOrderNumber filter property reads and writes, so it has to stay
    ''' equal to FieldNames.PurchaseOrderNumber or number filters will target a different column
    ''' from the one saved.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PurchaseOrderNumber"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon and also used directly in the generic delete error
    ''' message, so changing it changes user-facing text in both places.
    ''' </summary>
    Public Const ClassNameToText As String = "Purchase Order"

    ''' <summary>
    ''' Bracketed, schema-qualified table name that every filter property, every RadPropertyKey
    ''' attribute and the TableName override refer to.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PurchaseOrder]"

#End Region

#Region " Child-of and Associated Classes "

    ''' <summary>
    ''' Per-instance cache behind the InwardsReceipt property; it is reopened when InwardsReceiptId
    ''' no longer matches its ID and set back to Nothing when an open fails.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt

    ''' <summary>
    ''' Per-instance cache behind the Currency property, managed the same way as the inwards receipt
    ''' cache.
    ''' </summary>
    Private _currency As Currency

#End Region

#Region " Class Member Variables "

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Message attached to the ConcurTimeStamp field when ValidateRecordUsingDatabase finds that
    ''' the stored row version no longer matches the one held here.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region " Exceptions dictionary "

#End Region

#Region " SQL "


    ''' <summary>
    ''' Base select for ListAsDataTable: only the Id and the number, the number returned under the
    ''' alias [Purchase Order Number]; the WHERE text built from the filter is added by
    ''' CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = _
        "SELECT PurchaseOrderId, PurchaseOrderNumber As [Purchase Order Number] FROM [dbo].[PurchaseOrder]"

    ''' <summary>
    ''' Sort clause on the number column; ListAsDataTable passes it to CreateCommand in the joins
    ''' argument while giving an empty order-by argument.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PurchaseOrderNumber"

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Factory the base class calls when it needs a filter of this class's type; each new
    ''' FilterArguments already carries the default deleted-date parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Each property pairs a column of TABLE_NAME with a DbType: the setter records the value with
    ''' an operator taken from the optional index, and the getter reads the recorded value back or
    ''' returns the default shown when none is set. For example, f.Id("&lt;&gt;") = 5 records
    ''' PurchaseOrderId with operator "&lt;&gt;" and value 5, while f.Id = 5 uses the default "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Properties "
        ''' <summary>
        ''' Filter by list of Ids
        ''' </summary>
        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                ' Stored under the same PurchaseOrderId column and Int32 type as the Id property,
                ' so Ids and Id both target the primary key; the getter returns a new empty list
                ' when nothing has been set.
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, PurchaseOrder.FieldNames.Id, New List(Of Integer))
            End Get
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, PurchaseOrder.FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter by specific Id
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter's default is 0, so an Id filter that was never set and one explicitly
                ' set to 0 read back the same way.
                Return GetFilterValue(Of Integer)(TABLE_NAME, PurchaseOrder.FieldNames.Id, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, PurchaseOrder.FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads and writes through DISPLAY_FIELDNAME rather than FieldNames, and binds the
                ' value as AnsiString, matching the other text filters in this class.
                Return GetFilterValue(Of String)(TABLE_NAME, PurchaseOrder.DISPLAY_FIELDNAME, String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, PurchaseOrder.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is returned when no DeletedDate filter is recorded; the range
                ' setter below writes both bounds on the same column.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on DeletedDate in one call through SetDateRange; the
        ''' CreatedDateTime, ExportedDateTime and InvoiceDate range setters follow the same pattern
        ''' on their own columns.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Binary filter used by IsTimeStampCurrent with "=" so a lookup matches only the
                ' exact stored row version; the getter gives Nothing when no value is recorded.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Emailed, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Emailed, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property SetTotalPrice(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.SetTotalPrice, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.SetTotalPrice, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property CurrencyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CurrencyId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' A getter default of 0 matches the value ValidateRecord treats as an unspecified
                ' exchange rate.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ExchangeRate, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ExchangeRate, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property ExportedFileName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExportedFileName, String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ExportedFileName, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ExportedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ExportedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.ExportedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub ExportedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.ExportedDateTime, fromDate, toDate)
        End Sub

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.InvoiceDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

        Public Property Priced(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Priced, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Priced, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.Comment, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

#End Region

#Region " Construction "

        Public Sub New()
            MyBase.New()
            ' Every FilterArguments starts with this default deleted-date parameter. OpenRecord,
            ' RecordExists, the number lookups and the validation checks call
            ' ClearFilterParameters before adding their own conditions, while the list-by-key and
            ' delete-by-key methods keep the default unless EnforceDelete is set.
            AddDefaultDeletedDateParameter(TABLE_NAME, PurchaseOrder.FieldNames.DeletedDate)
        End Sub

#End Region


    End Class

    ''' <summary>
    ''' Column-name constants shared by the filter properties, data-row access, SQL parameters and
    ''' attribute keys; adding a column means adding it here, in ToArray, OpenRecordSelect,
    ''' mDataTableInit, the insert SQL, the save parameters and GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Generic primary-key name used by the filter properties; it holds the same text as
        ''' PurchaseOrderId, so either constant reaches the same column.
        ''' </summary>
        Public Const Id As String = "PurchaseOrderId" 'Default Field Name of Primary Key

        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Exported As String = "Exported"
        Public Const Emailed As String = "Emailed"
        Public Const SetTotalPrice As String = "SetTotalPrice"
        Public Const CurrencyId As String = "CurrencyId"
        Public Const ExchangeRate As String = "ExchangeRate"
        Public Const ExportedFileName As String = "ExportedFileName"
        Public Const ExportedDateTime As String = "ExportedDateTime"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Priced As String = "Priced"
        Public Const Comment As String = "Comment"

        ''' <summary>
        ''' Order matches the column order of OpenRecordSelect and mDataTableInit; InitDataRow and
        ''' GetFieldNames take their field list from here, so a column left out is skipped by both.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim arrFieldNames As New List(Of String)

            arrFieldNames.Add(FieldNames.PurchaseOrderId)
            arrFieldNames.Add(FieldNames.InwardsReceiptId)
            arrFieldNames.Add(FieldNames.PurchaseOrderNumber)
            arrFieldNames.Add(FieldNames.InvoiceNumber)
            arrFieldNames.Add(FieldNames.DeletedDate)
            arrFieldNames.Add(FieldNames.CreatedDateTime)
            arrFieldNames.Add(FieldNames.ConcurTimeStamp)
            arrFieldNames.Add(FieldNames.Exported)
            arrFieldNames.Add(FieldNames.Emailed)
            arrFieldNames.Add(FieldNames.SetTotalPrice)
            arrFieldNames.Add(FieldNames.CurrencyId)
            arrFieldNames.Add(FieldNames.ExchangeRate)
            arrFieldNames.Add(FieldNames.ExportedFileName)
            arrFieldNames.Add(FieldNames.ExportedDateTime)
            arrFieldNames.Add(FieldNames.InvoiceDate)
            arrFieldNames.Add(FieldNames.Priced)
            arrFieldNames.Add(FieldNames.Comment)

            Return arrFieldNames.ToArray()
        End Function

        ''' <summary>
        ''' Selects every column with no WHERE clause; PurchaseOrders, ListAsPurchaseOrders and
        ''' GetOpenRecordSelect use it and rely on CreateCommand to append the filter conditions.
        ''' </summary>
        Public Const OpenRecordSelect As String =
            "SELECT  PurchaseOrderId, InwardsReceiptId, PurchaseOrderNumber, InvoiceNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp, Exported, Emailed, SetTotalPrice, CurrencyId, ExchangeRate, ExportedFileName, ExportedDateTime, InvoiceDate, Priced, Comment FROM [dbo].[PurchaseOrder]"
    End Class


#End Region

#Region " Public Shared functions "

    ''' <summary>
    ''' Translates a member used in a filter expression into its column name, with the ID property
    ''' mapped to PurchaseOrderId. Members such as InwardsReceipt, Currency and the child
    ''' collections have no case, so using them throws NotSupportedException naming the member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.PurchaseOrderId
            Case "InwardsReceiptId"
                Return FieldNames.InwardsReceiptId
            Case "PurchaseOrderNumber"
                Return FieldNames.PurchaseOrderNumber
            Case "InvoiceNumber"
                Return FieldNames.InvoiceNumber
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "Exported"
                Return FieldNames.Exported
            Case "Emailed"
                Return FieldNames.Emailed
            Case "SetTotalPrice"
                Return FieldNames.SetTotalPrice
            Case "CurrencyId"
                Return FieldNames.CurrencyId
            Case "ExchangeRate"
                Return FieldNames.ExchangeRate
            Case "ExportedFileName"
                Return FieldNames.ExportedFileName
            Case "ExportedDateTime"
                Return FieldNames.ExportedDateTime
            Case "InvoiceDate"
                Return FieldNames.InvoiceDate
            Case "Priced"
                Return FieldNames.Priced
            Case "Comment"
                Return FieldNames.Comment
            Case Else
                Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")

        End Select
    End Function

#End Region

#Region " Generic UI Properties "

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returns False for every instance, so generic UI support reports itself disabled for
            ' purchase orders.
            Return False
        End Get
    End Property

#End Region

#Region " Object Property overrides "
    Public Overrides Function ToString() As String
        ' Gives the same text as UniqueDescription, which is the purchase order number.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is built from PurchaseOrderNumber alone, so two orders are told apart in
    ''' text only by their numbers.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            With New System.Text.StringBuilder
                If .Length > 0 Then
                    .Append(", ")
                End If

                .Append(PurchaseOrderNumber)

                Return .ToString
            End With
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Search and display use the number column, while ValueMember and PrimaryKeyFieldName
            ' below both use the Id column.
            Return FieldNames.PurchaseOrderNumber
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PurchaseOrderId
        End Get
    End Property


    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PurchaseOrderId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return FieldNames.PurchaseOrderNumber
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property



#End Region

#Region " Properties "
    ''' <summary>
    ''' Required by the attribute and by ValidateRecord; a new row's column default is -1, which the
    ''' InwardsReceipt getter treats as a record that has not been chosen yet.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.InwardsReceiptId),
    RadListFilter(True, 0),
    DisplayName("Inwards Receipt"),
    UIHint("DDLInwardsReceipts"),
    Required(ErrorMessage:="Inwards Receipt is required")>
    Public Property InwardsReceiptId As Integer
        Get
            ' Returns the row value through implicit conversion, with no DBNull handling, unlike
            ' CreatedDateTime and ConcurTimeStamp.
            Return mDataRow.Item(FieldNames.InwardsReceiptId)
        End Get
        Set(value As Integer)
            mDataRow.Item(FieldNames.InwardsReceiptId) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily opens the linked inwards receipt and reopens it only when the Id changes. For
    ''' example, with a cached receipt whose ID is 7 and InwardsReceiptId set to 12, the getter
    ''' calls OpenRecord(12); reading it again while the Id stays 12 returns the cached object
    ''' without a query.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            If _inwardsReceipt Is Nothing Then
                ' Built with this order's mSysArgs and mDbTransaction so its open runs inside the
                ' same transaction as the order.
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If

            With _inwardsReceipt
                If CInt(.ID) <> InwardsReceiptId Then
                    ' -1 is the column default on a new order, so a fresh order gets a blank new
                    ' receipt instead of an OpenRecord(-1) call.
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(InwardsReceiptId)

                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next access builds a
                            ' fresh instance rather than reusing the one whose open failed.
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", myResult.ErrorMessage))
                        End If
                    End If
                End If
            End With

            Return _inwardsReceipt
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.PurchaseOrderNumber),
   DisplayName("Number"),
   StringLength(20),
   Required(ErrorMessage:="Number is required")>
    Public Property PurchaseOrderNumber As String
        Get
            Return mDataRow.Item(FieldNames.PurchaseOrderNumber)
        End Get
        Set(value As String)
            ' VB's Trim turns Nothing into an empty string and strips outer spaces, so "  PO100 "
            ' is stored as "PO100" before the length, required and uniqueness checks see it.
            mDataRow.Item(FieldNames.PurchaseOrderNumber) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceNumber),
   DisplayName("Invoice Number"),
   StringLength(50)>
    Public Property InvoiceNumber As String
        Get
            Return mDataRow.Item(FieldNames.InvoiceNumber)
        End Get
        Set(value As String)
            mDataRow.Item(FieldNames.InvoiceNumber) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
   DisplayName("Deleted Date"),
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return mDataRow.Item(FieldNames.DeletedDate)
        End Get
        Set(value As DateTime)
            ' Assigning Nothing to a DateTime gives Date.MinValue, so clearing the date stores
            ' EmptyDateValue; RecordIsDeleted is derived from the same value so the flag and the
            ' column never disagree.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue

            'Set Boolean Deleted Flag also.
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue

            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
   DisplayName("Created Date Time"),
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' The column has no default, so a row not filled by AddNew or by the database holds
            ' DBNull; in that case the getter returns Nothing, which for DateTime is
            ' Date.MinValue.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
   UIHint("HiddenInput"),
   DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A new order has no row version until its first save writes one back from the
            ' database, so Nothing is returned for DBNull.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow.Item(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.Exported),
    UIHint("CheckBox"),
   DisplayName("Exported")>
    Public Property Exported As Boolean
        Get
            Return mDataRow.Item(FieldNames.Exported)
        End Get
        Set(value As Boolean)
            mDataRow.Item(FieldNames.Exported) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.Emailed),
    UIHint("CheckBox"),
   DisplayName("Emailed")>
    Public Property Emailed As Boolean
        Get
            Return mDataRow.Item(FieldNames.Emailed)
        End Get
        Set(value As Boolean)
            mDataRow.Item(FieldNames.Emailed) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.SetTotalPrice),
    UIHint("CheckBox"),
   DisplayName("Set Total Price")>
    Public Property SetTotalPrice As Boolean
        Get
            Return mDataRow.Item(FieldNames.SetTotalPrice)
        End Get
        Set(value As Boolean)
            mDataRow.Item(FieldNames.SetTotalPrice) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CurrencyId),
    RadListFilter(True, 0),
    DisplayName("Currency"),
    UIHint("DDLCurrencys"),
    Required(ErrorMessage:="Currency is required")>
    Public Property CurrencyId As Integer
        Get
            ' New rows default to -1 here, the same sentinel the Currency getter checks for.
            Return mDataRow.Item(FieldNames.CurrencyId)
        End Get
        Set(value As Integer)
            mDataRow.Item(FieldNames.CurrencyId) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily opens the linked currency and follows the same cache, reopen and failure rules as the
    ''' InwardsReceipt property.
    ''' </summary>
    Public ReadOnly Property Currency As Currency
        Get
            If _currency Is Nothing Then
                _currency = New Currency(mSysArgs, mDbTransaction)
                _currency.AddNew()
            End If

            With _currency
                If CInt(.ID) <> CurrencyId Then
                    ' -1 is the column default for a new order, so a blank currency is returned
                    ' rather than an open attempt.
                    If CurrencyId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(CurrencyId)

                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache first means a later access retries with a new
                            ' instance.
                            _currency = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", myResult.ErrorMessage))
                        End If
                    End If
                End If
            End With

            Return _currency
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ExchangeRate),
   DisplayName("Exchange Rate"),
   StringLength(12),
   Required(ErrorMessage:="Exchange Rate is required")>
    Public Property ExchangeRate As Decimal
        Get
            ' Stored as Decimal with a column default of 0, a value ValidateRecord rejects, so
            ' every order must set a rate before it can be saved.
            Return mDataRow.Item(FieldNames.ExchangeRate)
        End Get
        Set(value As Decimal)
            mDataRow.Item(FieldNames.ExchangeRate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ExportedFileName),
   DisplayName("Exported File Name"),
   StringLength(50)>
    Public Property ExportedFileName As String
        Get
            Return mDataRow.Item(FieldNames.ExportedFileName)
        End Get
        Set(value As String)
            mDataRow.Item(FieldNames.ExportedFileName) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ExportedDateTime),
   DisplayName("Exported Date Time"),
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property ExportedDateTime As DateTime
        Get
            Return mDataRow.Item(FieldNames.ExportedDateTime)
        End Get
        Set(value As DateTime)
            mDataRow.Item(FieldNames.ExportedDateTime) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceDate),
   DisplayName("Invoice Date"),
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
   Required(ErrorMessage:="Invoice Date is required")>
    Public Property InvoiceDate As DateTime
        Get
            ' The column default is EmptyDateValue, and ValidateRecord rejects that value, so a
            ' new order must set an invoice date before it can be saved.
            Return mDataRow.Item(FieldNames.InvoiceDate)
        End Get
        Set(value As DateTime)
            mDataRow.Item(FieldNames.InvoiceDate) = value
        End Set
    End Property


    <RadPropertyKey(TABLE_NAME, FieldNames.Priced),
   UIHint("CheckBox"),
   DisplayName("Priced")>
    Public Property Priced As Boolean
        Get
            Return mDataRow.Item(FieldNames.Priced)
        End Get
        Set(value As Boolean)
            mDataRow.Item(FieldNames.Priced) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.Comment),
    DataType(DataType.MultilineText),
   DisplayName("Comment")>
    Public Property Comment As String
        Get
            Return mDataRow.Item(FieldNames.Comment)
        End Get
        Set(value As String)
            ' Trimmed like the other text properties; the column is written by save and read by
            ' OpenRecordSelect but is not in the FetchList select.
            mDataRow.Item(FieldNames.Comment) = Trim(value)
        End Set
    End Property


#End Region

#Region " Get Related Record Collection functions "

    ''' <summary>
    ''' Each access runs a new query for this order's ID, passing CreatedDateTime as the date
    ''' argument, and builds fresh objects; nothing is cached, so repeated reads repeat the query.
    ''' </summary>
    Public ReadOnly Property PurchaseOrderHandlingUnitSummarys As List(Of PurchaseOrderHandlingUnitSummary)
        Get
            ' Get collection of Child Records  
            Dim record As New PurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)

            Return record.ListAsPurchaseOrderHandlingUnitSummarysByPurchaseOrderId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderLines As List(Of PurchaseOrderLine)
        Get
            ' Get collection of Child Records  
            Dim record As New PurchaseOrderLine(mSysArgs, mDbTransaction)

            Return record.ListAsPurchaseOrderLinesByPurchaseOrderId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderPalletSummarys As List(Of PurchaseOrderPalletSummary)
        Get
            ' Get collection of Child Records  
            Dim record As New PurchaseOrderPalletSummary(mSysArgs, mDbTransaction)

            Return record.ListAsPurchaseOrderPalletSummarysByPurchaseOrderId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderSundryCosts As List(Of PurchaseOrderSundryCost)
        Get
            ' Get collection of Child Records  
            Dim record As New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)

            Return record.ListAsPurchaseOrderSundryCostsByPurchaseOrderId(ID, CreatedDateTime)
        End Get
    End Property


#End Region

#Region " Public Subs & Functions "
    ''' <summary>
    ''' Set object into New state and default values into the mDataRow variable.
    ''' Should be overridden in business classes to set relevant default values and object specific initialisation functionality.
    ''' </summary>
    ''' <remarks>mbIsNew should be set to True.</remarks>

    Public Overrides Sub AddNew()
        ' New-state flags are reset before the row is replaced, so OldId 0 and RecordIsDeleted
        ' False hold even if a previous record had been opened.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        ' A new row from CreateDataRow replaces the old one, dropping every value of any
        ' previously opened record.
        mDataRow = CreateDataRow()

        'initialise default values that are specific to the table 
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Set object into New state and default values into the mDataRow variable.
    ''' Should be overridden in business classes to set relevant default values and object specific initialisation functionality.
    ''' </summary>
    ''' <remarks>mbIsNew should be set to True.</remarks>

    Public Overrides Sub Clone()
        ' Turns the loaded record into an unsaved copy: all other values, including the number,
        ' are kept, so the next save runs the insert path.
        mbIsNew = True
        OldId = 0

        ' Because the number is kept, saving the copy unchanged fails the uniqueness check: with
        ' ID 0 the filter Id <> 0 still finds the source record with the same number.
        mDataRow.Item(FieldNames.PurchaseOrderId) = 0
    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull is answered as False without a query; any other value replaces the default filter
    ''' parameters with a single Id equality.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With

        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A blank row from a new instance's table serves as the template; the base InitDataRow
        ' fills the given row from it using the FieldNames list.
        Dim dataRowTemp As DataRow = New PurchaseOrder(mSysArgs, mDbTransaction).mDataTable.NewRow

        'Initialise using base functionality
        InitDataRow(dataRow, dataRowTemp, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the base lookup with Integer as the key type, so the result comes back as
        ' an Id.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


#End Region

#Region " Open Record functions "

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 and CInt("0") is 0, so both return InvalidParameter without a query;
        ' a non-numeric string throws InvalidCastException here.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With

            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the number exactly as given; unlike the property setter, this value is not trimmed
    ''' first.
    ''' </summary>
    Public Function OpenRecordByPurchaseOrderNumber(ByVal purchaseOrderNumber As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PurchaseOrderNumber("=") = purchaseOrderNumber
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Also uses an exact, untrimmed match: " 100" will not find a stored "100", because the
    ''' property setter trimmed it on the way in.
    ''' </summary>
    Public Function RecordExistsForPurchaseOrderNumber(ByVal purchaseOrderNumber As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PurchaseOrderNumber("=") = purchaseOrderNumber
        End With

        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " Save Methods "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Service clients hand the whole save to the provider. Local clients run validation, an
    ''' optional Priced default, the insert or update command, write-back of the new Id and
    ''' timestamp, audit, AcceptChanges and broadcast, in that order, and leave the object in the
    ''' saved state only when every step succeeds.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim myResult As IMethodResult = New MethodResult
        ' The action is fixed before any work because mbIsNew is set to False on success and the
        ' broadcast must still report an insert.
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Inserted
        Else
            action = IObjectEvents.zalbeRexAction.Updated
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.LocalService
                Dim methodResult As New MethodResult

                ' The provider fills ErrorMessage by reference; Broadcast runs only after a
                ' successful save and only when requested.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Error
                End If

                Return methodResult
            Case Else

                ' Reset on every local save so only a concurrency failure in this call leaves
                ' ReOpenRequired True.
                ReOpenRequired = False

                With Me
                    ' Check Validate function had been called.
                    ' The ValidateRecord function must be overridden in the business classes.
                    Dim objErrors As List(Of IValidateRecordResult) = ValidateRecord()

                    ' Call this to check whether there are any errors that can only be determined by reading the database.
                    ValidateRecordUsingDatabase(objErrors)

                    ' Validation errors return before any write, so neither the row nor the
                    ' database is changed.
                    If objErrors.Count > 0 Then
                        Return New MethodResult(objErrors)
                    End If

                    ' A record with no changes reports success without SQL, which also skips the
                    ' Priced default, the audit entry and the broadcast.
                    If Not HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' The registry default applies only to new records and only ever sets Priced
                    ' to True; it never clears a Priced value already set.
                    If .IsNew Then
                        With Registry.AppReg(mSysArgs, DbTransaction)
                            If .PurchaseOrderPricedbyDefault Then
                                Priced = True
                            End If
                        End With
                    End If

                    Try
                        Dim myDBCommand As System.Data.Common.DbCommand = .SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' For an update the WHERE clause also requires the stored timestamp to
                        ' match, so a row changed since it was read updates nothing and returns
                        ' ConcurrencyError with ReOpenRequired set.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, myDBCommand) = 0 Then
                            'No records updated - concurrency error...
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If

                        ' The identity returned by the insert is written back so the following
                        ' audit, broadcast and OldId assignment all use the real Id.
                        If mbIsNew Then
                            'Set back ID value in case required by calling code
                            mDataRow.Item(FieldNames.PurchaseOrderId) = CInt(mDb.GetParameterValue(myDBCommand, "ReturnId"))
                        End If

                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this runs on
                        ' every save; keeping the new row version lets the next update's WHERE
                        ' clause match.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            'Set back ConcurTimeStamp value, which is used for concurrency control
                            mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDBCommand, "ConcurTimeStamp")
                        End If

                        ' The audit runs before AcceptChanges, so SaveRecordAudit is called while
                        ' the row still carries its pending changes.
                        .SaveRecordAudit(action)

                        'Commit changes to memory
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            .Broadcast(action, ID)
                        End If

                        ' OldId becomes the saved Id so the next update's WhereId targets this
                        ' row, and clearing mbIsNew sends the next save down the update path.
                        OldId = ID
                        mbIsNew = False
                        myResult.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' Any exception from building or running the command, auditing or
                        ' broadcasting is returned as a failed result rather than thrown.
                        myResult = New MethodResult("Error Saving Purchase Order", ex)
                    End Try

                    Return myResult

                End With

        End Select
    End Function

    ''' <summary>
    ''' Service clients delegate to the provider. The local path walks the checked values, then the
    ''' unchecked values, and returns the first failing result it meets.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                ByVal parentObjectTypeName As String,
                ByVal parentId As Object,
                ByVal checkedValues As Object(),
                ByVal unCheckedValues As Object(),
                ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.LocalService
                Dim methodResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Error
                End If

                Return methodResult
            Case Else

                ' CInt throws InvalidCastException here when parentId is not numeric.
                Dim intParentId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs

                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))

                        .ClearFilterParameters()

                        If Not RecordExists(filterArgs) Then
                            AddNew()

                            ' A failed save returns its result at once, leaving the remaining
                            ' values unprocessed.
                            Dim res As IMethodResult = SaveRecord(False)

                            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return res
                            End If
                        End If
                    Next

                    ' Each unchecked Id that exists is removed through an enforced delete, with no
                    ' broadcast and with warnings ignored.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))

                        .ClearFilterParameters()
                        .Id("=") = unCheckedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and stays True after the loop,
                            ' so later deletes on the same object are enforced too.
                            EnforceDelete = True
                            Dim res As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

                            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return res
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The insert or update choice is taken from mbIsNew, while bIsInsert only controls the
    ''' timestamp parameter's direction; SaveRecord passes mbIsNew, so the two stay in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' The column list leaves out PurchaseOrderId, CreatedDateTime and ConcurTimeStamp; the Id and
    ''' row version come back through output parameters instead.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("INSERT INTO [dbo].[PurchaseOrder](")
            .Append("InwardsReceiptId")
            .Append(", PurchaseOrderNumber")
            .Append(", InvoiceNumber")
            .Append(", DeletedDate")
            .Append(", Exported")
            .Append(", Emailed")
            .Append(", SetTotalPrice")
            .Append(", CurrencyId")
            .Append(", ExchangeRate")
            .Append(", ExportedFileName")
            .Append(", ExportedDateTime")
            .Append(", InvoiceDate")
            .Append(", Priced")
            .Append(", Comment")
            .Append(") VALUES(")
            .Append(" @InwardsReceiptId")
            .Append(", @PurchaseOrderNumber")
            .Append(", @InvoiceNumber")
            .Append(", @DeletedDate")
            .Append(", @Exported")
            .Append(", @Emailed")
            .Append(", @SetTotalPrice")
            .Append(", @CurrencyId")
            .Append(", @ExchangeRate")
            .Append(", @ExportedFileName")
            .Append(", @ExportedDateTime")
            .Append(", @InvoiceDate")
            .Append(", @Priced")
            .Append(", @Comment")
            ' Reads the new row's identity and row version into @ReturnId and @ConcurTimeStamp in
            ' the same batch, and SaveRecord then reads both back.
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrder] WHERE PurchaseOrderId= SCOPE_IDENTITY()")
        End With

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet, while the WHERE clause and the read-back of
    ''' the new timestamp are added here.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("UPDATE [dbo].[PurchaseOrder] SET ")
            .Append(SaveRecordUpdateSQLGet())
            ' Requiring the old timestamp makes the update affect zero rows when someone else has
            ' saved in between, which SaveRecord reports as a concurrency error.
            .Append(" WHERE PurchaseOrderId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrder] WHERE PurchaseOrderId=@WhereId")
        End With

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId is OldId, the Id the row had when it was opened or last saved, rather than the
        ' current ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Overide in child classes to handle additional fields and non scalar field values.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <param name="bIsInsert"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names equal the FieldNames constants so they bind to the matching @
        ' placeholders in both the insert and update SQL.
        myDb.AddInParameter(myDbCommand, FieldNames.InwardsReceiptId, DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, FieldNames.PurchaseOrderNumber, DbType.String, PurchaseOrderNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.InvoiceNumber, DbType.String, InvoiceNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.Exported, DbType.Boolean, Exported)
        myDb.AddInParameter(myDbCommand, FieldNames.Emailed, DbType.Boolean, Emailed)
        myDb.AddInParameter(myDbCommand, FieldNames.SetTotalPrice, DbType.Boolean, SetTotalPrice)
        myDb.AddInParameter(myDbCommand, FieldNames.CurrencyId, DbType.Int32, CurrencyId)
        myDb.AddInParameter(myDbCommand, FieldNames.ExchangeRate, DbType.Decimal, ExchangeRate)
        myDb.AddInParameter(myDbCommand, FieldNames.ExportedFileName, DbType.String, ExportedFileName)
        myDb.AddInParameter(myDbCommand, FieldNames.ExportedDateTime, DbType.DateTime, ExportedDateTime)
        myDb.AddInParameter(myDbCommand, FieldNames.InvoiceDate, DbType.DateTime, InvoiceDate)
        myDb.AddInParameter(myDbCommand, FieldNames.Priced, DbType.Boolean, Priced)
        myDb.AddInParameter(myDbCommand, FieldNames.Comment, DbType.String, Comment)

        ' The cast to SqlCommand requires the command to come from the SqlClient provider; any
        ' other command type throws InvalidCastException here.
        With ((CType(myDbCommand, System.Data.SqlClient.SqlCommand))).Parameters
            Dim paramConcurTimeStamp As System.Data.SqlClient.SqlParameter = .Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' An insert only receives the new row version, while an update sends the current one
            ' for the WHERE check and receives the replacement.
            If bIsInsert Then
                paramConcurTimeStamp.Direction = ParameterDirection.Output
            Else
                paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
                paramConcurTimeStamp.Value = ConcurTimeStamp
            End If
        End With


        ' Filled by SCOPE_IDENTITY on insert and by @WhereId on update, and read after execution
        ' only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region " Validate Record "
    ''' <summary>
    ''' This function carries out basic validation on object properties.<br></br>
    ''' Override in business classes to test specific mandatory fields and apply other business rules.
    ''' </summary>
    ''' <returns>Dictionary(Of String, String) containing the errors. The key should be set to the
    ''' Name of the Field which is invalid. The calling code must handle both the exceptions and
    ''' checks on individual properties.
    ''' </returns>
    ''' <remarks>e.g. If ValidateRecord.Count > 0 Then DisplayErrors()</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Collects every local rule failure instead of stopping at the first, each keyed by the
        ' column name so callers can mark the matching field.
        Dim errors As New List(Of IValidateRecordResult)

        With Me
            ' Carry out validations common to new and exisitng objects.

            If .InwardsReceiptId = 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.InwardsReceiptId, "Inwards Receipt must be specified."))
            End If

            If String.IsNullOrEmpty(.PurchaseOrderNumber) Then
                errors.Add(New ValidateRecordResult(FieldNames.PurchaseOrderNumber, "Number must be specified."))
            End If

            If .CurrencyId = 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.CurrencyId, "Currency must be specified."))
            End If

            ' 0 is the column default for a new row, so an untouched rate is always reported here.
            If .ExchangeRate = 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.ExchangeRate, "Exchange Rate must be specified."))
            End If

            ' EnformeDateValue is the new-row default for InvoiceDate, so an untouched invoice
            ' date is always reported here.
            If .InvoiceDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
                errors.Add(New ValidateRecordResult(FieldNames.InvoiceDate, "Invoice Date must be specified."))
            End If

        End With

        Return errors
    End Function

    ''' <summary>
    ''' Override in child class to provides additional business rules tests that require database access.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Adds checks that need a query: a duplicate number on another row, and a stale row
        ' version.
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            ' Determine if a record already exists with this code.
            .PurchaseOrderNumber("=") = PurchaseOrderNumber

            'Need to ensure the current object is not included in this check.
            .Id("<>") = ID

            ' For example, saving number "100" from ID 5 counts rows with number "100" and Id
            ' other than 5; a new record has ID 0, so every existing "100" counts.
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.PurchaseOrderNumber, "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            ' The stale-version error is added beside any duplicate error, so both can come back
            ' from one save attempt.
            If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End With

    End Sub

    ''' <summary>
    ''' Checks if the version of the record in the database has changed since the current object instance was retrieved.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The field-name constant is non-empty, so execution always continues to the database
        ' check.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True 'No timestamp for this object

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            'Id included here to ensure it is the right record.
            .Id("=") = OldId

            'Now ensure it still has the same time stamp
            .ConcurTimeStamp("=") = ConcurTimeStamp

            ' Matches OldId together with the held ConcurTimeStamp; the base check decides from
            ' whether that exact pair is still stored.
            Return MyBase.IsTimeStampCurrent(args)
        End With
    End Function

#End Region

#Region " Delete Record functions "

    ''' <summary>
    ''' Refuses an Id of 0, delegates for service clients, and otherwise opens the record, checks it
    ''' can be deleted, deletes its children, runs the delete command, marks it deleted, audits and
    ''' broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Check for passed Id, otherwise will delete ALL RECORDS!
        If value.Equals(0) Then
            ' Equals only matches a boxed Integer 0; a Long 0 or the string "0" pass this check,
            ' and on the local path CInt then turns them into 0 in OpenRecord, which returns
            ' InvalidParameter.
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter, String.Concat("Unable to delete ", ClassNameAsWords, " & record where ", FieldNames.PurchaseOrderId, " has not been specified."))
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.LocalService
                Dim methodResult As New MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Error
                End If

                Return methodResult
            Case Else

                With Me
                    'Open the record before processing the delete
                    Try
                        Dim myResult As IMethodResult = .OpenRecord(value)

                        ' When the opened record's DeletedDate is earlier than the server's
                        ' current date and EnforceDelete is off, the call reports success without
                        ' touching the record or its children.
                        If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If

                        ' A failed open is returned as is; the DeleteRecordOK call that follows
                        ' always passes True for ignoreWarnings, whatever the caller asked for.
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult

                        ' Check if any other conditions mean that the record cannot be deleted
                        myResult = .DeleteRecordOK(value, True)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return myResult
                        End If

                        ' Children are deleted before the order's own row, and a child failure
                        ' stops the delete with the order row untouched.
                        myResult = .DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return myResult
                        End If

                        'Delete object from database. If error occurs then exception will be thrown.
                        Dim filterArgs As New FilterArguments

                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = value

                            ' Do not set a filter on the DeletedDate - allows reactivation to log audit.
                            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)

                                ' The row count returned by ExecuteNonQuery is not checked here,
                                ' so zero affected rows still continues to the audit step.
                                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                            End Using
                        End With
                        ' The deleted flag is set before the audit and broadcast so both run
                        ' against an object marked deleted.
                        .RecordIsDeleted = True
                        'Log delete as audit record

                        .DeleteRecordAudit()

                        If broadCastEvents Then
                            .Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        End If

                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' Only a SqlException carrying this Number gets the foreign-key
                        ' constraint wording. Any other failure is reported with the generic
                        ' delete message.
                        If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else
                            Return New MethodResult(String.Concat("Error Deleting '", ClassNameToText, "' Record: ", ex.Message), ex)
                        End If
                    End Try

                End With

        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A new PurchaseOrder built from mSysArgs alone, with no transaction, is handed to the
        ' base batch delete together with the Ids and flags.
        Return DeleteRecordsByIds(New PurchaseOrder(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter carries only the constructor's default deleted-date parameter; the delete
        ' runs without broadcasting and without ignoring warnings.
        Dim filterArgs As New PurchaseOrder.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Removes sundry costs, invoice approvals, handling unit summaries, lines and pallet summaries
    ''' in that order; the first failure is returned and the deletes already done are not undone by
    ''' this method.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            Dim res As IMethodResult

            'Get Child objects to delete here.
            Dim sundryCost As New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
            ' Each child deleter copies this object's EnforceDelete so an enforced delete of the
            ' order is enforced for its children too.
            sundryCost.EnforceDelete = EnforceDelete

            res = sundryCost.DeleteRecordsByPurchaseOrderId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Return res
            End If

            'Delete any Invoice Approval references to the Purchase Order
            Dim invoiceApproval As New InvoiceApproval(mSysArgs, mDbTransaction)
            invoiceApproval.EnforceDelete = EnforceDelete

            Dim deleteInvoiceApprovalFilterArgs As New InvoiceApproval.FilterArguments
            deleteInvoiceApprovalFilterArgs.InvoiceTypeId("=") = 4
            ' Invoice approvals are matched on InvoiceTypeId 4 and on this instance's ID rather
            ' than on the value argument; DeleteRecord opens the record first, so the two agree on
            ' that path.
            deleteInvoiceApprovalFilterArgs.InvoiceId("=") = ID

            res = invoiceApproval.BulkDeleteRecordsByFilterArguments(deleteInvoiceApprovalFilterArgs, EnforceDelete)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Return res
            End If

            Dim handlingUnitSummary As New PurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
            handlingUnitSummary.EnforceDelete = EnforceDelete

            res = handlingUnitSummary.DeleteRecordsByPurchaseOrderId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Return res
            End If

            Dim orderLine As New PurchaseOrderLine(mSysArgs, mDbTransaction)
            orderLine.EnforceDelete = EnforceDelete

            res = orderLine.DeleteRecordsByPurchaseOrderId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Return res
            End If

            Dim palletSummary As New PurchaseOrderPalletSummary(mSysArgs, mDbTransaction)
            palletSummary.EnforceDelete = EnforceDelete

            res = palletSummary.DeleteRecordsByPurchaseOrderId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Return res
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Exceptions from any child delete are wrapped in one failed result instead of
            ' propagating.
            Return New MethodResult("Error deleting child records for Purchase Order", ex)

        End Try

    End Function

    ''' <summary>
    ''' Without EnforceDelete the filter keeps the constructor's default deleted-date parameter;
    ''' with EnforceDelete that default is cleared, so the key filter alone decides which rows are
    ''' deleted.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PurchaseOrder.FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every order for the given inwards receipt under the deleted-date rule of
        ' GetDeleteFilterArguments.
        Dim filterArgs As PurchaseOrder.FilterArguments = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Function DeleteRecordsByCurrencyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Same as the receipt-based delete but keyed on CurrencyId.
        Dim filterArgs As PurchaseOrder.FilterArguments = GetDeleteFilterArguments()
        filterArgs.CurrencyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#Region " ReActivate and Reinstate Record functions "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The DeletedDate name is a non-empty constant, so this guard never throws here.
        If FieldNames.DeletedDate.Length = 0 Then
            Throw New InvalidOperationException(String.Concat("Deleted Date Field Name no defined for this object"))
        End If

        ' A separate instance is used, so this object's own row is not reloaded or changed by the
        ' reactivation.
        Dim rec As New PurchaseOrder(mSysArgs, mDbTransaction)

        'get deleted date so that child objects can be reactivated.
        With rec
            Dim myMethodResult As IMethodResult = .OpenRecord(value)
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(myMethodResult.ErrorMessage)

            'Deleted date stores down to the microsecond, so we must account for rounding used below
            Dim originalDeletedDate As DateTime = .DeletedDate.AddMinutes(-1)

            ' For example, an order deleted at 10:15:30.123 gives a bound of 10:14:30.123 for the
            ' child lookups, one minute earlier than the stored time.
            .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' This runs the full local save, so a duplicate number or a stale timestamp makes the
            ' save fail and the reactivation throw.
            myMethodResult = .SaveRecord()

            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(myMethodResult.ErrorMessage)

            ' Children are reactivated only after the order itself saved successfully.
            ReActivateChildRecords(value, originalDeletedDate)
        End With

    End Sub

    ''' <summary>
    ''' Lists each of the four child types for this order, passing the given date bound, and
    ''' reactivates every record returned one by one; an exception from any child stops the rest.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

        Dim recs As List(Of PurchaseOrderHandlingUnitSummary)
        Dim record As New PurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)

        recs = record.ListAsPurchaseOrderHandlingUnitSummarysByPurchaseOrderId(value, originalDeletedDate)
        For Each itm As PurchaseOrderHandlingUnitSummary In recs
            itm.ReActivateRecord(itm.ID)
        Next

        Dim orderLines As List(Of PurchaseOrderLine)
        Dim record1 As New PurchaseOrderLine(mSysArgs, mDbTransaction)

        orderLines = record1.ListAsPurchaseOrderLinesByPurchaseOrderId(value, originalDeletedDate)
        For Each itm As PurchaseOrderLine In orderLines
            itm.ReActivateRecord(itm.ID)
        Next

        Dim recs1 As List(Of PurchaseOrderPalletSummary)
        Dim record2 As New PurchaseOrderPalletSummary(mSysArgs, mDbTransaction)

        recs1 = record2.ListAsPurchaseOrderPalletSummarysByPurchaseOrderId(value, originalDeletedDate)
        For Each itm As PurchaseOrderPalletSummary In recs1
            itm.ReActivateRecord(itm.ID)
        Next

        Dim recs2 As List(Of PurchaseOrderSundryCost)
        Dim record3 As New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)

        recs2 = record3.ListAsPurchaseOrderSundryCostsByPurchaseOrderId(value, originalDeletedDate)
        For Each itm As PurchaseOrderSundryCost In recs2
            itm.ReActivateRecord(itm.ID)
        Next


    End Sub
#End Region

#Region " Get Record functions "

#Region " Generic Get Record functions "

    ''' <summary>
    ''' Uses a new filter, so the results follow the constructor's default deleted-date parameter.
    ''' </summary>
    Public Function PurchaseOrders() As IQueryable(Of PurchaseOrder)
        Return PurchaseOrders(New PurchaseOrder.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the query immediately and loads each row into its own PurchaseOrder sharing this
    ''' object's mSysArgs and transaction.
    ''' </summary>
    Private Function PurchaseOrders(ByVal filterArgs As IFilterArguments) As IQueryable(Of PurchaseOrder)
        Dim list As New List(Of PurchaseOrder)
        Dim myData As DataTable
        Dim myObject As PurchaseOrder

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            myData = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dRow As DataRow In myData.Rows
            myObject = New PurchaseOrder(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(dRow)
            list.Add(myObject)
        Next

        ' The result wraps an in-memory array, so LINQ applied to it filters loaded objects rather
        ' than adding SQL.
        Return list.ToArray.AsQueryable
    End Function

#End Region

#Region " Generic List & Combo functions "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PurchaseOrder.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlJoins As String
        Dim sqlOrderBy As String
        Dim sqlWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.LocalService
                ' Service clients receive the provider's table; nothing below runs for them.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' NotImplementedException before a query is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = LIST_SQL
                sqlJoins = LIST_SQL_ORDER_BY
                sqlOrderBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text comes from the filter's recorded conditions and is passed alongside the
        ' select to CreateCommand.
        sqlWhere = CreateWhereFromArrayList(filterArgs)

        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlJoins, sqlOrderBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PurchaseOrder.FilterArguments)
    End Function

    ''' <summary>
    ''' Combo list with Id, receipt number, order number and invoice number; unlike ListAsDataTable
    ''' it does not check for service clients.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim joins As String
        Dim orderBy As String
        Dim sqlSelect As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                orderBy = ""
                joins = ""

                ' LEFT OUTER JOIN keeps orders whose inwards receipt row is missing, with a null
                ' [Inwards Receipt] column.
                sqlSelect = "SELECT  [dbo].[PurchaseOrder].PurchaseOrderId As [ID], [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt], [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Number], [dbo].[PurchaseOrder].InvoiceNumber AS [Invoice Number] FROM [dbo].[PurchaseOrder]  LEFT OUTER JOIN [dbo].[InwardsReceipt] ON [dbo].[PurchaseOrder].InwardsReceiptId = [dbo].[InwardsReceipt].InwardsReceiptId"

                ' The sort clause goes into the joins variable, while orderBy stays empty.
                joins = " ORDER BY dbo.InwardsReceipt.InwardsReceiptNumber ASC, [dbo].[PurchaseOrder].PurchaseOrderNumber ASC, [dbo].[PurchaseOrder].InvoiceNumber ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)


        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, joins, orderBy)
    End Function

    ''' <summary>
    ''' Tests within a DataTable, not the database, whether a row's number is unique, after mapping
    ''' the field name through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim arrFields As String() = {FieldNames.PurchaseOrderNumber}

        arrFields = GetMappedFieldNames(arrFields)

        Return IsRecordUniqueInDataTable(datTable, row, arrFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced by a new one, so the constructor's default deleted-date
        ' parameter still applies.
        If filterArgs Is Nothing Then
            filterArgs = New PurchaseOrder.FilterArguments
        End If

        Dim sqlSelect As String
        Dim sqlJoins As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                ' INNER JOINs to inwards receipt and currency drop any order whose receipt or
                ' currency row is missing; the Comment and CreatedDateTime columns are not
                ' selected.
                sqlSelect = "SELECT [dbo].[PurchaseOrder].PurchaseOrderId AS [ID], dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.InwardsReceiptNumber AS [Inwards Receipt], [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Number], [dbo].[PurchaseOrder].InvoiceNumber AS [Invoice Number], [dbo].[PurchaseOrder].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrder].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PurchaseOrder].Exported AS [Exported], [dbo].[PurchaseOrder].Emailed AS [Emailed], [dbo].[PurchaseOrder].SetTotalPrice AS [Set Total Price], dbo.Currency.CurrencyId, dbo.Currency.CurrencyDescription AS [Currency], [dbo].[PurchaseOrder].ExchangeRate AS [Exchange Rate], [dbo].[PurchaseOrder].ExportedFileName AS [Exported File Name], [dbo].[PurchaseOrder].ExportedDateTime AS [Exported Date Time], [dbo].[PurchaseOrder].InvoiceDate AS [Invoice Date], [dbo].[PurchaseOrder].Priced AS [Priced] FROM [dbo].[PurchaseOrder]  INNER JOIN dbo.InwardsReceipt ON [dbo].[PurchaseOrder].[InwardsReceiptId] = dbo.InwardsReceipt.[InwardsReceiptId] INNER JOIN dbo.Currency ON [dbo].[PurchaseOrder].[CurrencyId] = dbo.Currency.[CurrencyId]"

                sqlJoins = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        ' Ordering comes only from orderBySql; the single-argument overload passes an empty
        ' string.
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlJoins)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.LocalService
                ' Service clients go to the provider; on the local path no fetch name is supported
                ' and every call throws NotImplementedException.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw (New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name))
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.LocalService
                ' For local clients no method name is supported: errmsg is set and False returned.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.LocalService
                ' Same rule for the DataSet form: only service clients can succeed.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function


#End Region

#Region " List strongly typed collection functions "

    Public Function ListAsPurchaseOrders() As List(Of PurchaseOrder)
        ' Passes Nothing as the filter, so the query's conditions are whatever CreateCommand
        ' builds without a filter.
        Return ListAsPurchaseOrders(Nothing)
    End Function

    ''' <summary>
    ''' Same load as PurchaseOrders but returns the List itself, which callers can change.
    ''' </summary>
    Private Function ListAsPurchaseOrders(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PurchaseOrder)
        Dim list As New List(Of PurchaseOrder)
        Dim myData As DataTable
        Dim myObject As PurchaseOrder

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            myData = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dRow As DataRow In myData.Rows
            myObject = New PurchaseOrder(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(dRow)
            list.Add(myObject)
        Next

        Return list
    End Function


#End Region

#Region " List/Record By Key Property functions "


#Region " InwardsReceiptId functions "

    Public Function PurchaseOrdersByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PurchaseOrder)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Keeps rows whose DeletedDate is on or after the given date, in addition to the key
            ' match and the constructor's default parameter, which is not cleared here.
            .DeletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With

        Return PurchaseOrders(filterArgs)
    End Function

    Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPurchaseOrdersByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PurchaseOrder)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With

        Return ListAsPurchaseOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " DeletedDate functions "

    ''' <summary>
    ''' Filters only on DeletedDate &gt;= value on top of the constructor's default; the other
    ''' DeletedDate helpers below do the same.
    ''' </summary>
    Public Function PurchaseOrdersByDeletedDate(ByVal value As DateTime) As IQueryable(Of PurchaseOrder)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return PurchaseOrders(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPurchaseOrdersByDeletedDate(ByVal value As DateTime) As List(Of PurchaseOrder)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsPurchaseOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " CurrencyId functions "

    ''' <summary>
    ''' Same pattern as the receipt-based helpers, keyed on CurrencyId with the DeletedDate &gt;=
    ''' bound.
    ''' </summary>
    Public Function PurchaseOrdersByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PurchaseOrder)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CurrencyId("=") = value
        End With

        Return PurchaseOrders(filterArgs)
    End Function

    Public Function ListAsDataTableByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CurrencyId("=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPurchaseOrdersByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PurchaseOrder)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CurrencyId("=") = value
        End With

        Return ListAsPurchaseOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CurrencyId("=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " Record Count functions "

    ''' <summary>
    ''' Counts use the same filters as the matching list helpers, so a count and its list agree for
    ''' the same arguments.
    ''' </summary>
    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CurrencyId("=") = value
        End With

        Return RecordCount(filterArgs)
    End Function
#End Region


#End Region

#End Region

#Region " Construction "

    ''' <summary>
    ''' Each constructor forwards to the base; the NewCommon override below adds this class's
    ''' settings.
    ''' </summary>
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

#End Region

#Region " Newing Public Functions "
    ''' <summary>
    ''' Base initialization runs first, then the display name and UsesDeletedDate are set, which
    ''' turns on the deleted-date behaviour for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Get OpenRecordSelect "

    ''' <summary>
    ''' Lets base code reuse the full-column select without going through FieldNames.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " RecordData "


    ''' <summary>
    ''' The getter converts the current row to a dictionary; the setter loads one into the row and
    ''' recomputes the Id, new-state and deleted flags from it.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            'Ensure mDataRow is created
            If mDataRow Is Nothing Then NewData()

            ' NewData is called first when no row exists, so the copy always has a row to fill.
            RecordDataToDataRow(value, mDataRow)

            ' OldId takes the loaded Id so a following update's WhereId targets that row.
            OldId = ID
            ' A loaded Id of 0 puts the object in the new state, so the next save inserts.
            mbIsNew = CType(mDataRow.Item(FieldNames.PurchaseOrderId), Integer) = 0

            ' Any DeletedDate other than EmptyDateValue marks the loaded record as deleted.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " mDataTableInit "
    ''' <summary>
    ''' Optional Data Table used for reading data. Great to use for sumnmary statistics
    ''' , not essential for single record type access
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        ' Column defaults here decide a new row's starting values: 0 for the Id, -1 for both
        ' foreign keys, 0 for the rate and EmptyDateValue for the date columns.
        mDataTable = New DataTable()
        With mDataTable

            .Columns.Add(New DataColumn(FieldNames.PurchaseOrderId, GetType(Integer)) With {.DefaultValue = 0})
            ' -1 is the value the InwardsReceipt and Currency getters recognise as not yet chosen.
            .Columns.Add(New DataColumn(FieldNames.InwardsReceiptId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.PurchaseOrderNumber, GetType(String)) With {.DefaultValue = String.Empty})
            .Columns.Add(New DataColumn(FieldNames.InvoiceNumber, GetType(String)) With {.DefaultValue = String.Empty})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            ' No default is given, so this column holds DBNull until AddNew or a database read
            ' fills it.
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.Exported, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.Emailed, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.SetTotalPrice, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.CurrencyId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.ExchangeRate, GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.ExportedFileName, GetType(String)) With {.DefaultValue = String.Empty})
            .Columns.Add(New DataColumn(FieldNames.ExportedDateTime, GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.InvoiceDate, GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.Priced, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.Comment, GetType(String)) With {.DefaultValue = String.Empty})
        End With
    End Sub

#End Region


    ''' <summary>
    ''' A DBNull Id reads as 0, and setting Nothing or DBNull stores DBNull; any other value is
    ''' stored as given, without conversion.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.PurchaseOrderId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.PurchaseOrderId)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(FieldNames.PurchaseOrderId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.PurchaseOrderId) = value
            End If
        End Set
    End Property

#Region "Stock Order Group "


    ''' <summary>
    ''' Returns each order's Id, the receipt's SupplierId and the InvoiceDate through an inner join
    ''' on the inwards receipt, with no ordering.
    ''' </summary>
    Public Function FetchListForOrderGroup(filterArgs As IFilterArguments) As Object
        Dim sqlJoins As String
        Dim sqlSelect As String

        If filterArgs Is Nothing Then
            filterArgs = New PurchaseOrder.FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT PurchaseOrder.PurchaseOrderId AS ID, InwardsReceipt.SupplierId, PurchaseOrder.InvoiceDate FROM PurchaseOrder INNER JOIN InwardsReceipt ON PurchaseOrder.InwardsReceiptId = InwardsReceipt.InwardsReceiptId"
                sqlJoins = ""
            Case Else

                ' Throws SystemException here where the other list methods throw
                ' NotImplementedException for an unsupported argument.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, sqlWhere, "", sqlJoins)
    End Function

#End Region

#Region "Operation Cost "
    ''' <summary>
    ''' Looks for a sundry cost on this order that matches selected columns of the given row. For
    ''' example, a row with Rate 2.5 and SundryCostTypeId 3 builds a filter on this order's Id,
    ''' PricePerUnit 2.5 and SundryCostTypeId 3; other columns are ignored.
    ''' </summary>
    Public Function CostLinesExist(compareWithRow As DataRow) As Boolean Implements IOperationalCostClass.CostLinesExist
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.PurchaseOrderId("=") = ID

        For Each tup As Tuple(Of DataColumn, Object) In Util.ZipColumnsAndValues(compareWithRow)
            ' Column names are lower-cased before matching, so "Rate" and "RATE" both select the
            ' PricePerUnit filter.
            Select Case tup.Item1.ColumnName.ToLower
                Case "rate" 'Should include rate
                    ' CDec throws InvalidCastException on a DBNull value, so a null rate in the
                    ' row stops the check.
                    filterArgs.PricePerUnit("=") = CDec(tup.Item2)
                Case "sundrycosttypeid" 'Should be same type
                    filterArgs.SundryCostTypeId("=") = CInt(tup.Item2)
            End Select
        Next

        Return (New PurchaseOrderSundryCost(mSysArgs, mDbTransaction).RecordExists(filterArgs))
    End Function

#End Region

    Public Sub SetDbTransaction(tran As DbTransaction)
        ' Public entry to the base SetDbTransaction, letting outside code switch the transaction
        ' this object uses.
        MyBase.SetDbTransaction(tran)
    End Sub

    Public Function FetchCostCalculationData(keyId As List(Of Integer)) As DataTable Implements IOperationalCostClass.FetchCostCalculationData
        Return Nothing
    End Function

    ''' <summary>
    ''' Service clients get the provider's verdict. On the local path an error message returns the
    ''' result unchanged, ignoreWarnings returns success, a warning message returns the result
    ''' unchanged, and otherwise the result becomes success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter)

        With result
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.LocalService
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.InvalidParameter
                    End If

                    Return result

            End Select

            'If this function has been overidden, then set the .errormessage to say why deletion cannot be carried out.
            If Len(.ErrorMessage) > 0 Then
                Return result
            End If

            If ignoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else
                If Len(.WarningMessage) > 0 Then
                    Return result
                End If
            End If

            .Result = IMethodResult.MethodResultStatus.Success

            Return result
        End With
    End Function

#Region " Custom Code "


    Public Function GetNextPurchaseOrderNumber() As Integer
        Try
            ' Non-numeric numbers other than 'N/A' make the cast fail. For example, stored "7",
            ' "12" and "N/A" give MAX(7, 12, 0) + 1 = 13, because the comparison is numeric; an
            ' empty table gives ISNULL(NULL, 0) + 1 = 1.
            Using cmd = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, Nothing, "SELECT ISNULL(MAX(CAST(CASE PurchaseOrderNumber WHEN 'N/A' THEN 0 ELSE PurchaseOrderNumber END AS int)), 0) + 1 AS Expr1 FROM PurchaseOrder")
                ' The result is not reserved, so two callers can receive the same number; the
                ' uniqueness check in ValidateRecordUsingDatabase rejects the second save.
                Return Torvovia.Core.Data.ExecuteScalar(Of Integer)(Me.mSysArgs, Me.mDbTransaction, cmd, 0)
            End Using
        Catch ex As Exception
            ' Any failure is passed to the caller, including a stored number that cannot be cast to int.
            Throw
        End Try
    End Function

#End Region

End Class
