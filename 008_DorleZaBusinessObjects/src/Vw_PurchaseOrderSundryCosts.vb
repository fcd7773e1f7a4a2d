' Reads purchase-order sundry cost rows from the view named by TABLE_NAME and returns them as a
' DataTable, recalculating each row's Gst figure in memory. Callers fill a FilterArguments
' instance and pass it to ListAsDataTable on an instance built with system arguments and a
' transaction. FilterArguments properties record a column, DbType, value and operator through the
' inherited SetFilter. ListAsDataTable turns those filters into a WHERE clause, runs the query
' through the Data helpers, then asks GSTModeHelper and GSTRate for the mode and a dated rate to
' fill the Gst column. FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName give the
' view's column names, their positions and the member-to-column mapping.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports System.Reflection

#Region " Class vw_PurchaseOrderSundryCosts "

''' <summary>
''' Instances hold only the system arguments and transaction given to the constructor, and
''' ListAsDataTable passes both to the Data helpers, so its query runs on the transaction supplied
''' at construction.
''' </summary>
<DataContract()> _
Public Class vw_PurchaseOrderSundryCosts
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Each FilterArguments property passes this constant as the table part of its filter. It
    ''' equals the view name written as separate literals in TableName, OpenRecordSelect and the
    ''' ListAsDataTable query, so renaming the view means changing all of them.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PurchaseOrderSundryCosts"

#Region "GetPropertysFieldName"
    ''' <summary>
    ''' Maps a member's name to the view column it filters on. Every supported name maps to itself,
    ''' so "Quantity" yields "Quantity". A property added to FilterArguments but not listed here
    ''' makes the lookup throw NotSupportedException instead of returning a guessed column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Starts empty, but every path either assigns a column name or throws, so an empty string
        ' is never returned.
        Dim f As String = ""
        Select Case m.Name
            Case "PurchaseOrderId"
                f = "PurchaseOrderId"
            Case "SundryCostTypeCode"
                f = "SundryCostTypeCode"
            Case "SundryCostTypeDescription"
                f = "SundryCostTypeDescription"
            Case "Quantity"
                f = "Quantity"
            Case "PricePerUnit"
                f = "PricePerUnit"
            Case "GstApplicable"
                f = "GstApplicable"
            Case "Total"
                f = "Total"
            Case "ReceiptedDate"
                f = "ReceiptedDate"
            Case "Gst"
                f = "Gst"
            Case "InwardsReceiptId"
                f = "InwardsReceiptId"
            Case "CurrencyCode"
                f = "CurrencyCode"
            Case "SupplierDescription"
                f = "SupplierDescription"
            Case "SupplierCode"
                f = "SupplierCode"
            Case "FacilityCode"
                f = "FacilityCode"
            Case "FacilityDescription"
                f = "FacilityDescription"
            Case "FacilityId"
                f = "FacilityId"
            Case "InvoiceDate"
                f = "InvoiceDate"
            Case "SupplierId"
                f = "SupplierId"
            Case "SundryCostTypeId"
                f = "SundryCostTypeId"
            Case "DeletedDate"
                f = "DeletedDate"
            Case "PurchaseOrderSundryCostId"
                f = "PurchaseOrderSundryCostId"
            Case "InwardsReceiptNumber"
                f = "InwardsReceiptNumber"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return f
    End Function
#End Region

    ''' <summary>
    ''' Uses the runtime type, so a subclass would report its own name rather than
    ''' vw_PurchaseOrderSundryCosts.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = Me.GetType().Name
    End Function

    ''' <summary>
    ''' Returns the same text as TABLE_NAME, but as a separate literal on an instance property, so
    ''' the two must be kept in step by hand.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return "vw_PurchaseOrderSundryCosts"
        End Get
    End Property


    ''' <summary>
    ''' Only stores the two references; nothing is validated or opened here, and both are first used
    ''' when ListAsDataTable runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#Region "FilterArguments"
    ''' <summary>
    ''' Each property is a typed front for the inherited filter store. The setter records the view
    ''' name, a column, its DbType, the value and an operator through SetFilter; the getter reads
    ''' back through GetFilterValue, handing it a default of 0, an empty string, False or Nothing to
    ''' suit the type. arithOperator defaults to "=" and any other text is passed on unchanged, so
    ''' Quantity("&gt;=") = 5D records a Quantity filter with "&gt;=" and 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' PurchaseOrderId is the only member carrying the RadPropertyKey and DisplayName
        ''' attributes; RadPropertyKey names this view and the PurchaseOrderId column.
        ''' </summary>
        <RadPropertyKey(vw_PurchaseOrderSundryCosts.TABLE_NAME, "PurchaseOrderId")>
        <System.ComponentModel.DisplayName("False")>
        Public Property PurchaseOrderId(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator: the stored value is looked up by table and
                ' column alone.
                Return GetFilterValue(Of Integer)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "PurchaseOrderId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the PurchaseOrderId filter: it targets the same PurchaseOrderId
        ''' column with Int32 values and also passes "PurchaseOrderIds" twice as extra names, which
        ''' the single-value property does not.
        ''' </summary>
        Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters are sent as DbType.String and read back with an empty string as the
        ''' default.
        ''' </summary>
        Public Property SundryCostTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SundryCostTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SundryCostTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SundryCostTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SundryCostTypeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Quantity, PricePerUnit and Total are filtered as DbType.Decimal and read back with 0 as
        ''' the default.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "Quantity", 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "PricePerUnit", 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is the same flag ListAsDataTable reads to decide whether a row gets a GST figure
        ''' when the mode's underlying value is not 0.
        ''' </summary>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "GstApplicable", False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the Total stored in the view; ListAsDataTable reads this column as the base
        ''' for its GST figure.
        ''' </summary>
        Public Property Total(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "Total", 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' For a Date, Nothing is Date.MinValue (1 January of year 1), so that is the default the
        ''' getter hands to GetFilterValue.
        ''' </summary>
        Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "ReceiptedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to pair on ReceiptedDate through SetDateRange instead of a single value
        ''' with an operator; how the two bounds are applied is left to SetDateRange.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(vw_PurchaseOrderSundryCosts.TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gst is filtered as Double with DbType.Double, unlike the Decimal money columns. It
        ''' matches the Gst stored in the view, which can differ from the figure ListAsDataTable
        ''' writes into the returned rows.
        ''' </summary>
        Public Property Gst(Optional arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "Gst", 0)
            End Get
            Set(value As Double)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "Gst", DbType.Double, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on InwardsReceiptId; the list form follows.
        ''' </summary>
        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form on the same InwardsReceiptId column, passing "InwardsReceiptIds" as
        ''' the extra names.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        ''' <summary>
        ''' CurrencyCode is only filtered here; ListAsDataTable applies its GST rate without regard
        ''' to the currency.
        ''' </summary>
        Public Property CurrencyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "CurrencyCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "CurrencyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "FacilityCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "FacilityDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on FacilityId, read back as 0 when no value is recorded.
        ''' </summary>
        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form on the FacilityId column, passing "FacilityIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' InvoiceDate is filtered as DbType.DateTime; the GST rate in ListAsDataTable is chosen by
        ''' ReceiptedDate, not by this date.
        ''' </summary>
        Public Property InvoiceDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "InvoiceDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for InvoiceDate, handled by SetDateRange like the other two date ranges.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(vw_PurchaseOrderSundryCosts.TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form on the SupplierId column, passing "SupplierIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SundryCostTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form on the SundryCostTypeId column, passing "SundryCostTypeIds" as the
        ''' extra names.
        ''' </summary>
        Public WriteOnly Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' ListAsDataTable adds no condition of its own on DeletedDate, so any restriction on
        ''' deleted rows comes only from a filter set here or by the range method below.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for DeletedDate, handled by SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(vw_PurchaseOrderSundryCosts.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property PurchaseOrderSundryCostId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "PurchaseOrderSundryCostId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "PurchaseOrderSundryCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form on the PurchaseOrderSundryCostId column, passing
        ''' "PurchaseOrderSundryCostIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property PurchaseOrderSundryCostIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "PurchaseOrderSundryCostId", DbType.Int32, value, arithOperator, "PurchaseOrderSundryCostIds", "PurchaseOrderSundryCostIds")
            End Set
        End Property

        ''' <summary>
        ''' String filter on the receipt number, as distinct from the Int32 InwardsReceiptId above.
        ''' </summary>
        Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderSundryCosts.TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderSundryCosts.TABLE_NAME, "InwardsReceiptNumber", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region "FieldNames"
    ''' <summary>
    ''' Each constant's value equals its own name and the view column it stands for, so callers can
    ''' name columns without bare string literals.
    ''' </summary>
    Public Class FieldNames
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const SundryCostTypeCode As String = "SundryCostTypeCode"
        Public Const SundryCostTypeDescription As String = "SundryCostTypeDescription"
        Public Const Quantity As String = "Quantity"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const Total As String = "Total"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const Gst As String = "Gst"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const CurrencyCode As String = "CurrencyCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const FacilityId As String = "FacilityId"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const SupplierId As String = "SupplierId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const PurchaseOrderSundryCostId As String = "PurchaseOrderSundryCostId"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"

        ''' <summary>
        ''' Lists the same 22 columns in the same order as ToArray, unqualified and with no WHERE
        ''' clause. The space after InwardsReceiptNumber keeps it apart from FROM when the pieces
        ''' are joined.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
        "PurchaseOrderId, " & _
        "SundryCostTypeCode, " & _
        "SundryCostTypeDescription, " & _
        "Quantity, " & _
        "PricePerUnit, " & _
        "GstApplicable, " & _
        "Total, " & _
        "ReceiptedDate, " & _
        "Gst, " & _
        "InwardsReceiptId, " & _
        "CurrencyCode, " & _
        "SupplierDescription, " & _
        "SupplierCode, " & _
        "FacilityCode, " & _
        "FacilityDescription, " & _
        "FacilityId, " & _
        "InvoiceDate, " & _
        "SupplierId, " & _
        "SundryCostTypeId, " & _
        "DeletedDate, " & _
        "PurchaseOrderSundryCostId, " & _
        "InwardsReceiptNumber " & _
            "FROM dbo.vw_PurchaseOrderSundryCosts"

        ''' <summary>
        ''' Builds a new array on each call, so a caller may change it without affecting others. Its
        ''' order matches OpenRecordSelect and ListAsDataTableColumnIndex, so index 5 is
        ''' GstApplicable.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
                        FieldNames.PurchaseOrderId, _
                                FieldNames.SundryCostTypeCode, _
                                FieldNames.SundryCostTypeDescription, _
                                FieldNames.Quantity, _
                                FieldNames.PricePerUnit, _
                                FieldNames.GstApplicable, _
                                FieldNames.Total, _
                                FieldNames.ReceiptedDate, _
                                FieldNames.Gst, _
                                FieldNames.InwardsReceiptId, _
                                FieldNames.CurrencyCode, _
                                FieldNames.SupplierDescription, _
                                FieldNames.SupplierCode, _
                                FieldNames.FacilityCode, _
                                FieldNames.FacilityDescription, _
                                FieldNames.FacilityId, _
                                FieldNames.InvoiceDate, _
                                FieldNames.SupplierId, _
                                FieldNames.SundryCostTypeId, _
                                FieldNames.DeletedDate, _
                                FieldNames.PurchaseOrderSundryCostId, _
                                FieldNames.InwardsReceiptNumber _
                                   }
        End Function
    End Class
#End Region

#Region "ListAsDataTable"
    ''' <summary>
    ''' Runs the view query with the caller's filters, then overwrites the Gst column from the
    ''' current GST settings before returning the table. filterArgs is used twice:
    ''' Data.CreateWhereFromArrayList builds the WHERE text from it, and Data.CreateCommand receives
    ''' it again along with that text.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim dt As DataTable

        ' Both are passed to CreateCommand empty; this method asks for no ordering or grouping, so
        ' callers should not rely on row order.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        ' Every column is qualified with dbo.vw_PurchaseOrderSundryCosts; the statement ends at
        ' FROM, and the WHERE text is supplied separately.
        Dim select_fields As String = "SELECT  dbo.vw_PurchaseOrderSundryCosts.PurchaseOrderId, dbo.vw_PurchaseOrderSundryCosts.SundryCostTypeCode, dbo.vw_PurchaseOrderSundryCosts.SundryCostTypeDescription, dbo.vw_PurchaseOrderSundryCosts.Quantity, dbo.vw_PurchaseOrderSundryCosts.PricePerUnit, dbo.vw_PurchaseOrderSundryCosts.GstApplicable, dbo.vw_PurchaseOrderSundryCosts.Total, dbo.vw_PurchaseOrderSundryCosts.ReceiptedDate, dbo.vw_PurchaseOrderSundryCosts.Gst, dbo.vw_PurchaseOrderSundryCosts.InwardsReceiptId, dbo.vw_PurchaseOrderSundryCosts.CurrencyCode, dbo.vw_PurchaseOrderSundryCosts.SupplierDescription, dbo.vw_PurchaseOrderSundryCosts.SupplierCode, dbo.vw_PurchaseOrderSundryCosts.FacilityCode, dbo.vw_PurchaseOrderSundryCosts.FacilityDescription, dbo.vw_PurchaseOrderSundryCosts.FacilityId, dbo.vw_PurchaseOrderSundryCosts.InvoiceDate, dbo.vw_PurchaseOrderSundryCosts.SupplierId, dbo.vw_PurchaseOrderSundryCosts.SundryCostTypeId, dbo.vw_PurchaseOrderSundryCosts.DeletedDate, dbo.vw_PurchaseOrderSundryCosts.InwardsReceiptNumber, dbo.vw_PurchaseOrderSundryCosts.PurchaseOrderSundryCostId FROM dbo.vw_PurchaseOrderSundryCosts"

        ' Built before the Try, so an exception while building the WHERE text reaches the caller
        ' unwrapped, with its own type.
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The command is disposed when the Using block ends; ExecuteDataTable has already
            ' returned dt by then, so the table stays usable.
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, select_fields, sqlWhere, orderBy, groupBy)
                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' The mode is fetched once per call, after the query, and applies to every row of the
            ' result.
            Dim gstMode = GSTModeHelper.GetGstMode(mSysArgs, Nothing)  ''GET THE GST MODE OF THE DATABASE

            ' Under the None mode the loop is skipped, so each Gst value is exactly what the view
            ' returned.
            If gstMode <> GSTModeHelper.GSTMode.None Then

                For Each dr As DataRow In dt.Rows
                    ' A mode whose underlying value is 0 takes every row, whatever its flag; any
                    ' other mode except None takes only rows whose GstApplicable is True. CBool on
                    ' a DBNull flag throws, and the Catch below rewraps that.
                    Dim includeItemInGst As Boolean = CInt(gstMode) = 0 OrElse CBool(dr("GstApplicable"))
                    If includeItemInGst Then

                        ' The rate is looked up per row by that row's ReceiptedDate, so rows
                        ' received on different dates can get different rates.
                        Dim rate As Decimal = GSTRate.GetGSTRate(dr.NzDate("ReceiptedDate").Value, mSysArgs)

                        ' A rate of 0 or less leaves the row's Gst as loaded from the view rather
                        ' than writing 0 into it.
                        If rate > 0 Then
                            ' The rate is a percentage: a Total of 200 at a rate of 15 gives 200 *
                            ' (15 / 100) = 30. The product is not rounded, so a Total of 33.33 at
                            ' 15 stores 4.9995.
                            Dim gstCharged As Decimal = dr.NzDec("Total") * (rate / 100)
                            ' Only the in-memory row changes; this method issues no update, so the
                            ' Gst value held in the database is untouched.
                            dr("Gst") = gstCharged
                        End If
                    End If

                Next
            End If

            Return dt

        Catch ex As Exception
            ' Rethrows as a plain Exception carrying only the message, so callers cannot catch by
            ' the original type, and the original stack trace and inner exception are not kept.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#Region "ListAsDataTableColumnIndexs"

    ''' <summary>
    ''' Values follow the order of FieldNames.ToArray and OpenRecordSelect, from PurchaseOrderId at
    ''' 0 to InwardsReceiptNumber at 21.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PurchaseOrderId = 0
        SundryCostTypeCode = 1
        SundryCostTypeDescription = 2
        Quantity = 3
        PricePerUnit = 4
        GstApplicable = 5
        Total = 6
        ReceiptedDate = 7
        Gst = 8
        InwardsReceiptId = 9
        CurrencyCode = 10
        SupplierDescription = 11
        SupplierCode = 12
        FacilityCode = 13
        FacilityDescription = 14
        FacilityId = 15
        InvoiceDate = 16
        SupplierId = 17
        SundryCostTypeId = 18
        DeletedDate = 19
        PurchaseOrderSundryCostId = 20
        InwardsReceiptNumber = 21
    End Enum

#End Region

End Class
#End Region
