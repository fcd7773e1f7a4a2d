' Reads rows of the database view named in TABLE_NAME into DataTables, with optional filters. The
' caller builds a FilterArguments whose properties record column filters through the inherited
' SetFilter, keyed by TABLE_NAME and a column name. ListAsDataTable turns those filters into a
' WHERE clause with Data.CreateWhereFromArrayList, then builds and runs the command with the
' system arguments and transaction captured by the constructor. FieldNames, ToArray and
' ListAsDataTableColumnIndex list the seventeen columns in the same order, and
' GetPropertysFieldName maps member names onto those column names when expressions are translated
' into SQL.
#Region "Imports statements"

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

''' <summary>
''' Each instance is bound to one set of system arguments and one transaction at construction, and
''' every query it runs uses that pair.
''' </summary>
<DataContract()>
Public Class vw_ProductionPlanOrderLineProduct

#Region "Module level variables"
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both Data.CreateCommand and
    ''' Data.ExecuteDataTable in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments	 'Module level Sysargs variable to be available to all methods.
    'Used to store the DB transaction details if this is to be part of a Transaction.
    Private mdbTransaction As System.Data.Common.DbTransaction
#End Region


#Region "Table structure definitions"

    ''' <summary>
    ''' Every filter property below uses this name as its key, and TableName returns it, so it must
    ''' stay equal to the view name used in the SQL text.
    ''' </summary>
    Public Const TABLE_NAME = "vw_ProductionPlanOrderLineProduct"

    ''' <summary>
    ''' Each property stores one column condition through SetFilter with the column name, a DbType
    ''' and a comparison operator, and each getter reads the stored value back with GetFilterValue
    ''' under the same table and column key.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <Torvovia.Interfaces.RadPropertyKey("vw_ProductionPlanOrderLineProduct", "ProductionPlanToOrderLineId")>
        <DisplayName("False")>
        Public Property ProductionPlanToOrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Unlike the other getters, this one passes 0 as a third argument to
                ' GetFilterValue.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductionPlanToOrderLineId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The optional argument picks the operator, so
                ' filter.ProductionPlanToOrderLineId(">") = 10 records a greater-than condition on
                ' this column instead of the default equality.
                SetFilter(TABLE_NAME, "ProductionPlanToOrderLineId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the same column as the single-value property but hands SetFilter a list plus two
        ''' extra name arguments; having no getter, the list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property ProductionPlanToOrderLineIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "ProductionPlanToOrderLineId", System.Data.DbType.Int32, value, arithOperator, "ProductionPlanToOrderLineIds", "ProductionPlanToOrderLineIds")
            End Set
        End Property

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber")
            End Get
            Set(ByVal value As String)
                ' String columns are all sent as DbType.String with the given operator; any
                ' wildcards or formatting are the caller's to supply.
                SetFilter(TABLE_NAME, "OrderNumber", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The date is typed and sent as a string, so its format and how the database compares it
        ''' are up to the caller and the view, not this class.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderDate")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderDate", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "RequiredDate")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "RequiredDate", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LineNumber is text here; ListAsDataTable orders it through dbo.fnSortNumericAlpha, not
        ''' by its raw string value.
        ''' </summary>
        Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LineNumber")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LineNumber", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Product")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GradeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BrandCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OrderUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderUnitTypeCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderUnitTypeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' No default is passed here, so what comes back when no Quantity filter is set
                ' depends on GetFilterValue.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property QtyToRequest(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "QtyToRequest")
            End Get
            Set(ByVal value As Integer)
                ' Sent as DbType.Int32; a value above Integer.MaxValue cannot be stored through
                ' this property.
                SetFilter(TABLE_NAME, "QtyToRequest", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductionPlanId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductionPlanId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductionPlanId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the ProductionPlanId filter, used the same way as
        ''' ProductionPlanToOrderLineIds.
        ''' </summary>
        Public WriteOnly Property ProductionPlanIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "ProductionPlanId", System.Data.DbType.Int32, value, arithOperator, "ProductionPlanIds", "ProductionPlanIds")
            End Set
        End Property

        Public Property Customer(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Customer")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Customer", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Each constant equals the property name of the same name, so GetPropertysFieldName returns
    ''' names unchanged.
    ''' </summary>
    Public Class FieldNames
        Public Const ProductionPlanToOrderLineId As String = "ProductionPlanToOrderLineId"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const OrderDate As String = "OrderDate"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const LineNumber As String = "LineNumber"
        Public Const Product As String = "Product"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const GradeCode As String = "GradeCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const BrandCode As String = "BrandCode"
        Public Const OrderUnitTypeCode As String = "OrderUnitTypeCode"
        Public Const Quantity As String = "Quantity"
        Public Const QtyToRequest As String = "QtyToRequest"
        Public Const ProductionPlanId As String = "ProductionPlanId"
        Public Const Customer As String = "Customer"

        Public Shared Function ToArray() As String()
            ' The order here matches ListAsDataTableColumnIndex and the column order of both
            ' SELECT statements; reorder all of them together or index lookups will read the wrong
            ' column.
            Return {ProductionPlanToOrderLineId, OrderNumber, OrderDate, RequiredDate, LineNumber, vw_ProductionPlanOrderLineProduct.FieldNames.Product, ProduceCode, VarietyCode, GradeCode, ProductSizeCode, HandlingUnitCode, BrandCode, OrderUnitTypeCode, Quantity, QtyToRequest, ProductionPlanId, vw_ProductionPlanOrderLineProduct.FieldNames.Customer}
        End Function

        ''' <summary>
        ''' Same columns and order as ToArray, unqualified and without a WHERE or ORDER BY clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductionPlanToOrderLineId, OrderNumber, OrderDate, RequiredDate, LineNumber, Product, ProduceCode, VarietyCode, GradeCode, ProductSizeCode, HandlingUnitCode, BrandCode, OrderUnitTypeCode, Quantity, QtyToRequest, ProductionPlanId, Customer FROM dbo.vw_ProductionPlanOrderLineProduct"
    End Class

    ''' <summary>
    ''' Indexes into the DataTable returned by ListAsDataTable, e.g.
    ''' row(ListAsDataTableColumnIndex.Quantity) reads column 13; they hold only while the SELECT
    ''' list in that method keeps this order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ProductionPlanToOrderLineId = 0
        OrderNumber = 1
        OrderDate = 2
        RequiredDate = 3
        LineNumber = 4
        Product = 5
        ProduceCode = 6
        VarietyCode = 7
        GradeCode = 8
        ProductSizeCode = 9
        HandlingUnitCode = 10
        BrandCode = 11
        OrderUnitTypeCode = 12
        Quantity = 13
        QtyToRequest = 14
        ProductionPlanId = 15
        Customer = 16
    End Enum
#End Region


    'This function is used when creating the SQL to get the data as when converting the reader into the Properties of this class,
    'we need to convert the property name into the correct DB fieldname
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Matches on the member name alone, ignoring its declaring type, so a member named
        ' "Quantity" yields "Quantity".
        Select Case m.Name
            Case "ProductionPlanToOrderLineId"
                Return FieldNames.ProductionPlanToOrderLineId
            Case "OrderNumber"
                Return FieldNames.OrderNumber
            Case "OrderDate"
                Return FieldNames.OrderDate
            Case "RequiredDate"
                Return FieldNames.RequiredDate
            Case "LineNumber"
                Return FieldNames.LineNumber
            Case "Product"
                Return FieldNames.Product
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "OrderUnitTypeCode"
                Return FieldNames.OrderUnitTypeCode
            Case "Quantity"
                Return FieldNames.Quantity
            Case "QtyToRequest"
                Return FieldNames.QtyToRequest
            Case "ProductionPlanId"
                Return FieldNames.ProductionPlanId
            Case "Customer"
                Return FieldNames.Customer
            Case Else
                ' Any other member, such as TableName, stops translation with
                ' NotSupportedException rather than producing SQL for an unknown column.
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    Public Overrides Function ToString() As String
        ' Returns the class name "vw_ProductionPlanOrderLineProduct" for every instance, never any
        ' row data.
        Return Me.GetType().Name
    End Function

#Region "Helper Properties"

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Builds the SELECT from fixed column text, adds the WHERE derived from filterArgs and a fixed
    ''' sort, and returns the whole result as a DataTable with columns in ListAsDataTableColumnIndex
    ''' order.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim strSelect As String = "SELECT " &
            " dbo.vw_ProductionPlanOrderLineProduct.ProductionPlanToOrderLineId, dbo.vw_ProductionPlanOrderLineProduct.OrderNumber, dbo.vw_ProductionPlanOrderLineProduct.OrderDate, dbo.vw_ProductionPlanOrderLineProduct.RequiredDate," &
            " dbo.vw_ProductionPlanOrderLineProduct.LineNumber, dbo.vw_ProductionPlanOrderLineProduct.Product, dbo.vw_ProductionPlanOrderLineProduct.ProduceCode, dbo.vw_ProductionPlanOrderLineProduct.VarietyCode," &
            " dbo.vw_ProductionPlanOrderLineProduct.GradeCode, dbo.vw_ProductionPlanOrderLineProduct.ProductSizeCode, dbo.vw_ProductionPlanOrderLineProduct.HandlingUnitCode, dbo.vw_ProductionPlanOrderLineProduct.BrandCode," &
            " dbo.vw_ProductionPlanOrderLineProduct.OrderUnitTypeCode, dbo.vw_ProductionPlanOrderLineProduct.Quantity, dbo.vw_ProductionPlanOrderLineProduct.QtyToRequest," &
            " dbo.vw_ProductionPlanOrderLineProduct.ProductionPlanId, dbo.vw_ProductionPlanOrderLineProduct.Customer" &
            " FROM dbo.vw_ProductionPlanOrderLineProduct"
        Dim strWhere As String = String.Empty
        ' Stays empty; passed to CreateCommand only because its signature takes a GROUP BY part.
        Dim strGroupBy As String = String.Empty
        ' Rows sort by Customer, then OrderDate, then the value of dbo.fnSortNumericAlpha over
        ' LineNumber; the explicit ASC covers only that last key, and the first two use the SQL
        ' default ascending order.
        Dim strOrderBy As String = " ORDER BY Customer, OrderDate, dbo.fnSortNumericAlpha(LineNumber) ASC"

        ' The same filterArgs also go to CreateCommand, which lets the command receive the filter
        ' values alongside this WHERE text.
        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable returns, while the
            ' returned DataTable stays usable after that.
            Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using
        Catch ex As Exception
            ' Callers get a plain Exception with only the message text; the original exception
            ' type, stack trace and inner exception are not carried over.
            Throw New Exception(ex.Message)
        End Try

    End Function


#Region "New Insert Update and Delete procedures"

    ''' <summary>
    ''' Both arguments are kept for the life of the object; every ListAsDataTable call on this
    ''' instance runs with this transaction, so the transaction must still be open while the
    ''' instance is used.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


#End Region


End Class
