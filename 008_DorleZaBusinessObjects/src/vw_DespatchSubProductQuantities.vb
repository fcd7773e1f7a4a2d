' Reads rows of the database view dbo.vw_DespatchSubProductQuantities, which pairs despatch and
' order-line identifiers with product, parent product, price, quantity and batch values. A caller
' fills a FilterArguments instance with column conditions and passes it to ListAsDataTable on an
' instance built with system arguments and a transaction. The shared Torvovia.Core.Data helpers
' turn those conditions into a WHERE clause and a command, then return a DataTable. FieldNames,
' ListAsDataTableColumnIndex and both SELECT lists keep the same ten columns in the same order, so
' column positions in the returned table line up with the enum. GetPropertysFieldName translates
' property names into the view's column spelling.
Imports System.Runtime.CompilerServices

<System.Runtime.Serialization.DataContract>
Public Class vw_DespatchSubProductQuantities

    ''' <summary>
    ''' Connection context handed to every Torvovia.Core.Data call in ListAsDataTable; set only by
    ''' the constructor.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Passed along with the command and the execution call, so reads run under whichever
    ''' transaction the caller supplied at construction.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' View name used as the table key in every filter attribute and every GetFilterValue and
    ''' SetFilter call below.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchSubProductQuantities"

    ''' <summary>
    ''' Maps a member to the view column it reads; only casing ever differs. For example, DespatchId
    ''' gives DespatchID and OrderLineId gives OrderLineID, while the other eight names come back
    ''' unchanged.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "DespatchId" : Return "DespatchID"
            Case "OrderLineId" : Return "OrderLineID"
            Case "LineNumber" : Return "LineNumber"
            Case "PricePerUnit" : Return "PricePerUnit"
            Case "ParentProductId" : Return "ParentProductId"
            Case "ProductId" : Return "ProductId"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductDescription" : Return "ProductDescription"
            Case "Quantity" : Return "Quantity"
            Case "BatchId" : Return "BatchId"

            ' Any member outside the ten mapped ones, including TableName or ToString, throws
            ' instead of returning a guess. A new column must be added here as well before it can
            ' be used this way.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the class name, vw_DespatchSubProductQuantities, never any field values.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Each property below passes the view name, a column name, a DbType, the value and
    ''' arithOperator to SetFilter, with the operator defaulting to "=". For example, setting
    ''' ProductId("&gt;") = 5 hands ProductId, DbType.Int32, 5 and "&gt;" to SetFilter.
    ''' </summary>
    <Reflection.DefaultMember("DespatchId")>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DespatchID")>
        Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads back under the same table and column names that the setter writes; the
                ' arithOperator argument plays no part when reading.
                Return GetFilterValue(Of Integer)(vw_DespatchSubProductQuantities.TABLE_NAME, "DespatchID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of DespatchId: the whole list goes to SetFilter against the same DespatchID
        ''' column, with the name DespatchIds given twice. It is write-only, so a list condition
        ''' cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "OrderLineID")>
        Property OrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSubProductQuantities.TABLE_NAME, "OrderLineID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property OrderLineIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

        ''' <summary>
        ''' LineNumber is filtered as text (DbType.String), not as a number, so its value and any
        ''' comparison operator apply to a string.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "LineNumber")>
        Property LineNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSubProductQuantities.TABLE_NAME, "LineNumber", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "LineNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The decimal property pairs with DbType.Decimal, so the price value keeps its fractional
        ''' part when handed to SetFilter.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PricePerUnit")>
        Property PricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_DespatchSubProductQuantities.TABLE_NAME, "PricePerUnit", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ParentProductId")>
        Property ParentProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSubProductQuantities.TABLE_NAME, "ParentProductId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "ParentProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ParentProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "ParentProductId", DbType.Int32, value, arithOperator, "ParentProductIds", "ParentProductIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ProductId")>
        Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSubProductQuantities.TABLE_NAME, "ProductId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ProductCode")>
        Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSubProductQuantities.TABLE_NAME, "ProductCode", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ProductDescription")>
        Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSubProductQuantities.TABLE_NAME, "ProductDescription", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Quantity")>
        Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSubProductQuantities.TABLE_NAME, "Quantity", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "BatchId")>
        Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSubProductQuantities.TABLE_NAME, "BatchId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern as DespatchIds, applied to BatchId. No list form exists for
        ''' LineNumber, PricePerUnit, ProductCode, ProductDescription or Quantity.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchSubProductQuantities.TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        Public Sub New()
            'NOP
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants in the view's own spelling. Keep them in step with
    ''' GetPropertysFieldName, the enum below and both SELECT statements when a column changes.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const LineNumber As String = "LineNumber"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const ParentProductId As String = "ParentProductId"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const Quantity As String = "Quantity"
        Public Const BatchId As String = "BatchId"
        ''' <summary>
        ''' Unqualified column list in the same order as ToArray and ListAsDataTableColumnIndex.
        ''' ListAsDataTable does not use it and builds its own qualified SELECT instead.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, OrderLineID, LineNumber, PricePerUnit, ParentProductId, ProductId, ProductCode, ProductDescription, Quantity, BatchId FROM dbo.vw_DespatchSubProductQuantities"

        Public Shared Function ToArray() As String()
            Return New String() {DespatchId, OrderLineId, LineNumber, PricePerUnit, ParentProductId, ProductId, ProductCode, ProductDescription, Quantity, BatchId}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable returned by ListAsDataTable, following
    ''' its SELECT order. For example, Quantity = 8 reads the ninth column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        DespatchId = 0
        OrderLineId = 1
        LineNumber = 2
        PricePerUnit = 3
        ParentProductId = 4
        ProductId = 5
        ProductCode = 6
        ProductDescription = 7
        Quantity = 8
        BatchId = 9
    End Enum

    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Both groupby and orderby stay empty, so this method supplies no GROUP BY or ORDER BY
        ' text to CreateCommand.
        Dim groupby As String = String.Empty
        Dim orderby As String = String.Empty
        ' Columns are qualified with the view name and listed in enum order, so result columns can
        ' be indexed by ListAsDataTableColumnIndex.
        Dim selectStatement As String = "SELECT  dbo.vw_DespatchSubProductQuantities.DespatchID, dbo.vw_DespatchSubProductQuantities.OrderLineID, dbo.vw_DespatchSubProductQuantities.LineNumber, dbo.vw_DespatchSubProductQuantities.PricePerUnit, dbo.vw_DespatchSubProductQuantities.ParentProductId, dbo.vw_DespatchSubProductQuantities.ProductId, dbo.vw_DespatchSubProductQuantities.ProductCode, dbo.vw_DespatchSubProductQuantities.ProductDescription, dbo.vw_DespatchSubProductQuantities.Quantity, dbo.vw_DespatchSubProductQuantities.BatchId FROM dbo.vw_DespatchSubProductQuantities"
        ' The same filterArgs is used twice: here to build the WHERE text, and again inside
        ' CreateCommand.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim results As DataTable
        Try
            ' The command is disposed as soon as the table has been filled. The DataTable outlives
            ' it and is returned to the caller.
            Using command As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereClause, groupby, orderby)
                results = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
            Return results
        Catch ex As System.Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are kept for the object's lifetime and reused by every ListAsDataTable call.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
