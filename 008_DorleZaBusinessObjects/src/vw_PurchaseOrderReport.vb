' Loads rows of the purchase order report view into a DataTable, filtered by the caller and always
' sorted by product code. An instance holds the system arguments and transaction given to its
' constructor, and ListAsDataTable passes both, with the filter, to the shared Torvovia.Core.Data
' helpers that build the WHERE text, create the command and fill the table. FilterArguments turns
' typed property assignments into filter entries keyed by TABLE_NAME and a FieldNames column name.
' GetPropertysFieldName resolves a member name to the same column names, and
' ListAsDataTableColumnIndex gives each column's position in the returned table.
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DbClient = System.Data.Common

<Runtime.Serialization.DataContractAttribute()> _
Public Class vw_PurchaseOrderReport

    ''' <summary>
    ''' Passed unchanged to every data helper call; only the constructor sets it.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Passed with the command so the query takes part in this transaction; only the constructor
    ''' sets it.
    ''' </summary>
    Private mdbTransaction As DbClient.DbTransaction
    ''' <summary>
    ''' Used as the table key for every filter entry and attribute in FilterArguments, so it must
    ''' match the view name the SELECT reads from.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PurchaseOrderReport"

    ''' <summary>
    ''' Maps a property name to its column name. TotalPrice becomes "Total Price" and GstApplicable
    ''' becomes "GSTApplicable", so property names cannot be used directly as columns.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PurchaseOrderId" : Return FieldNames.PurchaseOrderId
            Case "PurchaseOrderNumber" : Return FieldNames.PurchaseOrderNumber
            Case "InvoiceNumber" : Return FieldNames.InvoiceNumber
            Case "InwardsReceiptNumber" : Return FieldNames.InwardsReceiptNumber
            Case "ReceiptedDate" : Return FieldNames.ReceiptedDate
            Case "SupplierDescription" : Return FieldNames.SupplierDescription
            Case "DestinationFacility" : Return FieldNames.DestinationFacility
            Case "SourceFacility" : Return FieldNames.SourceFacility
            Case "ProductCode" : Return FieldNames.ProductCode
            Case "ProductDescription" : Return FieldNames.ProductDescription
            Case "Quantity" : Return FieldNames.Quantity
            Case "Price" : Return FieldNames.Price
            Case "TotalPrice" : Return FieldNames.TotalPrice
            Case "GstApplicable" : Return FieldNames.GstApplicable
            Case "CurrencyCode" : Return FieldNames.CurrencyCode
            Case "Grade" : Return FieldNames.Grade
            Case "InvoiceDate" : Return FieldNames.InvoiceDate
            ' Any other name throws, including PurchaseOrderIds, which filters the same column as
            ' PurchaseOrderId.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name, "vw_PurchaseOrderReport", and no row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Joins a fixed column list, the WHERE text built from filterArgs and a fixed ORDER BY, then
    ''' runs the command. filterArgs is passed again to CreateCommand along with the WHERE text.
    ''' Column order in the result follows selectBody and ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim wheresAndParams As String = String.Empty
        Dim sortInstructions As String = String.Empty
        ' Total Price is bracketed because its name contains a space. Every column is qualified by
        ' the view name.
        Dim selectBody As String = "SELECT  dbo.vw_PurchaseOrderReport.PurchaseOrderId, dbo.vw_PurchaseOrderReport.PurchaseOrderNumber, dbo.vw_PurchaseOrderReport.InvoiceNumber, dbo.vw_PurchaseOrderReport.InwardsReceiptNumber, dbo.vw_PurchaseOrderReport.ReceiptedDate, dbo.vw_PurchaseOrderReport.SupplierDescription, dbo.vw_PurchaseOrderReport.DestinationFacility, dbo.vw_PurchaseOrderReport.SourceFacility, dbo.vw_PurchaseOrderReport.ProductCode, dbo.vw_PurchaseOrderReport.ProductDescription, dbo.vw_PurchaseOrderReport.Quantity, dbo.vw_PurchaseOrderReport.Price, dbo.vw_PurchaseOrderReport.[Total Price], dbo.vw_PurchaseOrderReport.GSTApplicable, dbo.vw_PurchaseOrderReport.CurrencyCode, dbo.vw_PurchaseOrderReport.Grade, dbo.vw_PurchaseOrderReport.InvoiceDate FROM dbo.vw_PurchaseOrderReport"
        wheresAndParams = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The caller cannot change the sort. Rows that share a product code have no defined order
        ' among themselves.
        sortInstructions = " ORDER BY dbo.vw_PurchaseOrderReport.ProductCode "

        Try
            ' Using disposes the command once ExecuteDataTable returns, even though the result is
            ' returned from inside the block. The last argument is passed as an empty string.
            Using cmd As DbClient.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectBody, wheresAndParams, sortInstructions, String.Empty)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception that keeps only the message. The
            ' original type, stack trace and inner exception are not carried, so callers cannot
            ' catch provider-specific exception types.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Stores both arguments for later ListAsDataTable calls and does not query the database.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbClient.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each property stores or reads one filter entry for one view column. The optional
    ''' arithOperator defaults to "=" and selects the comparison, so setting filter.Quantity("&gt;")
    ''' = 5 stores a DbType.Int32 filter on Quantity with operator "&gt;" and value 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PurchaseOrderId")>
        Public Property PurchaseOrderId(Optional arithOperator As String = "=") As Integer
            Get
                ' The third argument, 0, is passed as the default value for this read.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PurchaseOrderId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form that targets the same PurchaseOrderId column and passes two extra
        ''' name arguments to SetFilter. Because it has no getter, the list cannot be read back
        ''' through this class.
        ''' </summary>
        Public WriteOnly Property PurchaseOrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property

        Public Property PurchaseOrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PurchaseOrderNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PurchaseOrderNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
            Get
                ' Nothing for a Date is Date.MinValue, which is midnight on 1 January of year 1.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ReceiptedDate, Nothing)
            End Get
            Set(value As Date)
                ' Dates are sent as DbType.DateTime, so the time part of the value takes part in
                ' the comparison.
                SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores both bounds for ReceiptedDate through SetDateRange instead of through the
        ''' single-value ReceiptedDate property.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DestinationFacility(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationFacility, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationFacility, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SourceFacility(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceFacility, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceFacility, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Price and TotalPrice use Decimal with DbType.Decimal, so money values are not rounded
        ''' through floating point.
        ''' </summary>
        Public Property Price(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Price, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Price, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the column "Total Price", which contains a space, while the property name has
        ''' none.
        ''' </summary>
        Public Property TotalPrice(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TotalPrice, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TotalPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sent as DbType.Boolean against the GSTApplicable column. The default passed for the read
        ''' is False.
        ''' </summary>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CurrencyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CurrencyCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CurrencyCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Grade(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Grade, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Grade, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceDate(Optional arithOperator As String = "=") As Date
            Get
                ' As with ReceiptedDate, the default passed is Nothing, which is Date.MinValue.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.InvoiceDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores both InvoiceDate bounds through SetDateRange, the same way ReceiptedDateRangeSet
        ''' does for ReceiptedDate.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column names exactly as the view exposes them. Filters and GetPropertysFieldName depend on
    ''' these spellings, including the space and capitals that differ from the property names.
    ''' </summary>
    Public Class FieldNames
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const DestinationFacility As String = "DestinationFacility"
        Public Const SourceFacility As String = "SourceFacility"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const Quantity As String = "Quantity"
        Public Const Price As String = "Price"
        ''' <summary>
        ''' Contains a space, which is why the SELECT in ListAsDataTable brackets this column.
        ''' </summary>
        Public Const TotalPrice As String = "Total Price"
        ''' <summary>
        ''' Capitalised differently from the GstApplicable property that maps to it.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const CurrencyCode As String = "CurrencyCode"
        Public Const Grade As String = "Grade"
        Public Const InvoiceDate As String = "InvoiceDate"

        ''' <summary>
        ''' Lists the same seventeen columns in the same order as ListAsDataTable, without
        ''' qualifying them by view name.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderId, PurchaseOrderNumber, InvoiceNumber, InwardsReceiptNumber, ReceiptedDate, SupplierDescription, DestinationFacility, SourceFacility, ProductCode, ProductDescription, Quantity, Price, Total Price, GSTApplicable, CurrencyCode, Grade, InvoiceDate FROM dbo.vw_PurchaseOrderReport"


        ''' <summary>
        ''' Builds a new array on each call, in the same order as the SELECT and
        ''' ListAsDataTableColumnIndex. For example, ToArray()(12) is "Total Price", matching
        ''' TotalPrice = 12 in the enum.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PurchaseOrderId, PurchaseOrderNumber, InvoiceNumber, InwardsReceiptNumber, ReceiptedDate, SupplierDescription, DestinationFacility, SourceFacility, ProductCode, ProductDescription, Quantity, Price, TotalPrice, GstApplicable, CurrencyCode, Grade, InvoiceDate}
        End Function
    End Class

    ''' <summary>
    ''' Values start at 0 and follow the SELECT order in ListAsDataTable, so PurchaseOrderId is 0
    ''' and InvoiceDate is 16. If the SELECT column order changes, these values and
    ''' FieldNames.ToArray must change with it, or lookups by index will read the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PurchaseOrderId
        PurchaseOrderNumber
        InvoiceNumber
        InwardsReceiptNumber
        ReceiptedDate
        SupplierDescription
        DestinationFacility
        SourceFacility
        ProductCode
        ProductDescription
        Quantity
        Price
        TotalPrice
        GstApplicable
        CurrencyCode
        Grade
        InvoiceDate
    End Enum

End Class
