' Reads rows from the database view dbo.vw_CustomFileExportPackagingPurchaseOrders into a
' DataTable, optionally filtered, and describes the view's 38 columns to other code. A caller
' fills a FilterArguments instance, whose setters each pass a table name, a column name, a DbType,
' a value and a comparison operator to the base class. The caller then passes that instance to
' ListAsDataTable on an object built from system arguments and a transaction. ListAsDataTable
' turns the recorded filters into a WHERE clause and a command through Torvovia.Core.Data, and
' returns the executed result. The FieldNames constants, the ListAsDataTableColumnIndex enum, both
' SELECT strings and GetPropertysFieldName all name the same columns, and all but the last keep
' one shared order, so adding or renaming a column means changing each of them.
#Region "Option Statements"
Option Explicit On
Option Infer Off
Option Strict On
#End Region

#Region "Imports statements"
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
#End Region

''' <summary>
''' View object whose only data access here is the SELECT in ListAsDataTable; the system arguments
''' and transaction given to the constructor go to BaseViewObject and are also kept in this class's
''' own fields, because that query passes them to every Torvovia.Core.Data call.
''' </summary>
<DataContract()>
Public Class vw_CustomFileExportPackagingPurchaseOrders
    Inherits BaseViewObject

#Region "Private Fields"
    ''' <summary>
    ''' Same system arguments object handed to MyBase.New; it is assigned only in the constructor
    ''' and read by ListAsDataTable for both CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction from the constructor, passed to command creation and execution so the query runs
    ''' inside the caller's transaction; nothing in this class commits, rolls back or disposes it,
    ''' so the caller keeps ownership of its lifetime.
    ''' </summary>
    Private mdbTransaction As DbTransaction
#End Region

#Region "Public Fields"
    ''' <summary>
    ''' View name without the dbo schema prefix; TableName returns it and every FilterArguments
    ''' member passes it as the table part of its filter, so the properties and the attribute on
    ''' InvoiceNumber all change together if it changes.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomFileExportPackagingPurchaseOrders"
#End Region

#Region "Public Shared Properties, Enums, Structures, Methods & Functions"
    ''' <summary>
    ''' Translates a property's MemberInfo to the view column it filters on, for use in filter
    ''' expressions built from members. Matching uses m.Name only, so the declaring type is not
    ''' checked, and a Nothing argument fails on m.Name before any case is tried. Most names pass
    ''' through unchanged: a member named Rate yields "Rate", but one named GstRate yields
    ''' "GSTRate".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "InvoiceNumber"
                Return "InvoiceNumber"
            Case "PackagingMaterialCode"
                Return "PackagingMaterialCode"
            Case "PackagingMaterialDescription"
                Return "PackagingMaterialDescription"
            Case "Quantity"
                Return "Quantity"
            Case "Rate"
                Return "Rate"
            ' First case whose column spelling differs from the property name; the returned text
            ' matches FieldNames.GstApplicable.
            Case "GstApplicable"
                Return "GSTApplicable"
            Case "Amount"
                Return "Amount"
            Case "PurchaseOrderCode"
                Return "PurchaseOrderCode"
            Case "CurrencyCode"
                Return "CurrencyCode"
            Case "PackagingMaterialSupplierCode"
                Return "PackagingMaterialSupplierCode"
            Case "PackagingMaterialSupplierDescription"
                Return "PackagingMaterialSupplierDescription"
            Case "InvoiceDate"
                Return "InvoiceDate"
            Case "ExchangeRate"
                Return "ExchangeRate"
            Case "PurchaseOrderNumber"
                Return "PurchaseOrderNumber"
            Case "PurchaseOrderDescription"
                Return "PurchaseOrderDescription"
            Case "Remaining"
                Return "Remaining"
            ' All five Gst-prefixed members in this block map to upper-case GST column names, as
            ' the FieldNames constants do.
            Case "GstAccountingCode"
                Return "GSTAccountingCode"
            Case "GstAccountingDescription"
                Return "GSTAccountingDescription"
            Case "GstTaxType"
                Return "GSTTaxType"
            Case "GstRate"
                Return "GSTRate"
            Case "GstTotal"
                Return "GSTTotal"
            Case "PackagingMaterialTypeCode"
                Return "PackagingMaterialTypeCode"
            Case "PackagingMaterialTypeDescription"
                Return "PackagingMaterialTypeDescription"
            Case "PoNumber"
                Return "PoNumber"
            Case "ReceiptNumber"
                Return "ReceiptNumber"
            Case "ReceiptEmail"
                Return "ReceiptEmail"
            Case "ReceiptFacilityCode"
                Return "ReceiptFacilityCode"
            Case "ReceiptFacilityDescription"
                Return "ReceiptFacilityDescription"
            Case "ReceiptStreetAddress"
                Return "ReceiptStreetAddress"
            Case "ReceiptSuburb"
                Return "ReceiptSuburb"
            Case "ReceiptCity"
                Return "ReceiptCity"
            Case "ReceiptCountry"
                Return "ReceiptCountry"
            Case "ReceiptPostalCode"
                Return "ReceiptPostalCode"
            ' The property spells PoBox but the column is ReceiptPOBox, while the PoNumber case
            ' above keeps its mixed-case spelling.
            Case "ReceiptPoBox"
                Return "ReceiptPOBox"
            Case "ReceiptRegion"
                Return "ReceiptRegion"
            Case "AccountingCode"
                Return "AccountingCode"
            Case "TaxType"
                Return "TaxType"
            Case "PackagingPurchaseOrderId"
                Return "PackagingPurchaseOrderId"
            ' Any other member name lands here, including the write-only PackagingPurchaseOrderIds
            ' and members such as TableName, so a filter expression naming one of them fails with
            ' a message that quotes the member.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Public Properties, Enums, Structures, Methods & Functions"
    ''' <summary>
    ''' Returns the runtime type name, so it reads vw_CustomFileExportPackagingPurchaseOrders here
    ''' and a derived class would report its own name instead; no row or filter data appears in the
    ''' text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

#End Region

#Region "Public Overridable Properties, Enums, Structures, Methods & Functions"
    ''' <summary>
    ''' Overrides the base property with the TABLE_NAME constant, so the base class and the filters
    ''' refer to the same view name.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Zero-based position of each column in the DataTable from ListAsDataTable, following its
    ''' SELECT list order: InvoiceNumber is 0, InvoiceDate 11, ExchangeRate 12 and
    ''' PackagingPurchaseOrderId 37. Only the first member has an explicit value, so inserting or
    ''' moving a member shifts every later ordinal, and the SELECT list and FieldNames.ToArray must
    ''' move the same way for row(index) lookups to keep reading the right column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        InvoiceNumber = 0
        PackagingMaterialCode
        PackagingMaterialDescription
        Quantity
        Rate
        GstApplicable
        Amount
        PurchaseOrderCode
        CurrencyCode
        PackagingMaterialSupplierCode
        PackagingMaterialSupplierDescription
        ''' <summary>
        ''' Ordinal 11: the twelfth column, the only DateTime column in the view as typed by the
        ''' filters.
        ''' </summary>
        InvoiceDate
        ExchangeRate
        PurchaseOrderNumber
        PurchaseOrderDescription
        Remaining
        GstAccountingCode
        GstAccountingDescription
        GstTaxType
        GstRate
        GstTotal
        PackagingMaterialTypeCode
        PackagingMaterialTypeDescription
        PoNumber
        ReceiptNumber
        ReceiptEmail
        ReceiptFacilityCode
        ReceiptFacilityDescription
        ReceiptStreetAddress
        ReceiptSuburb
        ReceiptCity
        ReceiptCountry
        ReceiptPostalCode
        ReceiptPoBox
        ReceiptRegion
        AccountingCode
        TaxType
        ''' <summary>
        ''' Last ordinal, 37, so each row returned by ListAsDataTable carries 38 columns.
        ''' </summary>
        PackagingPurchaseOrderId
    End Enum

    ''' <summary>
    ''' Runs one SELECT over all 38 view columns and returns every matching row as a DataTable.
    ''' filterArgs is read twice: CreateWhereFromArrayList turns it into WHERE text, and
    ''' CreateCommand receives it again with that text to build the command's parameters, so the
    ''' same instance must go to both calls. orderBy and groupBy stay empty, so no ordering or
    ''' grouping is added and row order is whatever the database returns.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String, orderBy As String = String.Empty, groupBy As String = String.Empty,
        whereExpr As String

        ' Build up the SQL SELECT command
        sql = "SELECT  dbo.vw_CustomFileExportPackagingPurchaseOrders.InvoiceNumber, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PackagingMaterialCode, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PackagingMaterialDescription, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.Quantity, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.Rate, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.GSTApplicable, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.Amount, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PurchaseOrderCode, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.CurrencyCode, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PackagingMaterialSupplierCode, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PackagingMaterialSupplierDescription, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.InvoiceDate, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ExchangeRate, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PurchaseOrderNumber, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PurchaseOrderDescription, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.Remaining, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.GSTAccountingCode, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.GSTAccountingDescription, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.GSTTaxType, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.GSTRate, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.GSTTotal, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PackagingMaterialTypeCode, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PackagingMaterialTypeDescription, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PoNumber, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptNumber, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptEmail, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptFacilityCode, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptFacilityDescription, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptStreetAddress, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptSuburb, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptCity, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptCountry, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptPostalCode, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptPOBox, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.ReceiptRegion, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.AccountingCode, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.TaxType, " &
              "dbo.vw_CustomFileExportPackagingPurchaseOrders.PackagingPurchaseOrderId " &
              "FROM dbo.vw_CustomFileExportPackagingPurchaseOrders"

        ' Build up the SQL WHERE clause from the filterArgs ArrayList
        whereExpr = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Only command creation and execution sit inside this block; an exception from
        ' CreateWhereFromArrayList above reaches the caller unchanged. The Using block disposes
        ' the command after ExecuteDataTable returns, which leaves the returned in-memory
        ' DataTable usable.
        Try
            ' Create the command object and any required params from the whereExpr and filter arguments
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereExpr, orderBy, groupBy)
                ' Now execute and return the data table
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Rethrows as a plain Exception carrying only the original message, so a caller cannot
            ' catch by the original type such as DbException, and neither the original stack trace
            ' nor an inner exception travels with it.
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region

#Region "Public Shared Constructors & Destructors"
    ''' <summary>
    ''' Arguments go to BaseViewObject first and are then copied into this class's fields, which are
    ''' the ones ListAsDataTable reads. Neither argument is checked here, so how a Nothing
    ''' transaction is handled rests with the Torvovia.Core.Data calls.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub
#End Region

#Region "Public Overrides Properties, Enums, Structures, Methods & Functions"
    ''' <summary>
    ''' Returns the view's column spellings, such as GSTRate rather than GstRate, in
    ''' ListAsDataTableColumnIndex order; FieldNames.ToArray builds a new array on each call, so a
    ''' caller may change the result without affecting later calls.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#End Region

#Region "FilterArguments nested classes"
    ''' <summary>
    ''' Typed filter builder for this view, whose conditions ListAsDataTable later turns into its
    ''' WHERE clause. Shadows hides any base member of the same name, so callers reach this version
    ''' through this class. Every property takes an optional operator index that defaults to "=",
    ''' and every getter ignores that index, so reading a property cannot show which operator was
    ''' recorded.
    ''' </summary>
    Public Shadows Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Only this property carries DisplayName and RadPropertyKey attributes; the RadPropertyKey
        ''' pairs TABLE_NAME with FieldNames.InvoiceNumber, the same pair the getter and setter use.
        ''' args.InvoiceNumber = "X" records an equality test, and args.InvoiceNumber("&lt;&gt;") =
        ''' "X" passes "&lt;&gt;" instead.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.InvoiceNumber)>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Passes "" as the fallback value to GetFilterValue, as every String property here
                ' does.
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.InvoiceNumber, "")
            End Get
            Set(ByVal value As String)
                ' DbType.AnsiString types the parameter as non-Unicode text; every String filter
                ' in this class uses the same type.
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter sent as DbType.Int32; an operator such as "&gt;" lets a caller select
        ''' quantities above a threshold rather than an exact match.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The fallback 0 is also a possible quantity, so if GetFilterValue returns the
                ' fallback when nothing is set, a result of 0 cannot show whether the filter was
                ' set.
                Return Me.GetFilterValue(Of Integer)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters pass the literal 0 as fallback, which Option Strict allows because
        ''' Integer widens to Decimal without loss.
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.Rate, 0)
            End Get
            Set(ByVal value As Decimal)
                ' DbType.Decimal keeps the value exact rather than converting it to a
                ' floating-point parameter.
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the GSTApplicable column through FieldNames.GstApplicable, so the property and
        ''' column spellings differ only here in the Boolean filters.
        ''' </summary>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' False is the fallback, which is also one of the two real values, so the getter
                ' cannot tell a False filter from an unset one if the fallback stands for unset.
                Return Me.GetFilterValue(Of Boolean)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Amount; as with Rate, a range needs two conditions with different
        ''' operators or separate calls, because this property records one operator at a time.
        ''' </summary>
        Public Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.Amount, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.Amount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Purchase order code, number and description are three separate columns, each with its
        ''' own String filter below.
        ''' </summary>
        Public Property PurchaseOrderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PurchaseOrderCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PurchaseOrderCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.CurrencyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.CurrencyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Supplier code and description are separate columns; filtering on one does not restrict
        ''' the other.
        ''' </summary>
        Public Property PackagingMaterialSupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialSupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialSupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialSupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialSupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialSupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime filter on the only date column; an operator such as "&gt;=" bounds one side,
        ''' while InvoiceDateRangeSet below sets both ends in one call.
        ''' </summary>
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is the fallback because a DateTime cannot be Nothing.
                Return Me.GetFilterValue(Of DateTime)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.InvoiceDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to range on InvoiceDate through SetDateRange rather than SetFilter;
        ''' whether the bounds are inclusive and whether fromDate must precede toDate is decided by
        ''' the base class, not checked here.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Decimal filter on ExchangeRate, sent as DbType.Decimal with fallback 0 like the other
        ''' money and rate columns.
        ''' </summary>
        Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ExchangeRate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ExchangeRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PurchaseOrderNumber and the PoNumber filter further down target two different columns of
        ''' the view.
        ''' </summary>
        Public Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PurchaseOrderNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PurchaseOrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PurchaseOrderDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PurchaseOrderDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter sent as DbType.Int32, matching how ListAsDataTableColumnIndex.Remaining
        ''' (15) sits among the numeric columns.
        ''' </summary>
        Public Property Remaining(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.Remaining, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.Remaining, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column spelling comes from FieldNames.GstAccountingCode, which holds GSTAccountingCode,
        ''' so the property name and the filtered column name differ.
        ''' </summary>
        Public Property GstAccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstAccountingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstAccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GstAccountingDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstAccountingDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstAccountingDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters GSTTaxType, which is a separate column from the TaxType filter near the end of
        ''' this class.
        ''' </summary>
        Public Property GstTaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstTaxType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstTaxType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on GSTRate; GstTotal below uses the same type, DbType and fallback.
        ''' </summary>
        Public Property GstRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstRate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstTotal(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstTotal, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.GstTotal, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Type code and type description of the packaging material are separate String columns,
        ''' each filtered independently.
        ''' </summary>
        Public Property PackagingMaterialTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingMaterialTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Mixed-case PoNumber is the column spelling too, unlike ReceiptPoBox whose column is
        ''' ReceiptPOBox.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Receipt-prefixed filters below all use String values, DbType.AnsiString and a ""
        ''' fallback.
        ''' </summary>
        Public Property ReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptEmail(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptEmail, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptEmail, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptFacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptFacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptFacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptFacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptStreetAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptStreetAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptStreetAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptSuburb, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptSuburb, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptCity, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptCity, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptCountry, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptCountry, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptPostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptPostalCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptPostalCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FieldNames.ReceiptPoBox holds ReceiptPOBox, so this filter reaches the upper-case column
        ''' although the property is spelled PoBox.
        ''' </summary>
        Public Property ReceiptPoBox(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptPoBox, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptPoBox, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptRegion, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.ReceiptRegion, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AccountingCode and TaxType are plain columns distinct from the GST-prefixed accounting
        ''' code and tax type above.
        ''' </summary>
        Public Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.AccountingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.AccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.TaxType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.TaxType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-id filter on PackagingPurchaseOrderId, sent as DbType.Int32 with fallback 0.
        ''' </summary>
        Public Property PackagingPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingPurchaseOrderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingPurchaseOrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a condition on the same PackagingPurchaseOrderId column from a list of ids,
        ''' through a SetFilter overload that also takes two name strings, both
        ''' "PackagingPurchaseOrderIds". It has no getter, and GetPropertysFieldName has no case for
        ''' this member name, so it cannot appear in member-based filter expressions.
        ''' </summary>
        Public WriteOnly Property PackagingPurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_CustomFileExportPackagingPurchaseOrders.TABLE_NAME, vw_CustomFileExportPackagingPurchaseOrders.FieldNames.PackagingPurchaseOrderId, DbType.Int32, value, arithOperator, "PackagingPurchaseOrderIds", "PackagingPurchaseOrderIds")
            End Set
        End Property

    End Class
