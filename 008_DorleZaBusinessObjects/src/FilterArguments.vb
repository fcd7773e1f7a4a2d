' Builds query filter criteria for order version records. Each property ties one column of the
' order version table to a typed filter entry held by the BaseFilterArguments base class. Setting
' a property calls SetFilter with the column name, its DbType, the value and a comparison
' operator. Reading it calls GetFilterValue with the same table and column plus a fallback suited
' to the type. Several date columns also get a RangeSet method that passes a from/to pair to
' SetDateRange instead of a single comparison. All filter state lives in the base class, so these
' properties add no fields of their own.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class OrderVersion
    Inherits BaseBusinessClass
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The arithOperator parameter only matters to the setter and defaults to "=". Id = 5
        ''' records an equality test, while Id("&gt;") = 5 records a greater-than test on the same
        ''' column. The getter ignores the parameter, so Id("&gt;") and Id() read the same stored
        ''' entry.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads by table and column name only. 0 is the fallback handed to GetFilterValue,
                ' and 0 is also a value a caller could filter on, so the result alone need not
                ' show whether this filter was set.
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "OrderVersionID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The column name string is the only link between this property and the query, so
                ' it must match the table column exactly. The key column is OrderVersionID even
                ' though the property is called Id.
                SetFilter(TABLE_NAME,
                          "OrderVersionID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Follows the same pattern as Id on the OrderID column, so an equality filter here selects
        ''' the version rows that belong to one order.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "OrderID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "CustomerID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "CustomerID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "OrderTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "OrderTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String columns use "" as the getter fallback. The comparison operator is passed through
        ''' to SetFilter unchanged, as for every other type.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME,
                                                 "OrderNumber", "")
            End Get
            Set(value As String)
                ' DbType.AnsiString sends the value as a non-Unicode string parameter, unlike
                ' DbType.String.
                SetFilter(TABLE_NAME,
                          "OrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME,
                                                 "PONumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                          "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VersionNo(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "VersionNo", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "VersionNo", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "OrderStatusID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "OrderStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date columns use Date.MinValue as the getter fallback.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME,
                                               "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' A single DeletedDate filter with "=" compares against one exact date and time
                ' value. Use DeletedDateRangeSet to cover a span instead.
                SetFilter(TABLE_NAME,
                          "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to pair on DeletedDate through SetDateRange rather than one operator.
        ''' Whether the bounds are inclusive is decided by SetDateRange, not here.
        ''' </summary>
        Public Sub DeletedDateRangeSet(
            ByVal fromDate As Date,
            ByVal toDate As Date)
            SetDateRange(TABLE_NAME,
                         "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME,
                                               "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME,
                          "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gives a range filter on creation time, built the same way as the DeletedDate range.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(
            ByVal fromDate As Date,
            ByVal toDate As Date)
            SetDateRange(TABLE_NAME,
                         "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The byte-array column falls back to Nothing rather than an empty array, so check for
        ''' Nothing before reading its length. DbType.Binary passes the value as raw bytes.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME,
                                                 "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME,
                          "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME,
                                               "OrderDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME,
                          "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gives a range filter on OrderDate, built the same way as the other RangeSet methods.
        ''' </summary>
        Public Sub OrderDateRangeSet(
            ByVal fromDate As Date,
            ByVal toDate As Date)
            SetDateRange(TABLE_NAME,
                         "OrderDate", fromDate, toDate)
        End Sub

        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME,
                                               "RequiredDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME,
                          "RequiredDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub RequiredDateRangeSet(
            ByVal fromDate As Date,
            ByVal toDate As Date)
            SetDateRange(TABLE_NAME,
                         "RequiredDate", fromDate, toDate)
        End Sub

        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME,
                                                 "Comment", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                          "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Zero is the fallback. Pairing an operator such as "&gt;" with a value selects
        ''' versions above an amount threshold.
        ''' </summary>
        Public Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME,
                                                  "Amount", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME,
                          "Amount", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' For Boolean filters False doubles as the fallback and as a real filter value.
        ''' </summary>
        Public Property Priced(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME,
                                                  "Priced", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME,
                          "Priced", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDocComment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME,
                                                 "DespatchDocComment", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                          "DespatchDocComment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PromotionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "PromotionId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "PromotionId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GardeLinRequestId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "GardeLinRequestId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "GardeLinRequestId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "MarketId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "MarketId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME,
                                                  "MarketerId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                          "MarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME,
                                                 "PaymentTerms", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                          "PaymentTerms", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME,
                                                 "DeliveryDocketNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                          "DeliveryDocketNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Trade is the last column exposed here. Columns listed in GetOpenRecordSelect such as
        ''' AutoTransfer or CurrencyId have no filter property, so filtering on them means adding
        ''' one that follows this same pattern.
        ''' </summary>
        Public Property Trade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME,
                                                  "Trade", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME,
                          "Trade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

End Class
