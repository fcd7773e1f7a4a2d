' Holds typed filter criteria for the custom label data view. Each property reads and writes the
' filter for one column through the inherited GetFilterValue and SetFilter, keyed by TABLE_NAME
' and a column name written as a string. Setters take an optional comparison operator as the
' property argument, which defaults to "=". They pass a DbType that matches the property's .NET
' type: AnsiString, Int32, Decimal or DateTime. Date columns also get a RangeSet method that hands
' a from/to pair to SetDateRange, and no state is kept in this part of the class, so a getter only
' sees what was stored in the base class under the same table and column key.
#Region "Imports"

Imports Torvovia.Core
Imports DorleZa.DapperObjects.BaseParameters
Imports DorleZa.DapperObjects
Imports Torvovia.Interfaces

#End Region

Partial Public Class vw_CustomLabelData

#Region "Filter Arguments"

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Properties"


        ''' <summary>
        ''' Text column filtered as DbType.AnsiString, the non-Unicode string parameter type in
        ''' System.Data. A caller picks an operator other than "=" by writing it as the argument,
        ''' for example filter.PrintingStation("&lt;&gt;") = "A", which reaches SetFilter as the
        ''' value "A" with the operator "&lt;&gt;".
        ''' </summary>
        Public Property PrintingStation(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter passes TABLE_NAME, the column text and "" to GetFilterValue(Of
                ' String). The operator argument plays no part here, so PrintingStation("<>") and
                ' PrintingStation() read the same stored filter.
                Return GetFilterValue(Of String)(TABLE_NAME, "PrintingStation", "")
            End Get
            Set(ByVal value As String)
                ' The column literal here must match the getter's literal character for character,
                ' or a value written through this setter cannot be read back through the same
                ' property.
                SetFilter(TABLE_NAME, "PrintingStation", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' DateTime filter. The Nothing passed to GetFilterValue as the third argument is turned by
        ''' VB into DateTime's default value, DateTime.MinValue, because DateTime is a value type
        ''' and cannot hold a null.
        ''' </summary>
        Public Property GerminationDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "GerminationDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                ' An operator argument turns a single date into an open bound, for example
                ' GerminationDate(">=") = startDate. A closed interval goes through
                ' GerminationDateRangeSet instead.
                SetFilter(TABLE_NAME, "GerminationDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Both bounds of the GerminationDate range go to SetDateRange in one call, with fromDate
        ''' first and toDate second. Nothing here checks their order, so swapped arguments reach
        ''' SetDateRange swapped.
        ''' </summary>
        Public Sub GerminationDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "GerminationDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Despite its name, this column is typed String and filtered as AnsiString rather than
        ''' DateTime. As a result it has no RangeSet method, and values must be given in whatever
        ''' text form the column holds.
        ''' </summary>
        Public Property SeedBatchPlantingDatePutOut(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeedBatchPlantingDatePutOut", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SeedBatchPlantingDatePutOut", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same DateTime pattern as GerminationDate: the getter passes Nothing, and the setter tags
        ''' the value DbType.DateTime and forwards the operator unchanged.
        ''' </summary>
        Public Property SeedingDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "SeedingDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "SeedingDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Keyed by "SeedingDate", the same column text the SeedingDate property uses, so the
        ''' single-value setter and the range setter both act on one column.
        ''' </summary>
        Public Sub SeedingDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "SeedingDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Integer filter sent as DbType.Int32. For example, QuantityPutOut("&gt;") = 0 hands the
        ''' operator "&gt;" and the value 0 to SetFilter for the column QuantityPutOut.
        ''' </summary>
        Public Property QuantityPutOut(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "QuantityPutOut", 0)
            End Get
            Set(ByVal value As Integer)
                ' Because the property type is Integer, fractional quantities cannot be expressed
                ' here; a Decimal value given by a caller is converted to Integer before it
                ' reaches SetFilter.
                SetFilter(TABLE_NAME, "QuantityPutOut", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Separate column from QuantityPutOut, so filtering on one leaves the other untouched
        ''' unless both setters are called.
        ''' </summary>
        Public Property QuantitySeeded(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "QuantitySeeded", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "QuantitySeeded", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Plain text filter on PutOutBy. The getter passes "" as its third argument, like every
        ''' String property in this class.
        ''' </summary>
        Public Property PutOutBy(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PutOutBy", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PutOutBy", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the area name. It is keyed by its own column literal, apart from
        ''' PrintingStation, so each of the two columns is set independently.
        ''' </summary>
        Public Property PrintingStationAreaName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PrintingStationAreaName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PrintingStationAreaName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime filter with a matching PackJobOrderDateRangeSet below, and both are keyed by
        ''' the literal "PackJobOrderDate".
        ''' </summary>
        Public Property PackJobOrderDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "PackJobOrderDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "PackJobOrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range counterpart of PackJobOrderDate; fromDate and toDate go to SetDateRange in that
        ''' order.
        ''' </summary>
        Public Sub PackJobOrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackJobOrderDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Another DateTime column with its own range method, following the same
        ''' getter/setter/range trio as the other date columns.
        ''' </summary>
        Public Property PackJobOrderRequiredBy(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "PackJobOrderRequiredBy", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "PackJobOrderRequiredBy", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Keyed by "PackJobOrderRequiredBy", matching the property above, so the range and
        ''' single-value forms target the same column.
        ''' </summary>
        Public Sub PackJobOrderRequiredByRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackJobOrderRequiredBy", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The room code and the room description below are separate columns, so a filter on one
        ''' does not constrain the other.
        ''' </summary>
        Public Property SeedBatchRoomCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeedBatchRoomCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SeedBatchRoomCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SeedBatchRoomDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeedBatchRoomDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SeedBatchRoomDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text filter sent as AnsiString. Like every String property here, the operator defaults
        ''' to "=" when the argument is left out.
        ''' </summary>
        Public Property SeedBatchPlantingTable(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeedBatchPlantingTable", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SeedBatchPlantingTable", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Single-value filter on PackrunId. The write-only PackrunIds below sets the same
        ''' "PackrunId" column from a list.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only, since no getter reads a list back. It targets the same "PackrunId" column as
        ''' PackrunId and still passes DbType.Int32, the column's type, although the value is a
        ''' List(Of Integer). It also passes two extra "PackrunIds" arguments that the single-value
        ''' setters do not supply.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The operator argument is forwarded as given, with "=" as its default, just as
                ' for single values.
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
        ''' <summary>
        ''' Text filter on ProductionArea, keyed by its own literal, separate from
        ''' PrintingStationAreaName.
        ''' </summary>
        Public Property ProductionArea(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductionArea", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductionArea", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The Orderline code/description properties that follow come in pairs. Each member of a
        ''' pair is keyed by its own literal, so setting a code never fills in the matching
        ''' description.
        ''' </summary>
        Public Property OrderlineProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Handling unit code; its description is filtered separately by the next property.
        ''' </summary>
        Public Property OrderlineHandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineHandlingUnitCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineHandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineHandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineHandlingUnitDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineHandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Grade code, read and written under the same "OrderlineGradeCode" literal.
        ''' </summary>
        Public Property OrderlineGradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineGradeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineGradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineGradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineGradeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineGradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineSizeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineSizeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Produce code paired with OrderlineProduceDescription below. Both are AnsiString text
        ''' filters.
        ''' </summary>
        Public Property OrderlineProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineProduceCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineProduceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineVarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineVarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Pack type code; the same literal appears in both the getter and the setter, so the
        ''' filter round-trips.
        ''' </summary>
        Public Property OrderlinePackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlinePackTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlinePackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlinePackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlinePackTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlinePackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineBrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineBrandCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineBrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineBrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineBrandDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineBrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineColourCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineColourCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineColourDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineColourDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Free-text label column filtered as AnsiString. Any operator text is passed through to
        ''' SetFilter without being checked here.
        ''' </summary>
        Public Property OrderlineCustomLabelText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineCustomLabelText", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineCustomLabelText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text filter on OrderlineLargeText, following the same String pattern as the columns
        ''' above.
        ''' </summary>
        Public Property OrderlineLargeText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineLargeText", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineLargeText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineGrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineGrowingMethodCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineGrowingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineGrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineGrowingMethodDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineGrowingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The column literal here is "OrderlineTCE", which is cased differently from the property
        ''' name. The literal, not the property name, is the key, and the getter and setter both use
        ''' "OrderlineTCE", so they agree with each other.
        ''' </summary>
        Public Property OrderlineTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' VB widens the integer literal 0 to Decimal, so the third argument arrives as 0D
                ' for GetFilterValue(Of Decimal).
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "OrderlineTCE", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Sent as DbType.Decimal, which keeps fractional values such as 1.5 exact instead
                ' of rounding them to a binary floating-point value.
                SetFilter(TABLE_NAME, "OrderlineTCE", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter on weight, with the same 0 literal and the same DbType.Decimal handling
        ''' as OrderlineTce.
        ''' </summary>
        Public Property OrderlineWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "OrderlineWeight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "OrderlineWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Integer count sent as DbType.Int32. For example, OrderlineCount("&gt;=") = 10 forwards
        ''' "&gt;=" and 10.
        ''' </summary>
        Public Property OrderlineCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderlineCount", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderlineCount", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text filter on the label product text, which is separate from the product code and
        ''' description columns.
        ''' </summary>
        Public Property OrderlineLabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineLabelProductText", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineLabelProductText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderlineExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineExternalProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineExternalProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The bar code is held as text and filtered as AnsiString, so leading zeros in a value are
        ''' kept as given.
        ''' </summary>
        Public Property OrderlineExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineExternalProductBarCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderlineExternalProductBarCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Day counts are Integer filters. An operator such as "&lt;" lets a caller bound the
        ''' number of days, for example OrderlineBestBeforeDays("&lt;") = 7.
        ''' </summary>
        Public Property OrderlineBestBeforeDays(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderlineBestBeforeDays", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderlineBestBeforeDays", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same Int32 pattern as OrderlineBestBeforeDays, keyed by the literal
        ''' "OrderlineDisplayUntilDays".
        ''' </summary>
        Public Property OrderlineDisplayUntilDays(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderlineDisplayUntilDays", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderlineDisplayUntilDays", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The getter reports the filter placed under this table and column. Its arithOperator
        ''' argument is ignored.
        ''' </summary>
        Public Property OrderlineProductOf(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter uses the literal "OrderlineProductOf" while the setter uses
                ' FieldNames.OrderlineProductOf. A value set here reads back only while that
                ' constant holds the same text as the literal.
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderlineProductOf", "")
            End Get
            Set(ByVal Value As String)
                ' VB names are case-insensitive, so the parameter Value is used here exactly like
                ' value in the other setters.
                SetFilter(TABLE_NAME, FieldNames.OrderlineProductOf, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
#End Region

    End Class

#End Region

End Class