#End Region

#Region "FieldNames nested class"
    ''' <summary>
    ''' Column names of the view as constants, used as filter column names by FilterArguments and
    ''' returned by GetFieldNames. Constant names follow the property spelling while values follow
    ''' the database spelling, so GstTaxType holds "GSTTaxType" and ReceiptPoBox holds
    ''' "ReceiptPOBox".
    ''' </summary>
    Public Class FieldNames
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
        Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        ''' <summary>
        ''' First of the constants whose value differs from its name; GetPropertysFieldName returns
        ''' the same string for the GstApplicable member.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const Amount As String = "Amount"
        Public Const PurchaseOrderCode As String = "PurchaseOrderCode"
        Public Const CurrencyCode As String = "CurrencyCode"
        Public Const PackagingMaterialSupplierCode As String = "PackagingMaterialSupplierCode"
        Public Const PackagingMaterialSupplierDescription As String = "PackagingMaterialSupplierDescription"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const ExchangeRate As String = "ExchangeRate"
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const PurchaseOrderDescription As String = "PurchaseOrderDescription"
        Public Const Remaining As String = "Remaining"
        Public Const GstAccountingCode As String = "GSTAccountingCode"
        Public Const GstAccountingDescription As String = "GSTAccountingDescription"
        Public Const GstTaxType As String = "GSTTaxType"
        Public Const GstRate As String = "GSTRate"
        Public Const GstTotal As String = "GSTTotal"
        Public Const PackagingMaterialTypeCode As String = "PackagingMaterialTypeCode"
        Public Const PackagingMaterialTypeDescription As String = "PackagingMaterialTypeDescription"
        Public Const PoNumber As String = "PoNumber"
        Public Const ReceiptNumber As String = "ReceiptNumber"
        Public Const ReceiptEmail As String = "ReceiptEmail"
        Public Const ReceiptFacilityCode As String = "ReceiptFacilityCode"
        Public Const ReceiptFacilityDescription As String = "ReceiptFacilityDescription"
        Public Const ReceiptStreetAddress As String = "ReceiptStreetAddress"
        Public Const ReceiptSuburb As String = "ReceiptSuburb"
        Public Const ReceiptCity As String = "ReceiptCity"
        Public Const ReceiptCountry As String = "ReceiptCountry"
        Public Const ReceiptPostalCode As String = "ReceiptPostalCode"
        ''' <summary>
        ''' Value is ReceiptPOBox, matching both SELECT strings and the ReceiptPoBox case of
        ''' GetPropertysFieldName.
        ''' </summary>
        Public Const ReceiptPoBox As String = "ReceiptPOBox"
        Public Const ReceiptRegion As String = "ReceiptRegion"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const TaxType As String = "TaxType"
        ''' <summary>
        ''' Last column; it is the column the list-based PackagingPurchaseOrderIds filter also
        ''' targets.
        ''' </summary>
        Public Const PackagingPurchaseOrderId As String = "PackagingPurchaseOrderId"

        ''' <summary>
        ''' Same 38 columns in the same order as the SELECT in ListAsDataTable, but without the view
        ''' prefix on each column and with no WHERE clause, so a change to the column list must be
        ''' made in both strings.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InvoiceNumber, PackagingMaterialCode, PackagingMaterialDescription, Quantity, " &
                                                  "Rate, GSTApplicable, Amount, PurchaseOrderCode, CurrencyCode, " &
                                                  "PackagingMaterialSupplierCode, PackagingMaterialSupplierDescription, InvoiceDate, " &
                                                  "ExchangeRate, PurchaseOrderNumber, PurchaseOrderDescription, Remaining, " &
                                                  "GSTAccountingCode, GSTAccountingDescription, GSTTaxType, GSTRate, GSTTotal, " &
                                                  "PackagingMaterialTypeCode, PackagingMaterialTypeDescription, PoNumber, ReceiptNumber, " &
                                                  "ReceiptEmail, ReceiptFacilityCode, ReceiptFacilityDescription, ReceiptStreetAddress, " &
                                                  "ReceiptSuburb, ReceiptCity, ReceiptCountry, ReceiptPostalCode, ReceiptPOBox, " &
                                                  "ReceiptRegion, AccountingCode, TaxType, PackagingPurchaseOrderId " &
                                                  "FROM dbo.vw_CustomFileExportPackagingPurchaseOrders"


        ''' <summary>
        ''' Builds a new 38-element array each call in ListAsDataTableColumnIndex order, so element
        ''' 12 is "ExchangeRate" and element 37 is "PackagingPurchaseOrderId"; adding a constant
        ''' above has no effect here until it is also placed in this list at its ordinal.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {InvoiceNumber, PackagingMaterialCode, PackagingMaterialDescription, Quantity, Rate, GstApplicable, Amount,
                    PurchaseOrderCode, CurrencyCode, PackagingMaterialSupplierCode, PackagingMaterialSupplierDescription,
                    InvoiceDate, ExchangeRate, PurchaseOrderNumber, PurchaseOrderDescription, Remaining, GstAccountingCode,
                    GstAccountingDescription, GstTaxType, GstRate, GstTotal, PackagingMaterialTypeCode, PackagingMaterialTypeDescription, PoNumber, ReceiptNumber, ReceiptEmail, ReceiptFacilityCode, ReceiptFacilityDescription, ReceiptStreetAddress, ReceiptSuburb, ReceiptCity, ReceiptCountry, ReceiptPostalCode, ReceiptPoBox, ReceiptRegion, AccountingCode, TaxType, PackagingPurchaseOrderId}
        End Function

    End Class

#End Region

End Class
