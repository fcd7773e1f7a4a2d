' Reads rows from the database view named by TABLE_NAME and returns them as a DataTable, always
' selecting the same sixteen columns. The constructor stores the system arguments and transaction,
' and ListAsDataTable later hands both to CreateCommand and ExecuteDataTable, so an instance must
' be built before any query runs. A caller fills a nested FilterArguments object through its
' properties, and ListAsDataTable turns it into WHERE text with CreateWhereFromArrayList.
' FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName each repeat the column
' spellings or the SELECT order, so adding or renaming a column means editing all of them
' together.
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Reflection
Imports DorleZa.Interfaces

<DataContract()>
Partial Public Class vw_PurchaseOrderGroupDispatchPacks
    ''' <summary>
    ''' Set only by the constructor and read only by ListAsDataTable, which passes it to both
    ''' CreateCommand and ExecuteDataTable for every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Held as given and passed through unchanged on each query, so every query from this instance
    ''' runs under whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Used as the table key by every FilterArguments getter and setter, and returned by TableName,
    ''' so filters are stored under this view's name.
    ''' </summary>
    Public Const TABLE_NAME = "vw_PurchaseOrderGroupDispatchPacks"

    ''' <summary>
    ''' Maps a member's name to the view column it filters on; only the name is examined. Several
    ''' spellings change on the way, e.g. a member named "DespatchId" yields "DespatchID" and
    ''' "GstApplicable" yields "GSTApplicable". Any name not listed throws NotSupportedException,
    ''' including the plural list filters such as "OrderIds".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "PurchaseOrderId"
                Return "PurchaseOrderId"
            Case "PurchaseOrderNumber"
                Return "PurchaseOrderNumber"
            Case "InvoiceNumber"
                Return "InvoiceNumber"
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "InwardsReceiptNumber"
                Return "InwardsReceiptNumber"
            Case "DespatchId"
                Return "DespatchID"
            Case "DespatchRef"
                Return "DespatchRef"
            Case "OrderId"
                Return "OrderID"
            Case "OrderNumber"
                Return "OrderNumber"
            Case "AllocatedQuantity"
                Return "AllocatedQuantity"
            Case "PricePerUnit"
                Return "PricePerUnit"
            Case "Amount"
                Return "Amount"
            Case "GstApplicable"
                Return "GSTApplicable"
            Case "DispatchedQuantity"
                Return "DispatchedQuantity"
            Case "OrderLineId"
                Return "OrderLineID"
            Case "ProductId"
                Return "ProductID"
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type's name, so an instance of a derived class reports that class's name.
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
    ''' Concatenates a fixed column list with the WHERE text built from filterArgs. Empty ORDER BY
    ''' and GROUP BY strings are passed, so no row order is requested here. The column order must
    ''' match ListAsDataTableColumnIndex, because callers may read the result by position.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sqlCommand As String = "SELECT  " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.PurchaseOrderId, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.PurchaseOrderNumber, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.InvoiceNumber, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.InwardsReceiptId, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.InwardsReceiptNumber, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.DespatchID, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.DespatchRef, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.OrderID, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.OrderNumber, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.AllocatedQuantity, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.PricePerUnit, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.Amount, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.GSTApplicable, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.DispatchedQuantity, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.OrderLineID, " &
            "dbo.vw_PurchaseOrderGroupDispatchPacks.ProductID" &
            " FROM dbo.vw_PurchaseOrderGroupDispatchPacks"
        ' Built before the command is created. The same filterArgs object is also passed to
        ' CreateCommand alongside this text.
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Try
            ' Using disposes the command once ExecuteDataTable returns, while the returned
            ' DataTable stays with the caller.
            Using sqlCmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCommand, whereClause, orderBy, groupBy)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, sqlCmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message; the original
            ' exception type, stack and inner exception are not attached, so catching a specific
            ' type such as SqlException will not match here.
            Throw New Exception(ex.Message
            )
        End Try
    End Function
    ''' <summary>
    ''' Both arguments are only stored; nothing runs until ListAsDataTable is called.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each scalar filter property follows one pattern: the getter reads the stored filter for
        ''' the column, passing 0, an empty string or False as its last argument, and the setter
        ''' stores the value with a DbType matching the property type and an operator. For example,
        ''' filter.PurchaseOrderId("&gt;") = 100 records PurchaseOrderId, Int32, 100 and "&gt;".
        ''' Without an operator, "=" is used.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_PurchaseOrderGroupDispatchPacks", "PurchaseOrderId")>
        Public Property PurchaseOrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderId", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only: it stores a list of values against the same PurchaseOrderId column, passing
        ''' the property name twice more as extra arguments to SetFilter. No getter exists, so the
        ''' list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PurchaseOrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set
            SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, Value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property

        Public Property PurchaseOrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PurchaseOrderNumber", "")
            End Get
            Set
            SetFilter(TABLE_NAME, "PurchaseOrderNumber", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceNumber", "")
            End Get
            Set
            SetFilter(TABLE_NAME, "InvoiceNumber", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set
            SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, Value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set
            SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' The property is spelled DespatchId but its filter is keyed under "DespatchID",
                ' the view's spelling, consistent with FieldNames.DespatchId and
                ' GetPropertysFieldName.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set
            SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, Value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
            Set
            SetFilter(TABLE_NAME, "DespatchRef", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                ' Keyed as "OrderID" rather than the property spelling, like the other ...ID
                ' columns further down.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "OrderID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set
            SetFilter(TABLE_NAME, "OrderID", DbType.Int32, Value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set
            SetFilter(TABLE_NAME, "OrderNumber", DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Decimal type and DbType.Decimal must change together; a mismatched DbType would
        ''' describe the parameter differently from the value stored.
        ''' </summary>
        Public Property AllocatedQuantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "AllocatedQuantity", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "AllocatedQuantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property PricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerUnit", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "PricePerUnit", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property Amount(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Amount", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "Amount", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column key uses the spelling "GSTApplicable", with the value stored as
        ''' DbType.Boolean.
        ''' </summary>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicable", False)
            End Get
            Set
            SetFilter(TABLE_NAME, "GSTApplicable", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Typed as Integer with DbType.Int32, unlike AllocatedQuantity, which is Decimal;
        ''' filtering on a fractional dispatched quantity is not possible through this property.
        ''' </summary>
        Public Property DispatchedQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DispatchedQuantity", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "DispatchedQuantity", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property OrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderLineID", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like the other list setters, it targets the single-value column "OrderLineID" and passes
        ''' the plural property name twice as the extra arguments.
        ''' </summary>
        Public WriteOnly Property OrderLineIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set
            SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, Value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductID", 0)
            End Get
            Set
            SetFilter(TABLE_NAME, "ProductID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set
            SetFilter(TABLE_NAME, "ProductID", DbType.Int32, Value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

    End Class

    Partial Public Class FieldNames
        ''' <summary>
        ''' These constants carry the view's column spellings, not the property spellings, e.g.
        ''' DespatchId holds "DespatchID". They match the keys used in FilterArguments and the
        ''' results of GetPropertysFieldName.
        ''' </summary>
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const AllocatedQuantity As String = "AllocatedQuantity"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const Amount As String = "Amount"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const DispatchedQuantity As String = "DispatchedQuantity"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const ProductId As String = "ProductID"
        ''' <summary>
        ''' Lists the same columns in the same order as ListAsDataTable, but unqualified and with no
        ''' WHERE clause. Any caller appending a condition must supply its own WHERE keyword.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " &
            "PurchaseOrderId, " &
            "PurchaseOrderNumber, " &
            "InvoiceNumber, " &
            "InwardsReceiptId, " &
            "InwardsReceiptNumber, " &
            "DespatchID, " &
            "DespatchRef, " &
            "OrderID, " &
            "OrderNumber, " &
            "AllocatedQuantity, " &
            "PricePerUnit, " &
            "Amount, " &
            "GSTApplicable, " &
            "DispatchedQuantity, " &
            "OrderLineID, " &
            "ProductID" &
            " FROM dbo.vw_PurchaseOrderGroupDispatchPacks"
        ''' <summary>
        ''' Builds a new array on each call, in SELECT order, so position i names the column that
        ''' ListAsDataTableColumnIndex value i points to.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PurchaseOrderId, PurchaseOrderNumber, InvoiceNumber, InwardsReceiptId, InwardsReceiptNumber, DespatchId, DespatchRef, OrderId, OrderNumber, AllocatedQuantity, PricePerUnit, Amount, GstApplicable, DispatchedQuantity, OrderLineId, ProductId}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's result. For example, DespatchId = 5
    ''' reads the sixth selected column, DespatchID. Reordering the SELECT without renumbering here
    ''' makes positional reads return the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PurchaseOrderId = 0
        PurchaseOrderNumber = 1
        InvoiceNumber = 2
        InwardsReceiptId = 3
        InwardsReceiptNumber = 4
        DespatchId = 5
        DespatchRef = 6
        OrderId = 7
        OrderNumber = 8
        AllocatedQuantity = 9
        PricePerUnit = 10
        Amount = 11
        GstApplicable = 12
        DispatchedQuantity = 13
        OrderLineId = 14
        ProductId = 15
    End Enum
End Class
