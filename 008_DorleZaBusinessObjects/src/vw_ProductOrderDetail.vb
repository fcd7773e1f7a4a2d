' Reads rows from dbo.vw_ProductOrderDetail into a DataTable and provides typed filters for that
' query. An instance holds the system arguments and the database transaction given to its
' constructor. ListAsDataTable builds a SELECT of every column named in FieldNames and gets a
' WHERE clause from a FilterArguments object through Torvovia.Core.Data. It then runs the command
' with the stored arguments and transaction. The SELECT column order, FieldNames.ToArray,
' OpenRecordSelect and ListAsDataTableColumnIndex all list the same nineteen columns in the same
' order, so they must change together.
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Torvovia.Core
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports System.Data

'generated class for table: vw_ProductOrderDetail

<DataContract()> _
Public Class vw_ProductOrderDetail
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to every Torvovia.Core.Data call in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed to both CreateCommand and ExecuteDataTable, so building and running the command
    ''' receive the same transaction object.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Qualifies every selected column and keys every filter in FilterArguments. The FROM clauses
    ''' in ListAsDataTable and OpenRecordSelect spell the name out literally, so renaming needs
    ''' edits there too.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ProductOrderDetail"

    ''' <summary>
    ''' Matches the member only by its Name string, so a member of any type with a matching name is
    ''' accepted. NameOf yields the constant's identifier, while the return is the constant's value.
    ''' For example, a member named PoNumber returns "PONumber" and one named OrderUnitTypeId
    ''' returns "OrderUnitTypeID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case NameOf(FieldNames.OrderId)
                Return FieldNames.OrderId
            Case NameOf(FieldNames.OrderNumber)
                Return FieldNames.OrderNumber
            Case NameOf(FieldNames.PoNumber)
                Return FieldNames.PoNumber
            Case NameOf(FieldNames.CustomerCode)
                Return FieldNames.CustomerCode
            Case NameOf(FieldNames.CustomerDescription)
                Return FieldNames.CustomerDescription
            Case NameOf(FieldNames.OrderDate)
                Return FieldNames.OrderDate
            Case NameOf(FieldNames.RequiredDate)
                Return FieldNames.RequiredDate
            Case NameOf(FieldNames.Comment)
                Return FieldNames.Comment
            Case NameOf(FieldNames.ProductCode)
                Return FieldNames.ProductCode
            Case NameOf(FieldNames.ProductDescription)
                Return FieldNames.ProductDescription
            Case NameOf(FieldNames.OrderQty)
                Return FieldNames.OrderQty
            Case NameOf(FieldNames.OrderUnitTypeId)
                Return FieldNames.OrderUnitTypeId
            Case NameOf(FieldNames.OrderLineId)
                Return FieldNames.OrderLineId
            Case NameOf(FieldNames.ProductId)
                Return FieldNames.ProductId
            Case NameOf(FieldNames.FilledQty)
                Return FieldNames.FilledQty
            Case NameOf(FieldNames.OrderTimeStamp)
                Return FieldNames.OrderTimeStamp
            Case NameOf(FieldNames.OrderLineTimeStamp)
                Return FieldNames.OrderLineTimeStamp
            Case NameOf(FieldNames.PackJobId)
                Return FieldNames.PackJobId
            Case NameOf(FieldNames.PackjobProductId)
                Return FieldNames.PackjobProductId
            ' Every other name throws, including the plural list properties such as OrderIds,
            ' because they have no case here.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type name, so it returns "vw_ProductOrderDetail" for this class and a
    ''' subclass's own name for a subclass.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns one row per matching record, with columns in the order of
    ''' ListAsDataTableColumnIndex. filterArgs is used twice: once to build the WHERE text, and
    ''' again by CreateCommand together with that text.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Both stay empty and are passed as they are, so the query adds no sorting or grouping of
        ' its own.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        ' Each column is qualified with schema and table. The first step gives "SELECT
        ' dbo.vw_ProductOrderDetail.OrderID", and each later step appends ",
        ' dbo.vw_ProductOrderDetail.<column>" using the FieldNames value.
        Dim sqlString As String = "SELECT  dbo." & TABLE_NAME & "." & FieldNames.OrderId
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.OrderNumber
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.PoNumber
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.CustomerCode
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.CustomerDescription
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.OrderDate
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.RequiredDate
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.Comment
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.ProductCode
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.ProductDescription
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.OrderQty
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.OrderUnitTypeId
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.OrderLineId
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.ProductId
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.FilledQty
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.OrderTimeStamp
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.OrderLineTimeStamp
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.PackJobId
        sqlString &= ", dbo." & TABLE_NAME & "." & FieldNames.PackjobProductId
        ' Literal name rather than TABLE_NAME; it must stay in step with the constant used to
        ' qualify the columns above.
        sqlString &= " FROM dbo.vw_ProductOrderDetail"
        ' Built outside the Try, so an exception raised while creating the WHERE text reaches the
        ' caller with its own type rather than being rewrapped below.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            Dim ds As DataTable
            ' The Using block disposes the command once ExecuteDataTable has returned the filled
            ' table, so the table outlives the command.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlString, sWhere, orderBy, groupBy)
                ds = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return ds
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message; the
            ' original exception type and stack are not attached.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both arguments as given, with no checks; every later ListAsDataTable call uses them.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Collects typed filter values for this view. Each setter calls SetFilter with TABLE_NAME, the
    ''' column's FieldNames value, a DbType and the operator argument, which defaults to "=". Each
    ''' getter reads back through GetFilterValue with a type-specific default.
    ''' </summary>
    <DefaultMember("OrderId")> _
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' These two attributes appear only on OrderId in this class.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, FieldNames.OrderId)> _
        Public Shadows Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for the same OrderID column. It passes the whole list to SetFilter,
        ''' tagged with the name "OrderIds" twice, so a list filter cannot be read back through this
        ''' class.
        ''' </summary>
        Public Shadows WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, NameOf(OrderIds), NameOf(OrderIds))
            End Set
        End Property

        ''' <summary>
        ''' String filters return String.Empty from the getter when nothing has been set for the
        ''' column.
        ''' </summary>
        Public Shadows Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Shadows Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Shadows Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Shadows Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Unset date filters read back as Date.MinValue. Values are sent as DbType.DateTime.
        ''' </summary>
        Public Shadows Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.OrderDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds to SetDateRange for the OrderDate column in one call, rather than
        ''' setting them one at a time through the OrderDate property.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
        End Sub

        Public Shadows Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.RequiredDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as OrderDateRangeSet, applied to the RequiredDate column.
        ''' </summary>
        Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)
        End Sub

        Public Shadows Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Comment, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Shadows Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Shadows Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters read back as Decimal.Zero when unset and are sent as DbType.Decimal.
        ''' </summary>
        Public Shadows Property OrderQty(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.OrderQty, Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.OrderQty, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Shadows Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderUnitTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for OrderUnitTypeID, tagged "OrderUnitTypeIds"; like the other list setters it
        ''' has no getter.
        ''' </summary>
        Public Shadows WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator, NameOf(OrderUnitTypeIds), NameOf(OrderUnitTypeIds))
            End Set
        End Property

        Public Shadows Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderLineId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for OrderLineID, tagged "OrderLineIds".
        ''' </summary>
        Public Shadows WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator, NameOf(OrderLineIds), NameOf(OrderLineIds))
            End Set
        End Property

        Public Shadows Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for the ProductId column, tagged "ProductIds".
        ''' </summary>
        Public Shadows WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, NameOf(ProductIds), NameOf(ProductIds))
            End Set
        End Property


        ''' <summary>
        ''' Decimal filter on FilledQty, with the same Decimal.Zero default as OrderQty.
        ''' </summary>
        Public Shadows Property FilledQty(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.FilledQty, Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.FilledQty, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Byte array filters read back as Nothing when unset and are sent as DbType.Binary.
        ''' </summary>
        Public Shadows Property OrderTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.OrderTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.OrderTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same binary handling as OrderTimeStamp, applied to the OrderLineTimeStamp column.
        ''' </summary>
        Public Shadows Property OrderLineTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.OrderLineTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.OrderLineTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on PackJobID, returning 0 when unset.
        ''' </summary>
        Public Shadows Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackJobId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PackJobID, tagged "PackJobIds".
        ''' </summary>
        Public Shadows WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator, NameOf(PackJobIds), NameOf(PackJobIds))
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on the PackjobProductId column, returning 0 when unset.
        ''' </summary>
        Public Shadows Property PackjobProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackjobProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackjobProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PackjobProductId, tagged "PackjobProductIds".
        ''' </summary>
        Public Shadows WriteOnly Property PackjobProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackjobProductId, DbType.Int32, value, arithOperator, NameOf(PackjobProductIds), NameOf(PackjobProductIds))
            End Set
        End Property

        ''' <summary>
        ''' A new instance holds no filters; ListAsDataTable builds its WHERE clause only from
        ''' filters set afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    ''' <summary>
    ''' The constant values are the column names written into SQL, and their casing sometimes
    ''' differs from the identifiers. OrderId maps to "OrderID" and PoNumber to "PONumber", while
    ''' ProductId and PackjobProductId keep their identifier spelling.
    ''' </summary>
    Public Class FieldNames
        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const OrderDate As String = "OrderDate"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const Comment As String = "Comment"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const OrderQty As String = "OrderQty"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const ProductId As String = "ProductId"
        Public Const FilledQty As String = "FilledQty"
        Public Const OrderTimeStamp As String = "OrderTimeStamp"
        Public Const OrderLineTimeStamp As String = "OrderLineTimeStamp"
        Public Const PackJobId As String = "PackJobID"
        Public Const PackjobProductId As String = "PackjobProductId"

        ''' <summary>
        ''' Dim names(18) sets the upper bound, giving 19 slots. Indexes 0 through 18 match
        ''' ListAsDataTableColumnIndex, so names(CInt(ListAsDataTableColumnIndex.OrderQty)) is
        ''' "OrderQty".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim names(18) As String
            names(0) = OrderId
            names(1) = OrderNumber
            names(2) = PoNumber
            names(3) = CustomerCode
            names(4) = CustomerDescription
            names(5) = OrderDate
            names(6) = RequiredDate
            names(7) = Comment
            names(8) = ProductCode
            names(9) = ProductDescription
            names(10) = OrderQty
            names(11) = OrderUnitTypeId
            names(12) = OrderLineId
            names(13) = ProductId
            names(14) = FilledQty
            names(15) = OrderTimeStamp
            names(16) = OrderLineTimeStamp
            names(17) = PackJobId
            names(18) = PackjobProductId
            Return names
        End Function
        ''' <summary>
        ''' Compile-time SELECT with unqualified column names, in the same order as
        ''' ListAsDataTable's query, and with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & FieldNames.OrderId _
            & ", " & FieldNames.OrderNumber _
            & ", " & FieldNames.PoNumber _
            & ", " & FieldNames.CustomerCode _
            & ", " & FieldNames.CustomerDescription _
            & ", " & FieldNames.OrderDate _
            & ", " & FieldNames.RequiredDate _
            & ", " & FieldNames.Comment _
            & ", " & FieldNames.ProductCode _
            & ", " & FieldNames.ProductDescription _
            & ", " & FieldNames.OrderQty _
            & ", " & FieldNames.OrderUnitTypeId _
            & ", " & FieldNames.OrderLineId _
            & ", " & FieldNames.ProductId _
            & ", " & FieldNames.FilledQty _
            & ", " & FieldNames.OrderTimeStamp _
            & ", " & FieldNames.OrderLineTimeStamp _
            & ", " & FieldNames.PackJobId _
            & ", " & FieldNames.PackjobProductId _
            & " FROM dbo.vw_ProductOrderDetail"
    End Class

    ''' <summary>
    ''' Positions of the columns returned by ListAsDataTable. OrderId is 0 and each later member
    ''' counts up by one, so OrderQty is 10 and PackjobProductId is 18, the last of the 19 selected
    ''' columns.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        OrderId = 0
        OrderNumber
        PoNumber
        CustomerCode
        CustomerDescription
        OrderDate
        RequiredDate
        Comment
        ProductCode
        ProductDescription
        OrderQty
        OrderUnitTypeId
        OrderLineId
        ProductId
        FilledQty
        OrderTimeStamp
        OrderLineTimeStamp
        PackJobId
        PackjobProductId
    End Enum

End Class
