' Builds typed query filters and column-name constants for order lines. FilterArguments wraps the
' base filter store: each property setter hands SetFilter the OrderLine table, a column name, the
' matching DbType, the value and a comparison operator, and each getter reads the stored value
' back through GetFilterValue. Because the operator is an optional property parameter, callers
' write args.Quantity(">=") = 5D, or just args.OrderId = 7 for equality. FieldNames holds the same
' column names as constants, plus a SELECT over all 24 columns and the same list as an array, in
' matching order.
Imports DorleZa.Interfaces
Imports Torvovia.Core

Partial Public Class OrderLine
    Inherits BaseBusinessClass
    Implements IAllocationOrderLine
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Write-only, so a list of ids can be set for OrderLineID but not read back. The whole
        ''' list goes to SetFilter with the Int32 type, and the operator defaults to "=", as it does
        ''' for every property here.
        ''' </summary>
        WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(OrderLine.TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' FacilityIds and FacilityId further down both target the FacilityId column, one with a
        ''' list and one with a single Integer. The new empty list passed to GetFilterValue also
        ''' fixes the inferred return type as List(Of Integer).
        ''' </summary>
        Property FacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "FacilityId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(OrderLine.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The getter ignores arithOperator; only the setter uses it. The literal 0 passed to
        ''' GetFilterValue makes the generic call infer Integer, and 0D, "", False and Date.MinValue
        ''' do the same for the Decimal, String, Boolean and Date properties below.
        ''' </summary>
        Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "OrderLineID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The column name comes from OrderLine.DISPLAY_FIELDNAME rather than a literal. The value
        ''' is typed AnsiString, the non-Unicode string DbType, as Comments is too.
        ''' </summary>
        Property LineNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, OrderLine.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(OrderLine.TABLE_NAME, OrderLine.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "ProductID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Worked case: args.Quantity("&gt;") = 10D reaches SetFilter as table OrderLine, column
        ''' "Quantity", DbType.Decimal, value 10D, operator "&gt;".
        ''' </summary>
        Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(OrderLine.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Property OrderUnitTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "OrderUnitTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property PricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "PricePerUnit", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(OrderLine.TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' A single-date comparison on DeletedDate. The constructor also registers a default
        ''' parameter on this same column.
        ''' </summary>
        Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(OrderLine.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Rather than one value and one operator, this passes both bounds to SetDateRange for the
        ''' column. CreatedDateTimeRangeSet and PackDateRangeSet follow the same pattern.
        ''' </summary>
        Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(OrderLine.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(OrderLine.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(OrderLine.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Nothing carries no type, so the generic argument Of Byte() has to be written out here.
        ''' In the other getters the default literal lets the compiler infer it. The value is sent
        ''' as DbType.Binary.
        ''' </summary>
        Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(OrderLine.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(OrderLine.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Property Amount(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "Amount", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(OrderLine.TABLE_NAME, "Amount", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "DespatchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The column string is "GSTApplicable", which differs in case from the property name. It
        ''' must match the column spelling, as FieldNames.GstApplicable does.
        ''' </summary>
        Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "GSTApplicable", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(OrderLine.TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Property IndicativePricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "IndicativePricePerUnit", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(OrderLine.TABLE_NAME, "IndicativePricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property PackDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "PackDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(OrderLine.TABLE_NAME, "PackDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Sub PackDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(OrderLine.TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub
        Property RequestLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "RequestLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "RequestLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property SubCustomerId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "SubCustomerId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "SubCustomerId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property OrderedProductOrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "OrderedProductOrderLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "OrderedProductOrderLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property IsOrderedProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "IsOrderedProduct", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(OrderLine.TABLE_NAME, "IsOrderedProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Property Comments(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "Comments", "")
            End Get
            Set(ByVal value As String)
                SetFilter(OrderLine.TABLE_NAME, "Comments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is the single-value counterpart of FacilityIds and writes to the same "FacilityId"
        ''' column.
        ''' </summary>
        Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property ExternalLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "ExternalLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderLine.TABLE_NAME, "ExternalLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The property name PoLineQuantity maps to the column "POLineQuantity", matching the
        ''' FieldNames constant.
        ''' </summary>
        Property PoLineQuantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(OrderLine.TABLE_NAME, "POLineQuantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(OrderLine.TABLE_NAME, "POLineQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Running this in the constructor means each new FilterArguments already holds the base
        ''' class's DeletedDate parameter before any property is set.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(OrderLine.TABLE_NAME, "DeletedDate")
        End Sub
    End Class
    Public Class FieldNames
        ''' <summary>
        ''' Id and OrderLineId are two names for the same column, "OrderLineID".
        ''' </summary>
        Public Const Id As String = "OrderLineID"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const LineNumber As String = "LineNumber"
        Public Const OrderId As String = "OrderID"
        Public Const ProductId As String = "ProductID"
        Public Const Quantity As String = "Quantity"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Amount As String = "Amount"
        Public Const DespatchId As String = "DespatchId"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const IndicativePricePerUnit As String = "IndicativePricePerUnit"
        Public Const SupplierId As String = "SupplierId"
        Public Const PackDate As String = "PackDate"
        Public Const RequestLineId As String = "RequestLineId"
        Public Const SubCustomerId As String = "SubCustomerId"
        Public Const OrderedProductOrderLineId As String = "OrderedProductOrderLineId"
        Public Const IsOrderedProduct As String = "IsOrderedProduct"
        Public Const Comments As String = "Comments"
        Public Const FacilityId As String = "FacilityId"
        Public Const ExternalLineId As String = "ExternalLineId"
        Public Const PoLineQuantity As String = "POLineQuantity"

        ''' <summary>
        ''' Names all 24 columns explicitly, in the same order as ToArray. It has no WHERE or ORDER
        ''' BY clause, so on its own it returns every row of [dbo].[OrderLine].
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OrderLineID, LineNumber, OrderID, ProductID, Quantity, OrderUnitTypeID, " & _
                                  "PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GSTApplicable, " & _
                                  "IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, " & _
                                  "IsOrderedProduct, Comments, FacilityId, ExternalLineId, POLineQuantity FROM [dbo].[OrderLine]"

        ''' <summary>
        ''' Returns a new array on each call, so a caller can change it without affecting others.
        ''' The first two entries are literals, and the rest resolve to the constants above because
        ''' the code sits inside FieldNames. A new column should go in at the same position here and
        ''' in OpenRecordSelect to keep the two lists matching.
        ''' </summary>
        Shared Function ToArray() As String()
            Return New String() {"OrderLineID", "LineNumber", OrderId, ProductId, Quantity, OrderUnitTypeId, _
                                  PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GstApplicable, _
                                  IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, _
                                  IsOrderedProduct, Comments, FacilityId, ExternalLineId, PoLineQuantity}
        End Function
    End Class
End Class
