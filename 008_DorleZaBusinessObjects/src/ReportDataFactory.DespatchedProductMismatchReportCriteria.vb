' Builds the criteria object for the despatched-product mismatch report. Every filter is stored in
' the inherited FilterArguments under ViewTableName and a field key, together with a value, a
' DbType, an operator, a readable description and a parameter name. Most fields have two entry
' points: a Set... method that takes the caller's own description text, and an indexed property
' whose optional operator argument is used only by its setter, while its getter asks the base for
' the stored value with a type default. The _DataSource properties build lookup tables for combo
' controls from mSysArgs. OrderDate can be filtered by a single value, by a from/to pair or by a
' dynamic parameter type.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Partial Public Class ReportDataFactory

    Partial Public Class DespatchedProductMismatchReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Starts with no filters, so every getter below returns its default (0, an empty string,
        ''' Date.MinValue or EmptyDateValue) until a setter or Set... method is called.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies filters from an existing argument set, so a general FilterArguments can be reused
        ''' as this report's criteria.
        ''' </summary>
        Public Sub New(ByVal args As Torvovia.Core.FilterArguments)
            ' The copied filters can be read through this class's properties only if they were
            ' stored under the same ViewTableName and field keys that the getters below pass.
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' The caller-supplied description is used in place of the raw id. For example, value 5
        ''' with "Apples" reads "Product= Apples", while the property setter would write "Product =
        ''' 5".
        ''' </summary>
        Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub
        ''' <summary>
        ''' ProductId is the only property with DisplayName, RadPropertyKey and UIHint attributes.
        ''' The other filters have either no attributes or only RadListFilter(True,
        ''' ProduceBinType.SearchWhere).
        ''' </summary>
        <DisplayName("Product")>
        <RadPropertyKey("vw_DespatchedProductMismatchReport", "ProductId")>
        <UIHint("DDLProducts")>
        <RadListFilter(True, 0)>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Integer getters in this class return 0 when no filter is set, so an id of 0
                ' cannot be told apart from no filter.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The description built here has a space before the operator, so ProductId(">") =
                ' 7 stores "Product > 7" under the parameter name "ProductId".
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when mSysArgs is not set, so any control bound to it must accept a
        ''' Nothing table.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    ' Each read builds a new Product object and fetches the list again. Nothing is
                    ' cached between reads.
                    Dim bo As New Product(mSysArgs)
                    Return bo.FetchListForComboControl()
                End If
            End Get
        End Property

        Public Sub SetProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The key is spelled "ProductGroupID" here, in the property setter and in the getter.
            ' A filter written under one spelling is read back only under that same spelling.
            Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group" & arithOperator & " " & description, "ProductGroupID")
        End Sub
        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The arithOperator argument is ignored on read, so ProductGroupId(">") returns
                ' the same value as ProductGroupId().
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductGroupID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group " & arithOperator & " " & Convert.ToString(value), "ProductGroupID")
            End Set
        End Property

        Public ReadOnly Property ProductGroup_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim bo As New ProductGroup(mSysArgs)
                    Return bo.FetchListForComboControl()
                End If
            End Get
        End Property

        Public Sub SetOrderLineProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Writes the same key, "OrderLineProductId", as the OrderLineProductId property. The
            ' two differ only in the description text they store.
            Me.SetFilter(ViewTableName, "OrderLineProductId", DbType.Int32, value, arithOperator, "Order Line Product" & arithOperator & " " & description, "OrderLineProductId")
        End Sub
        Public Property OrderLineProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderLineProductId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "OrderLineProductId", DbType.Int32, value, arithOperator, "Order Line Product " & arithOperator & " " & Convert.ToString(value), "OrderLineProductId")
            End Set
        End Property

        ''' <summary>
        ''' Uses the same Product lookup as Product_DataSource, because an order line refers to
        ''' products from the same list.
        ''' </summary>
        Public ReadOnly Property OrderLineProduct_DataSource As DataTable
            Get
                ' The same Nothing check as the other _DataSource properties applies, because
                ' Product needs mSysArgs to be built.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim bo As New Product(mSysArgs)
                    Return bo.FetchListForComboControl()
                End If
            End Get
        End Property

        Public Sub SetOrderLineProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The Set... methods in this class place the operator right after the label with no
            ' space, so value 4 with "Fresh" and ">=" gives "Order Line Product Group>= Fresh".
            Me.SetFilter(ViewTableName, "OrderLineProductGroupId", DbType.Int32, value, arithOperator, "Order Line Product Group" & arithOperator & " " & description, "OrderLineProductGroupId")
        End Sub
        Public Property OrderLineProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderLineProductGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "OrderLineProductGroupId", DbType.Int32, value, arithOperator, "Order Line Product Group " & arithOperator & " " & Convert.ToString(value), "OrderLineProductGroupId")
            End Set
        End Property

        ''' <summary>
        ''' Uses the same ProductGroup lookup as ProductGroup_DataSource.
        ''' </summary>
        Public ReadOnly Property OrderLineProductGroup_DataSource As DataTable
            Get
                ' Returns Nothing when mSysArgs is missing, as ProductGroup_DataSource does.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim bo As New ProductGroup(mSysArgs)
                    Return bo.FetchListForComboControl()
                End If
            End Get
        End Property

        Public Sub SetCustomerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The key and parameter name are both "CustomerID", spelled as in the getter and
            ' setter below.
            Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
        End Sub
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "CustomerID")
            End Set
        End Property

        ''' <summary>
        ''' The Customer lookup is built fresh from mSysArgs on each read.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim bo As New Customer(mSysArgs)
                    Return bo.FetchListForComboControl()
                End If
            End Get
        End Property

        Public Sub SetPaymentRunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The payment run filter is stored as DbType.Int32 with "=" as the default operator.
            Me.SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator & " " & description, "PaymentRunID")
        End Sub
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunID")
            End Set
        End Property

        ''' <summary>
        ''' Each read creates a PaymentRun business object and returns its combo list.
        ''' </summary>
        Public ReadOnly Property PaymentRun_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim bo As New PaymentRun(mSysArgs)
                    Return bo.FetchListForComboControl()
                End If
            End Get
        End Property

        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' OrderId has no _DataSource property, so a caller sets it with a known id rather than
            ' one picked from a list.
            Me.SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
            End Set
        End Property

        Public Sub SetOrderSizeMatch(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The value is stored as DbType.Int32 under "OrderSizeMatch". Any integer is accepted,
            ' and with "=" the stored value is compared exactly.
            Me.SetFilter(ViewTableName, "OrderSizeMatch", DbType.Int32, value, arithOperator, "Order Size Match" & arithOperator & " " & description, "OrderSizeMatch")
        End Sub
        ''' <summary>
        ''' This attribute, with ProduceBinType.SearchWhere, is shared by OrderSizeMatch,
        ''' LineNumber, OrderLineId and PaymentMethodDescription.
        ''' </summary>
        <RadListFilter(True, ProduceBinType.SearchWhere)>
        Public Property OrderSizeMatch(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderSizeMatch", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "OrderSizeMatch", DbType.Int32, value, arithOperator, "Order Size Match " & arithOperator & " " & Convert.ToString(value), "OrderSizeMatch")
            End Set
        End Property

        Public Sub SetLineNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' LineNumber is filtered as text, so the caller's string is passed through unchanged,
            ' for example "07" stays "07" and is not read as 7.
            Me.SetFilter(ViewTableName, "LineNumber", DbType.String, value, arithOperator, "Line Number" & arithOperator & " " & description, "LineNumber")
        End Sub
        ''' <summary>
        ''' The value is sent as DbType.String, so ordering operators compare text. With "&lt;", for
        ''' example, "10" sorts before "9".
        ''' </summary>
        <RadListFilter(True, ProduceBinType.SearchWhere)>
        Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An empty string comes back when no LineNumber filter is set, so an explicit
                ' filter for "" cannot be told apart from no filter.
                Return Me.GetFilterValue(Of String)(ViewTableName, "LineNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "LineNumber", DbType.String, value, arithOperator, "Line Number " & arithOperator & " " & Convert.ToString(value), "LineNumber")
            End Set
        End Property

        Public Sub SetOrderDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Uses the same key and parameter name, "OrderDate", as the OrderDate property setter.
            ' It differs only by storing the caller's description instead of the formatted date.
            Me.SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date" & arithOperator & " " & description, "OrderDate")
        End Sub
        ''' <summary>
        ''' The OrderDate property, From/To, SetOrderDateDateRange and the dynamic filter all target
        ''' the same OrderDate field. This property uses the parameter name "OrderDate", and From/To
        ''' use their own parameter names.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Defaults to Date.MinValue, whereas FromOrderDate and ToOrderDate default to
                ' EmptyDateValue.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "OrderDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString keeps the time part in the description, unlike From/To, which
                ' show only the short date.
                Me.SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date " & arithOperator & " " & Convert.ToString(value), "OrderDate")
            End Set
        End Property

        Public Function HasDynamicOrderDate() As Boolean
            ' Checks only the dynamic entry for the OrderDate key. It says nothing about the
            ' fixed-value or from/to filters on that field.
            Return Me.HasDynamicParameter(ViewTableName, "OrderDate")
        End Function

        Public Property OrderDateDynamicParameterTypeID As String
            Get
                ' Returns an empty string when no dynamic OrderDate filter is set.
                Dim lParam As Torvovia.Core.DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "OrderDate")
                If lParam Is Nothing Then
                    Return String.Empty
                Else
                    ' Returns the type id stored on the dynamic parameter. The value is not
                    ' checked against any list here.
                    Return lParam.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                ' The dynamic filter is registered as DbType.DateTime with the string type id as
                ' its value, under the parameter name "OrderDate".
                Me.SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call, and each bound gets its own description text.
        ''' </summary>
        Public Sub SetOrderDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' ToShortDateString follows the current culture, so the same range can produce
            ' different description text on machines with different regional settings.
            Me.SetDateRange(ViewTableName, "OrderDate", fromDate, toDate, "Order Date >= " & fromDate.ToShortDateString, "Order Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromOrderDate As Date
            Get
                ' This overload adds the from-parameter name, so the lower bound is read
                ' separately from the upper bound even though both use the field key "OrderDate".
                Return Me.GetFilterValue(Of Date)(ViewTableName, "OrderDate", MyBase.GetFromParameterName("OrderDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is always ">=", so the lower bound is inclusive. The parameter name
                ' comes from the base so that it matches the one used by the getter.
                Me.SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, ">=", "Order Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("OrderDate"))
            End Set
        End Property

        Public Property ToOrderDate As Date
            Get
                ' Returns EmptyDateValue when no upper bound is set, which lets a caller check for
                ' a missing bound.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "OrderDate", MyBase.GetToParameterName("OrderDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is always "<=", so the upper bound is inclusive, and it is stored
                ' under the to-parameter name so it does not replace the lower bound.
                Me.SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "<=", "Order Date <= " & value.ToShortDateString, MyBase.GetToParameterName("OrderDate"))
            End Set
        End Property

        Public Sub SetTotalPacks(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The brackets quote a column name that contains a space. The parameter name
            ' "TotalPacks" omits the space and brackets, because a parameter name cannot contain a
            ' space.
            Me.SetFilter(ViewTableName, "[Total Packs]", DbType.Int32, value, arithOperator, "[ Total  Packs]" & arithOperator & " " & description, "TotalPacks")
        End Sub
        Public Property TotalPacks(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Must use the same bracketed key as the setters, or the stored filter will not be
                ' found.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "[Total Packs]", 0)
            End Get
            Set(ByVal value As Integer)
                ' The TotalPacks setter writes the same key and parameter name as SetTotalPacks.
                ' Only the description differs: it shows the number and not the caller's text.
                Me.SetFilter(ViewTableName, "[Total Packs]", DbType.Int32, value, arithOperator, "[ Total  Packs] " & arithOperator & " " & Convert.ToString(value), "TotalPacks")
            End Set
        End Property

        Public Sub SetOrderLineId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' OrderLineID is an integer key. Like the other Integer filters here, a value of 0
            ' reads back the same as no filter.
            Me.SetFilter(ViewTableName, "OrderLineID", DbType.Int32, value, arithOperator, "Order Line" & arithOperator & " " & description, "OrderLineID")
        End Sub
        <RadListFilter(True, ProduceBinType.SearchWhere)>
        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderLineID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The description puts a space before the operator, so OrderLineId = 12 gives
                ' "Order Line = 12".
                Me.SetFilter(ViewTableName, "OrderLineID", DbType.Int32, value, arithOperator, "Order Line " & arithOperator & " " & Convert.ToString(value), "OrderLineID")
            End Set
        End Property

        Public Sub SetPaymentMethodDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' With the default "=" operator the text must match the stored description exactly.
            ' Other operators are passed to SetFilter as they are.
            Me.SetFilter(ViewTableName, "PaymentMethodDescription", DbType.String, value, arithOperator, "Payment Method Description" & arithOperator & " " & description, "PaymentMethodDescription")
        End Sub
        <RadListFilter(True, ProduceBinType.SearchWhere)>
        Public Property PaymentMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The arithOperator argument is ignored on read. The stored text is returned, or
                ' an empty string when no filter is set.
                Return Me.GetFilterValue(Of String)(ViewTableName, "PaymentMethodDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PaymentMethodDescription", DbType.String, value, arithOperator, "Payment Method Description " & arithOperator & " " & Convert.ToString(value), "PaymentMethodDescription")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the property setter, this method never formats the number, so the description
        ''' shows the caller's own text. The property setter's Convert.ToString uses the current
        ''' culture, so 2.5 may appear as "2,5" there.
        ''' </summary>
        Public Sub SetTotalUnits(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Total Units]", DbType.Decimal, value, arithOperator, "[ Total  Units]" & arithOperator & " " & description, "TotalUnits")
        End Sub
        ''' <summary>
        ''' SetTotalUnits also sets this filter, with a description. Its value is sent as
        ''' DbType.Decimal.
        ''' </summary>
        Public Property TotalUnits(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns zero when no filter is set.
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "[Total Units]", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' The column name is bracketed because the view column holds a space; it matches
                ' FieldNames.TotalUnits.
                SetFilter(ViewTableName, "[Total Units]", DbType.Decimal, value, arithOperator, "[ Total  Units] " & arithOperator & " " & Convert.ToString(value), "TotalUnits")
            End Set
        End Property

    End Class

End Class
