' Defines two filter-argument classes nested in ReportDataFactory: one for the despatched-product
' mismatch report view and one for the order marshalling report view, both built on the inherited
' FilterArguments store. Each typed property or SetX method turns a value into a filter entry
' keyed by the class's view name and a column name. It passes a DbType, a comparison operator, a
' display description and a parameter name to the inherited SetFilter, and getters read the entry
' back through GetFilterValue with a per-type default. Date columns also accept a dynamic filter
' identified by a type ID string, and a from/to pair that shares one column but uses separate
' parameter names. The order-size filter bypasses SetFilter and goes straight into
' FilterParameters, and the marshalling class can hold a list of order IDs in one OrderID entry.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.Models

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class DespatchedProductMismatchReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' View name used as the table key for every filter in this class; each column filter below
        ''' is stored and looked up under it, so changing it moves every filter of this class.
        ''' </summary>
        Public Const ViewTableName As String = "vw_DespatchedProductMismatchReport"

#Region " Filter Field Property Selectors "

        ''' <summary>
        ''' Lets the caller supply display text separately from the value. No space is placed before
        ''' the operator, so SetOrderNumber("A1", "A1") yields "Order Number= A1", while the
        ''' property setter below yields "Order Number = A1".
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        ''' <summary>
        ''' The arithOperator argument only affects the setter; the getter looks up by view and
        ''' column alone, so OrderNumber("&gt;") returns the stored value whatever operator it was
        ''' saved with. A missing entry reads as String.Empty.
        ''' </summary>
        Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetOrderNumber for the ProductDesc column; the caller's description, not
        ''' the value, goes into the display text.
        ''' </summary>
        Public Sub SetProductDesc(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDesc", DbType.String, value, arithOperator, "Product Desc" & arithOperator & " " & description, "ProductDesc")
        End Sub

        ''' <summary>
        ''' ProductDesc and OrderProductDesc are keyed by different columns, so setting one leaves
        ''' the other filter as it was.
        ''' </summary>
        Property ProductDesc(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDesc", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductDesc", DbType.String, value, arithOperator, "Product Desc " & arithOperator & " " & Convert.ToString(value), "ProductDesc")
            End Set
        End Property

        ''' <summary>
        ''' Writes to the OrderProductDesc column; the display text is "Order Product Desc" followed
        ''' directly by the operator, then a space and the description.
        ''' </summary>
        Public Sub SetOrderProductDesc(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderProductDesc", DbType.String, value, arithOperator, "Order Product Desc" & arithOperator & " " & description, "OrderProductDesc")
        End Sub

        Property OrderProductDesc(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "OrderProductDesc", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderProductDesc", DbType.String, value, arithOperator, "Order Product Desc " & arithOperator & " " & Convert.ToString(value), "OrderProductDesc")
            End Set
        End Property

        ''' <summary>
        ''' Single-value StartDate filter; ranges go through SetStartDateDateRange or the
        ''' FromStartDate/ToStartDate pair instead.
        ''' </summary>
        Public Sub SetStartDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "Start Date" & arithOperator & " " & description, "StartDate")
        End Sub

        ''' <summary>
        ''' A missing entry reads as DateTime.MinValue here, while the from/to properties below
        ''' default to Constants.EmptyDateValue, so a "no filter" test must compare against the
        ''' default of the property actually read. The setter's description uses Convert.ToString,
        ''' giving the full date and time rather than the short date used by the range members.
        ''' </summary>
        Property StartDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "StartDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "Start Date " & arithOperator & " " & Convert.ToString(value), "StartDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether StartDate is held as a dynamic parameter, registered through
        ''' StartDateDynamicParameterTypeID, rather than as a fixed value.
        ''' </summary>
        Function HasDynamicStartDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "StartDate")
        End Function

        ''' <summary>
        ''' Reads String.Empty when no dynamic StartDate filter exists, otherwise the stored type
        ''' ID; the setter registers the dynamic filter as DbType.DateTime under the StartDate
        ''' parameter name.
        ''' </summary>
        Property StartDateDynamicParameterTypeID() As String
            Get
                Dim dfp As DynamicFilterParameter

                dfp = GetDynamicFilterParameter(ViewTableName, "StartDate")
                If dfp Is Nothing Then
                    Return String.Empty
                End If

                Return dfp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "StartDate", DbType.DateTime, value, "StartDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a StartDate range in one call, with descriptions such as "Start Date
        ''' &gt;= " followed by fromDate.ToShortDateString and "Start Date &lt;= " followed by
        ''' toDate's short date.
        ''' </summary>
        Public Sub SetStartDateDateRange(fromDate As DateTime, toDate As DateTime)
            SetDateRange(ViewTableName, "StartDate", fromDate, toDate, "Start Date" & " >= " & fromDate.ToShortDateString, "Start Date" & " <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower bound of the StartDate range. It sits on the same column as the single-value
        ''' StartDate filter but under the name from GetFromParameterName, so it can coexist with
        ''' ToStartDate. The setter always uses "&gt;=", and an unset bound reads
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Property FromStartDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "StartDate", GetFromParameterName("StartDate"), Constants.EmptyDateValue)
            End Get
            Set(objValue As DateTime)
                SetFilter(ViewTableName, "StartDate", DbType.DateTime, objValue, ">=", "Start Date >= " & objValue.ToShortDateString(), GetFromParameterName("StartDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper-bound counterpart using GetToParameterName and "&lt;="; setting the two bounds
        ''' separately lets either end change without touching the other.
        ''' </summary>
        Property ToStartDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "StartDate", GetToParameterName("StartDate"), Constants.EmptyDateValue)
            End Get
            Set(objValue As DateTime)
                SetFilter(ViewTableName, "StartDate", DbType.DateTime, objValue, "<=", "Start Date <= " & objValue.ToShortDateString(), GetToParameterName("StartDate"))
            End Set
        End Property


        ''' <summary>
        ''' EndDate members mirror the StartDate group one for one, targeting the EndDate column of
        ''' the same view.
        ''' </summary>
        Public Sub SetEndDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date" & arithOperator & " " & description, "EndDate")
        End Sub

        Property EndDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Unset reads DateTime.MinValue, unlike FromEndDate and ToEndDate, which default
                ' to Constants.EmptyDateValue.
                Return GetFilterValue(Of DateTime)(ViewTableName, "EndDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date " & arithOperator & " " & Convert.ToString(value), "EndDate")
            End Set
        End Property

        ''' <summary>
        ''' True only when EndDate is held as a dynamic parameter rather than a fixed date.
        ''' </summary>
        Function HasDynamicEndDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "EndDate")
        End Function

        ''' <summary>
        ''' String.Empty when no dynamic EndDate filter exists; the setter registers one as
        ''' DbType.DateTime.
        ''' </summary>
        Property EndDateDynamicParameterTypeID() As String
            Get
                Dim dfp As DynamicFilterParameter

                dfp = GetDynamicFilterParameter(ViewTableName, "EndDate")
                If dfp Is Nothing Then
                    Return String.Empty
                End If

                Return dfp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "EndDate", DbType.DateTime, value, "EndDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both EndDate bounds at once, with short-date descriptions for each side.
        ''' </summary>
        Public Sub SetEndDateDateRange(fromDate As DateTime, toDate As DateTime)
            SetDateRange(ViewTableName, "EndDate", fromDate, toDate, "End Date" & " >= " & fromDate.ToShortDateString, "End Date" & " <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower EndDate bound, stored under GetFromParameterName("EndDate") with "&gt;=".
        ''' </summary>
        Property FromEndDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "EndDate", GetFromParameterName("EndDate"), Constants.EmptyDateValue)
            End Get
            Set(objValue As DateTime)
                SetFilter(ViewTableName, "EndDate", DbType.DateTime, objValue, ">=", "End Date >= " & objValue.ToShortDateString(), GetFromParameterName("EndDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper EndDate bound, stored under GetToParameterName("EndDate") with "&lt;=".
        ''' </summary>
        Property ToEndDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "EndDate", GetToParameterName("EndDate"), Constants.EmptyDateValue)
            End Get
            Set(objValue As DateTime)
                SetFilter(ViewTableName, "EndDate", DbType.DateTime, objValue, "<=", "End Date <= " & objValue.ToShortDateString(), GetToParameterName("EndDate"))
            End Set
        End Property


        ''' <summary>
        ''' Integer filter on PaymentRunNumber, registered as DbType.Int32.
        ''' </summary>
        Public Sub SetPaymentRunNumber(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" & arithOperator & " " & description, "PaymentRunNumber")
        End Sub

        Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Passing Nothing as the default for an Integer yields 0, so an unset filter and a
                ' filter on run number 0 read back the same.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number " & arithOperator & " " & Convert.ToString(value), "PaymentRunNumber")
            End Set
        End Property


#End Region

#Region " FilterParameters "


        ''' <summary>
        ''' Shown under the label "Order Size Match" but stored in the OrderSizeMatch column; the
        ''' getter reads 0 when no entry exists.
        ''' </summary>
        <DisplayName("Order Size Match")>
        Property MismatchType As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName,
                                           "OrderSizeMatch",
                                           0)
            End Get
            Set(value As Integer)
                ' We predefine this filter with 0 (to return mismatches). If we want to return matches, 
                ' then set it to 1, if we want both, then leave this blank.
                If value = 2 Then
                    ' A value of 2 leaves the filter collection untouched, so any OrderSizeMatch
                    ' entry already present stays in place; nothing is removed here.
                    Return
                End If
                ' Adds the parameter directly rather than through SetFilter, so no operator,
                ' description or parameter name is supplied with it.
                FilterParameters.Add(New FilterParameter(ViewTableName,
                                                         "OrderSizeMatch",
                                                         DbType.Int32,
                                                         value))

            End Set
        End Property

#End Region

#Region " Field Name Constants "

        ''' <summary>
        ''' Column-name constants for the mismatch view, several of which, such as ProductId,
        ''' CustomerId and OrderLineId, have no filter property in this class. Constant names and
        ''' values differ in casing (ProductGroupId holds "ProductGroupID"), so use the values as
        ''' they stand.
        ''' </summary>
        Public Class FieldNames

            Public Const ProductId As String = "ProductId"
            Public Const ProductGroupId As String = "ProductGroupID"
            Public Const OrderLineProductId As String = "OrderLineProductId"
            Public Const OrderLineProductGroupId As String = "OrderLineProductGroupId"
            Public Const CustomerId As String = "CustomerID"
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const OrderId As String = "OrderID"
            Public Const OrderSizeMatch As String = "OrderSizeMatch"
            Public Const LineNumber As String = "LineNumber"
            Public Const OrderDate As String = "OrderDate"
            ''' <summary>
            ''' Square-bracket delimited because the column name contains a space; TotalUnits below
            ''' is written the same way.
            ''' </summary>
            Public Const TotalPacks As String = "[Total Packs]"
            Public Const OrderLineId As String = "OrderLineID"
            Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
            Public Const TotalUnits As String = "[Total Units]"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const ProductDesc As String = "ProductDesc"
            Public Const OrderProductDesc As String = "OrderProductDesc"
            Public Const StartDate As String = "StartDate"
            Public Const EndDate As String = "EndDate"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"

        End Class

#End Region

    End Class

    <DefaultMember("OrderDate")>
    Partial Public Class OrderMarshallingReportCriteriaArguments

        Inherits FilterArguments

        ''' <summary>
        ''' View name keying every filter of the marshalling report class.
        ''' </summary>
        Public Const ViewTableName As String = "vw_OrderMarshallingReport"

        ''' <summary>
        ''' Parameterless constructor adds no filters of its own.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Hands an existing FilterArguments instance to the inherited LoadFromBaseArgs, so filters
        ''' built elsewhere can be brought into this typed class.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub

#Region " Filter Field Property Selectors "

        Public Sub SetOrderDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date" & arithOperator & " " & description, "OrderDate")
        End Sub

        ''' <summary>
        ''' OrderDate is the only property in this class carrying UI and list-filter attributes,
        ''' with the rsDateRangeControl hint and a key to the OrderDate column of this view; the
        ''' class-level DefaultMember attribute names it too. Unset reads DateTime.MinValue.
        ''' </summary>
        <Torvovia.Interfaces.RadListFilter(True, 0),
        UIHint("rsDateRangeControl"), DisplayName("Order Date"),
        Torvovia.Interfaces.RadPropertyKey(ViewTableName, "OrderDate")>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date " & arithOperator & " " & Convert.ToString(value), "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' True when OrderDate is held as a dynamic parameter instead of a fixed date.
        ''' </summary>
        Function HasDynamicOrderDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "OrderDate")
        End Function

        ''' <summary>
        ''' String.Empty when no dynamic OrderDate filter exists, otherwise its type ID; the setter
        ''' registers one as DbType.DateTime.
        ''' </summary>
        Property OrderDateDynamicParameterTypeID() As String
            Get
                Dim dfp As DynamicFilterParameter

                dfp = GetDynamicFilterParameter(ViewTableName, "OrderDate")
                If dfp Is Nothing Then
                    Return String.Empty
                End If

                Return dfp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both OrderDate bounds in one call, describing each side with its short date.
        ''' </summary>
        Public Sub SetOrderDateDateRange(fromDate As DateTime, toDate As DateTime)
            SetDateRange(ViewTableName, "OrderDate", fromDate, toDate, "Order Date" & " >= " & fromDate.ToShortDateString, "Order Date" & " <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower OrderDate bound under GetFromParameterName("OrderDate"), always "&gt;=",
        ''' defaulting to Constants.EmptyDateValue.
        ''' </summary>
        Property FromOrderDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", GetFromParameterName("OrderDate"), Constants.EmptyDateValue)
            End Get
            Set(objValue As DateTime)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, objValue, ">=", "Order Date >= " & objValue.ToShortDateString(), GetFromParameterName("OrderDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper OrderDate bound under GetToParameterName("OrderDate"), always "&lt;=".
        ''' </summary>
        Property ToOrderDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", GetToParameterName("OrderDate"), Constants.EmptyDateValue)
            End Get
            Set(objValue As DateTime)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, objValue, "<=", "Order Date <= " & objValue.ToShortDateString(), GetToParameterName("OrderDate"))
            End Set
        End Property


        ''' <summary>
        ''' Display text is "Order Number" with the operator attached without a space, then the
        ''' caller's description.
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property


        ''' <summary>
        ''' RequiredDate members follow the same single, dynamic and from/to pattern as OrderDate,
        ''' on the RequiredDate column.
        ''' </summary>
        Public Sub SetRequiredDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date" & arithOperator & " " & description, "RequiredDate")
        End Sub

        Property RequiredDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "RequiredDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date " & arithOperator & " " & Convert.ToString(value), "RequiredDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether RequiredDate is stored as a dynamic parameter.
        ''' </summary>
        Function HasDynamicRequiredDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "RequiredDate")
        End Function

        ''' <summary>
        ''' String.Empty when RequiredDate has no dynamic filter; the setter registers one as
        ''' DbType.DateTime.
        ''' </summary>
        Property RequiredDateDynamicParameterTypeID() As String
            Get
                Dim dfp As DynamicFilterParameter

                dfp = GetDynamicFilterParameter(ViewTableName, "RequiredDate")
                If dfp Is Nothing Then
                    Return String.Empty
                End If

                Return dfp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, "RequiredDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both RequiredDate bounds in one call with short-date descriptions.
        ''' </summary>
        Public Sub SetRequiredDateDateRange(fromDate As DateTime, toDate As DateTime)
            SetDateRange(ViewTableName, "RequiredDate", fromDate, toDate, "Required Date" & " >= " & fromDate.ToShortDateString, "Required Date" & " <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower RequiredDate bound, kept apart from the single-value filter by its from-parameter
        ''' name.
        ''' </summary>
        Property FromRequiredDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "RequiredDate", GetFromParameterName("RequiredDate"), Constants.EmptyDateValue)
            End Get
            Set(objValue As DateTime)
                SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, objValue, ">=", "Required Date >= " & objValue.ToShortDateString(), GetFromParameterName("RequiredDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper RequiredDate bound, kept apart by its to-parameter name.
        ''' </summary>
        Property ToRequiredDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "RequiredDate", GetToParameterName("RequiredDate"), Constants.EmptyDateValue)
            End Get
            Set(objValue As DateTime)
                SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, objValue, "<=", "Required Date <= " & objValue.ToShortDateString(), GetToParameterName("RequiredDate"))
            End Set
        End Property


        ''' <summary>
        ''' The description label is "Order", not "Order ID", so the display text reads, for
        ''' example, "Order= 42" for a description of "42".
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub

        ''' <summary>
        ''' OrderId and OrderIds share the same OrderID entry, so setting either replaces what the
        ''' other reads; unset reads 0.
        ''' </summary>
        Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set; otherwise it builds a new Order from mSysArgs and
        ''' calls FetchListForComboControl on every read.
        ''' </summary>
        ReadOnly Property Order_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Dim parent As Order
                parent = New Order(mSysArgs)
                Return parent.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Normalises the OrderID entry into a list: an empty list when no entry exists, a copy of
        ''' the elements when the stored value is an IList, or a one-element list when a single ID
        ''' was stored.
        ''' </summary>
        Property OrderIds As List(Of Object)
            Get
                Dim filter As FilterParameter
                Dim val As Object
                Dim list As List(Of Object)

                filter = GetFilterParameter(ViewTableName, "OrderID")
                If filter Is Nothing Then
                    Return New List(Of Object)
                End If

                list = New List(Of Object)
                ' For example, after SetOrderIds with {3, 7} this loop copies 3 and 7, while after
                ' OrderId = 5 the Else branch returns {5}.
                If TypeOf filter.FieldValue Is IList Then
                    For Each val In DirectCast(filter.FieldValue, IList)
                        list.Add(val)
                    Next
                Else
                    list.Add(filter.FieldValue)
                End If

                Return list
            End Get
            Set(Value As List(Of Object))
                ' Stores the whole list as the OrderID value with "=", and passes no description
                ' or parameter name, unlike SetOrderIds.
                SetFilter(ViewTableName, "OrderID", DbType.Int32, Value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores the ID list and builds the display text from the matching codes; codes {"A", "B"}
        ''' give "Order = (A, B)".
        ''' </summary>
        Sub SetOrderIds(values As List(Of Object), codes As List(Of Object))
            Dim codeDesc As String

            If codes IsNot Nothing Then
                codeDesc = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, which is kept, so no "Order = ()"
                ' text appears.
                If Len(codeDesc) > 0 Then
                    codeDesc = "Order = (" & codeDesc & ")"
                End If
            Else
                codeDesc = String.Empty
            End If

            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", codeDesc, "OrderID")
        End Sub

        ''' <summary>
        ''' LineNumber is filtered as DbType.String, matching its String-typed property.
        ''' </summary>
        Public Sub SetLineNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "LineNumber", DbType.String, value, arithOperator, "Line Number" & arithOperator & " " & description, "LineNumber")
        End Sub

        Property LineNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "LineNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "LineNumber", DbType.String, value, arithOperator, "Line Number " & arithOperator & " " & Convert.ToString(value), "LineNumber")
            End Set
        End Property


        ''' <summary>
        ''' String filter on HandlingUnitTypeCode; the display label spells the name out in words.
        ''' </summary>
        Public Sub SetHandlingUnitTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitTypeCode", DbType.String, value, arithOperator, "Handling Unit Type Code" & arithOperator & " " & description, "HandlingUnitTypeCode")
        End Sub

        Property HandlingUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "HandlingUnitTypeCode", DbType.String, value, arithOperator, "Handling Unit Type Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitTypeCode")
            End Set
        End Property


        ''' <summary>
        ''' Decimal filter on Quantity; the getter's Nothing default reads as 0 when unset.
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub

        Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Quantity", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property


        ''' <summary>
        ''' Integer pack-count filter; unset reads 0, the same as a stored 0.
        ''' </summary>
        Public Sub SetNoOfPacks(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "NoOfPacks", DbType.Int32, value, arithOperator, "No Of Packs" & arithOperator & " " & description, "NoOfPacks")
        End Sub

        Property NoOfPacks(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "NoOfPacks", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "NoOfPacks", DbType.Int32, value, arithOperator, "No Of Packs " & arithOperator & " " & Convert.ToString(value), "NoOfPacks")
            End Set
        End Property


        ''' <summary>
        ''' The column here is ProductDescription, not the ProductDesc used by the mismatch view.
        ''' </summary>
        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property


        ''' <summary>
        ''' Decimal filter on UnitsPerPack; unset reads 0.
        ''' </summary>
        Public Sub SetUnitsPerPack(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "UnitsPerPack", DbType.Decimal, value, arithOperator, "Units Per Pack" & arithOperator & " " & description, "UnitsPerPack")
        End Sub

        Property UnitsPerPack(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "UnitsPerPack", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "UnitsPerPack", DbType.Decimal, value, arithOperator, "Units Per Pack " & arithOperator & " " & Convert.ToString(value), "UnitsPerPack")
            End Set
        End Property


        ''' <summary>
        ''' Decimal filter on Weight; unset reads 0.
        ''' </summary>
        Public Sub SetWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, "Weight")
        End Sub

        Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Weight", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight " & arithOperator & " " & Convert.ToString(value), "Weight")
            End Set
        End Property


        ''' <summary>
        ''' Integer filter on FruitPerPack; unset reads 0.
        ''' </summary>
        Public Sub SetFruitPerPack(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator, "Fruit Per Pack" & arithOperator & " " & description, "FruitPerPack")
        End Sub

        Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "FruitPerPack", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator, "Fruit Per Pack " & arithOperator & " " & Convert.ToString(value), "FruitPerPack")
            End Set
        End Property


        ''' <summary>
        ''' String filter on CustomerDescription; unset reads String.Empty.
        ''' </summary>
        Public Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
        End Sub

        Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
            End Set
        End Property


        ''' <summary>
        ''' String filter on the Comment column, using the same description format as the other
        ''' string filters.
        ''' </summary>
        Public Sub SetComment(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Comment", DbType.String, value, arithOperator, "Comment" & arithOperator & " " & description, "Comment")
        End Sub

        Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Comment", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Comment", DbType.String, value, arithOperator, "Comment " & arithOperator & " " & Convert.ToString(value), "Comment")
            End Set
        End Property


        ''' <summary>
        ''' The display label drops "ID", giving text such as "Order Unit Type= " followed by the
        ''' description; unset reads 0.
        ''' </summary>
        Public Sub SetOrderUnitTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "Order Unit Type" & arithOperator & " " & description, "OrderUnitTypeID")
        End Sub

        Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderUnitTypeID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "Order Unit Type " & arithOperator & " " & Convert.ToString(value), "OrderUnitTypeID")
            End Set
        End Property

#End Region

    End Class

End Class
