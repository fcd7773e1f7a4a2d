' Holds the filter criteria for the credit note report as a class nested in ReportDataFactory and
' built on FilterArguments. Each view column gets typed accessors that store a condition through
' the inherited SetFilter, SetYesNoAnyStateFilter or SetDynamicFilter helpers, keyed by
' ViewTableName plus the column name. Values are read back through GetFilterValue with a default
' for each type. Most columns come in pairs: a SetX method that takes a description written by the
' caller, and an X property whose setter builds the description from the value itself; both write
' the same field and parameter name. OrderDate also supports separate lower and upper bounds and a
' dynamic parameter, and DespatchID and OrderUnitTypeID also accept lists of values, all held in
' the filter state the base class keeps.
Imports System.Collections.Generic
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports Torvovia

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region "Reports"

#Region "Coolstore Details Report"

#Region "Credit Notes Report"

    Partial Public Class CreditNoteReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Tri-state flag filter stored through SetYesNoAnyStateFilter rather than SetFilter, so
        ''' that helper decides how each state becomes a condition. As with every parameterised
        ''' property in this class, the getter ignores arithOperator: Exported("&gt;") and
        ''' Exported("=") read the same stored value.
        ''' </summary>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                ' YesNoAnyState.Any is the fallback for Exported, Emailed and
                ' CountUnitsAtPalletLevel.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "Exported", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' The description shows the enum's underlying integer rather than its name, and
                ' String.Concat puts the operator straight after the label. A state whose integer
                ' is N, set with the default operator, is described as "Exported= N".
                SetYesNoAnyStateFilter(ViewTableName, "Exported", value, arithOperator,
                                       String.Concat("Exported", arithOperator, " ", Convert.ToString(CType(value, Integer))))
            End Set
        End Property
        ''' <summary>
        ''' Same tri-state pattern as Exported, applied to the Emailed column of the view.
        ''' </summary>
        Public Property Emailed(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "Emailed", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' Like Exported, the description carries the numeric enum value, so a reader of
                ' the criteria text sees a number, not Yes, No or Any.
                SetYesNoAnyStateFilter(ViewTableName, "Emailed", value, arithOperator,
                                       String.Concat("Emailed", arithOperator, " ", Convert.ToString(CType(value, Integer))))
            End Set
        End Property
        ''' <summary>
        ''' Lets the caller give the text shown for this condition, for example a name to display
        ''' instead of the stored code. The label is joined to the operator with no space: value
        ''' "NZD", description "New Zealand Dollar" and the default operator give "Currency Code=
        ''' New Zealand Dollar", while the filter value stays "NZD".
        ''' </summary>
        Public Sub SetCurrencyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' String columns are passed as DbType.AnsiString, a non-Unicode text parameter. The
            ' final argument "CurrencyCode" is the parameter name, the same one the CurrencyCode
            ' property uses, so both paths write the same parameter.
            SetFilter(ViewTableName, "CurrencyCode", DbType.AnsiString, value, arithOperator,
                      String.Concat("Currency Code", arithOperator, " ", description), "CurrencyCode")
        End Sub
        ''' <summary>
        ''' Property form of the currency filter. The setter builds the description from the value
        ''' itself, so CurrencyCode("&gt;") = "NZD" records "Currency Code &gt; NZD", with a space
        ''' on each side of the operator.
        ''' </summary>
        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is returned when no CurrencyCode filter is stored, so an empty
                ' result cannot tell an unset filter from one explicitly set to an empty string.
                Return GetFilterValue(Of String)(ViewTableName, "CurrencyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CurrencyCode", DbType.AnsiString, value, arithOperator,
                          String.Concat("Currency Code ", arithOperator, " ", Convert.ToString(value)), "CurrencyCode")
            End Set
        End Property
        ''' <summary>
        ''' Source and destination regions are separate columns, each with its own field and
        ''' parameter name, handled by the usual Set method and property pair.
        ''' </summary>
        Public Sub SetSourceRegion(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceRegion", DbType.AnsiString, value, arithOperator,
                      String.Concat("Source Region", arithOperator, " ", description), "SourceRegion")
        End Sub
        ''' <summary>
        ''' Getter falls back to String.Empty; setter describes the condition as "Source Region
        ''' &lt;op&gt; &lt;value&gt;".
        ''' </summary>
        Public Property SourceRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceRegion", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceRegion", DbType.AnsiString, value, arithOperator,
                          String.Concat("Source Region ", arithOperator, " ", Convert.ToString(value)), "SourceRegion")
            End Set
        End Property
        Public Sub SetDestinationRegion(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationRegion", DbType.AnsiString, value, arithOperator,
                      String.Concat("Destination Region", arithOperator, " ", description), "DestinationRegion")
        End Sub
        ''' <summary>
        ''' Mirrors SourceRegion over the DestinationRegion column; the description text is the only
        ''' place the label differs.
        ''' </summary>
        Public Property DestinationRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationRegion", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationRegion", DbType.AnsiString, value, arithOperator,
                          String.Concat("Destination Region ", arithOperator, " ", Convert.ToString(value)), "DestinationRegion")
            End Set
        End Property
        ''' <summary>
        ''' Decimal filters are passed as DbType.Decimal. SetFairTradeQuantity(12.5D, "12.5 packs",
        ''' "&gt;=") records value 12.5 with description "Fair Trade Quantity&gt;= 12.5 packs".
        ''' </summary>
        Public Sub SetFairTradeQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FairTradeQuantity", DbType.Decimal, value, arithOperator,
                      String.Concat("Fair Trade Quantity", arithOperator, " ", description), "FairTradeQuantity")
        End Sub
        Public Property FairTradeQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0D is the fallback, so a filter set to zero reads back the same as no filter at
                ' all.
                Return GetFilterValue(Of Decimal)(ViewTableName, "FairTradeQuantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the decimal with the current culture, so on some
                ' locales the description for 12.5D shows a comma as the decimal separator; the
                ' stored value is unaffected.
                SetFilter(ViewTableName, "FairTradeQuantity", DbType.Decimal, value, arithOperator,
                          String.Concat("Fair Trade Quantity ", arithOperator, " ", Convert.ToString(value)), "FairTradeQuantity")
            End Set
        End Property
        ''' <summary>
        ''' Same decimal pattern as FairTradeQuantity, over the per-pack rate column.
        ''' </summary>
        Public Sub SetFairTradeRatePerPack(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FairTradeRatePerPack", DbType.Decimal, value, arithOperator,
                      String.Concat("Fair Trade Rate Per Pack", arithOperator, " ", description), "FairTradeRatePerPack")
        End Sub
        Public Property FairTradeRatePerPack(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns 0D when unset, matching the other decimal filters.
                Return GetFilterValue(Of Decimal)(ViewTableName, "FairTradeRatePerPack", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "FairTradeRatePerPack", DbType.Decimal, value, arithOperator,
                          String.Concat("Fair Trade Rate Per Pack ", arithOperator, " ", Convert.ToString(value)), "FairTradeRatePerPack")
            End Set
        End Property
        ''' <summary>
        ''' Caller-described filter on the customer's product description text. The value is handed
        ''' to SetFilter unchanged, so how the operator compares text is up to that helper.
        ''' </summary>
        Public Sub SetCustomerProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerProductDescription", DbType.AnsiString, value, arithOperator,
                      String.Concat("Customer Product Description", arithOperator, " ", description), "CustomerProductDescription")
        End Sub
        ''' <summary>
        ''' Property form; the description repeats the raw value after "Customer Product Description
        ''' &lt;op&gt;".
        ''' </summary>
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerProductDescription", DbType.AnsiString, value, arithOperator,
                          String.Concat("Customer Product Description ", arithOperator, " ", Convert.ToString(value)), "CustomerProductDescription")
            End Set
        End Property
        ''' <summary>
        ''' Payment terms are filtered as text, with the description supplied by the caller.
        ''' </summary>
        Public Sub SetPaymentTerms(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentTerms", DbType.AnsiString, value, arithOperator,
                      String.Concat("Payment Terms", arithOperator, " ", description), "PaymentTerms")
        End Sub
        ''' <summary>
        ''' Returns String.Empty when no PaymentTerms filter is stored.
        ''' </summary>
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PaymentTerms", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PaymentTerms", DbType.AnsiString, value, arithOperator,
                          String.Concat("Payment Terms ", arithOperator, " ", Convert.ToString(value)), "PaymentTerms")
            End Set
        End Property
        ''' <summary>
        ''' Docket numbers are passed as text (AnsiString), not Int32, so the value keeps any
        ''' leading zeros or letters exactly as given.
        ''' </summary>
        Public Sub SetDeliveryDocketNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DeliveryDocketNumber", DbType.AnsiString, value, arithOperator,
                      String.Concat("Delivery Docket Number", arithOperator, " ", description), "DeliveryDocketNumber")
        End Sub
        ''' <summary>
        ''' Property form of the docket filter; the getter returns String.Empty when unset.
        ''' </summary>
        Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DeliveryDocketNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DeliveryDocketNumber", DbType.AnsiString, value, arithOperator,
                          String.Concat("Delivery Docket Number ", arithOperator, " ", Convert.ToString(value)), "DeliveryDocketNumber")
            End Set
        End Property
        ''' <summary>
        ''' Payment method is filtered by its code; the description argument lets the caller show
        ''' something other than the code.
        ''' </summary>
        Public Sub SetPaymentMethodCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentMethodCode", DbType.AnsiString, value, arithOperator,
                      String.Concat("Payment Method Code", arithOperator, " ", description), "PaymentMethodCode")
        End Sub
        ''' <summary>
        ''' Property form; the description is built from the code itself.
        ''' </summary>
        Public Property PaymentMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PaymentMethodCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PaymentMethodCode", DbType.AnsiString, value, arithOperator,
                          String.Concat("Payment Method Code ", arithOperator, " ", Convert.ToString(value)), "PaymentMethodCode")
            End Set
        End Property
        ''' <summary>
        ''' Single OrderDate condition stored under parameter name "OrderDate". The range members
        ''' below use different parameter names on the same field, so they do not share a parameter
        ''' with this one.
        ''' </summary>
        Public Sub SetOrderDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator,
                      String.Concat("Order Date", arithOperator, " ", description), "OrderDate")
        End Sub
        ''' <summary>
        ''' Property form of the single-date filter; its getter and setter use the plain "OrderDate"
        ''' parameter, not the from/to parameters.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback here, whereas FromOrderDate and ToOrderDate fall
                ' back to Constants.EmptyDateValue, so a caller testing for an unset date must
                ' compare against the default of the member it read.
                Return GetFilterValue(Of Date)(ViewTableName, "OrderDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date uses the general culture format, which includes the
                ' time of day, unlike the ToShortDateString text used by the range members.
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator,
                          String.Concat("Order Date ", arithOperator, " ", Convert.ToString(value)), "OrderDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether a dynamic filter parameter is stored for OrderDate, the same one read
        ''' and written by OrderDateDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicOrderDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "OrderDate")
        End Function
        ''' <summary>
        ''' Exposes the dynamic parameter's type ID as a string rather than a fixed date.
        ''' </summary>
        Public Property OrderDateDynamicParameterTypeID() As String
            Get
                Dim DynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "OrderDate")
                ' No dynamic parameter stored gives String.Empty, so an empty ID and no dynamic
                ' filter look the same to callers.
                If DynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return DynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                ' The type ID is stored with DbType.DateTime and parameter name "OrderDate", so
                ' the field keeps its date typing; how an ID becomes a date is left to the base
                ' class.
                SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "OrderDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call by handing each bound its own description to SetDateRange.
        ''' The dates are passed as given; ToShortDateString only drops the time from the
        ''' description text, not from the values.
        ''' </summary>
        Public Sub SetOrderDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "OrderDate", fromDate, toDate,
                "Order Date >= " & fromDate.ToShortDateString, "Order Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound with a fixed "&gt;=" operator, stored under
        ''' GetFromParameterName("OrderDate") so it can sit beside the upper bound on the same
        ''' field.
        ''' </summary>
        Public Property FromOrderDate() As Date
            Get
                ' Uses the GetFilterValue overload that takes a parameter name, so it reads only
                ' the lower bound and not the single OrderDate value.
                Return GetFilterValue(Of Date)(ViewTableName, "OrderDate", GetFromParameterName("OrderDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, ">=",
                    "Order Date >= " & value.ToShortDateString, GetFromParameterName("OrderDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound, the mirror of FromOrderDate: operator "&lt;=", parameter name from
        ''' GetToParameterName, and the same EmptyDateValue fallback.
        ''' </summary>
        Public Property ToOrderDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "OrderDate", GetToParameterName("OrderDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "<=",
                    "Order Date <= " & value.ToShortDateString, GetToParameterName("OrderDate"))
            End Set
        End Property
        ''' <summary>
        ''' Trader code filter on AnsiString text, with the description supplied by the caller.
        ''' </summary>
        Public Sub SetTraderCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TraderCode", DbType.AnsiString, value, arithOperator,
                      String.Concat("Trader Code", arithOperator, " ", description), "TraderCode")
        End Sub
        ''' <summary>
        ''' Property form; String.Empty when unset.
        ''' </summary>
        Public Property TraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TraderCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "TraderCode", DbType.AnsiString, value, arithOperator,
                          String.Concat("Trader Code ", arithOperator, " ", Convert.ToString(value)), "TraderCode")
            End Set
        End Property
        ''' <summary>
        ''' Customer code filter; a caller can pass the customer's name as the description while
        ''' filtering on the code.
        ''' </summary>
        Public Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, value, arithOperator,
                      String.Concat("Customer Code", arithOperator, " ", description), "CustomerCode")
        End Sub
        ''' <summary>
        ''' Property form of the customer code filter.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, value, arithOperator,
                          String.Concat("Customer Code ", arithOperator, " ", Convert.ToString(value)), "CustomerCode")
            End Set
        End Property
        ''' <summary>
        ''' The customer address columns from here to CustomerCountry all follow the string pattern:
        ''' AnsiString value, String.Empty fallback, and a parameter named after the column.
        ''' Filtering on city and post code therefore sets two separate parameters.
        ''' </summary>
        Public Sub SetCustomerStreetNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerStreetNo", DbType.AnsiString, value, arithOperator,
                      String.Concat("Customer Street No", arithOperator, " ", description), "CustomerStreetNo")
        End Sub
        ''' <summary>
        ''' Street number is treated as text, so values such as "12A" are passed unchanged.
        ''' </summary>
        Public Property CustomerStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerStreetNo", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerStreetNo", DbType.AnsiString, value, arithOperator,
                          String.Concat("Customer Street No ", arithOperator, " ", Convert.ToString(value)), "CustomerStreetNo")
            End Set
        End Property
        Public Sub SetCustomerRoad(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerRoad", DbType.AnsiString, value, arithOperator,
                      String.Concat("Customer Road", arithOperator, " ", description), "CustomerRoad")
        End Sub
        ''' <summary>
        ''' Road name filter; the description is built from the raw value.
        ''' </summary>
        Public Property CustomerRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerRoad", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerRoad", DbType.AnsiString, value, arithOperator,
                          String.Concat("Customer Road ", arithOperator, " ", Convert.ToString(value)), "CustomerRoad")
            End Set
        End Property
        Public Sub SetCustomerSuburb(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerSuburb", DbType.AnsiString, value, arithOperator,
                      String.Concat("Customer Suburb", arithOperator, " ", description), "CustomerSuburb")
        End Sub
        ''' <summary>
        ''' Suburb filter; returns String.Empty when unset.
        ''' </summary>
        Public Property CustomerSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerSuburb", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerSuburb", DbType.AnsiString, value, arithOperator,
                          String.Concat("Customer Suburb ", arithOperator, " ", Convert.ToString(value)), "CustomerSuburb")
            End Set
        End Property
        Public Sub SetCustomerCity(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerCity", DbType.AnsiString, value, arithOperator,
                      String.Concat("Customer City", arithOperator, " ", description), "CustomerCity")
        End Sub
        ''' <summary>
        ''' City filter; the getter ignores the operator, like the other properties.
        ''' </summary>
        Public Property CustomerCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerCity", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerCity", DbType.AnsiString, value, arithOperator,
                          String.Concat("Customer City ", arithOperator, " ", Convert.ToString(value)), "CustomerCity")
            End Set
        End Property
        Public Sub SetCustomerRegion(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerRegion", DbType.AnsiString, value, arithOperator,
                      String.Concat("Customer Region", arithOperator, " ", description), "CustomerRegion")
        End Sub
        ''' <summary>
        ''' Customer region, a column separate from SourceRegion and DestinationRegion above.
        ''' </summary>
        Public Property CustomerRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerRegion", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerRegion", DbType.AnsiString, value, arithOperator,
                          String.Concat("Customer Region ", arithOperator, " ", Convert.ToString(value)), "CustomerRegion")
            End Set
        End Property
        Public Sub SetCustomerPostCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerPostCode", DbType.AnsiString, value, arithOperator,
                      String.Concat("Customer Post Code", arithOperator, " ", description), "CustomerPostCode")
        End Sub
        ''' <summary>
        ''' Post code kept as text, so leading zeros are preserved.
        ''' </summary>
        Public Property CustomerPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerPostCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerPostCode", DbType.AnsiString, value, arithOperator,
                          String.Concat("Customer Post Code ", arithOperator, " ", Convert.ToString(value)), "CustomerPostCode")
            End Set
        End Property
        Public Sub SetCustomerCountry(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerCountry", DbType.AnsiString, value, arithOperator,
                      String.Concat("Customer Country", arithOperator, " ", description), "CustomerCountry")
        End Sub
        ''' <summary>
        ''' Country filter; the last column in the address group.
        ''' </summary>
        Public Property CustomerCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerCountry", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerCountry", DbType.AnsiString, value, arithOperator,
                          String.Concat("Customer Country ", arithOperator, " ", Convert.ToString(value)), "CustomerCountry")
            End Set
        End Property
        ''' <summary>
        ''' Single-value form of the DespatchID filter. DespatchIds and SetDespatchIds below write
        ''' the same field and parameter with a list of values instead.
        ''' </summary>
        Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator,
                      String.Concat("Despatch", arithOperator, " ", description), "DespatchID")
        End Sub
        ''' <summary>
        ''' Property form over DespatchID as Int32; the getter returns 0 when unset.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The description label is "Despatch" even though the field is DespatchID, e.g.
                ' "Despatch = 42".
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator,
                          String.Concat("Despatch ", arithOperator, " ", Convert.ToString(value)), "DespatchID")
            End Set
        End Property
        ''' <summary>
        ''' List view of the DespatchID filter, whether it was set as a list or as a single ID.
        ''' </summary>
        Public Property DespatchIds() As List(Of Object)
            Get
                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "DespatchID")
                ' No stored parameter gives a new empty list rather than Nothing, so callers can
                ' iterate the result without a null check.
                If FilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim Values As New List(Of Object)
                    ' A stored IList is copied item by item into a new List(Of Object), so adding
                    ' to or removing from the returned list does not change the stored filter.
                    If TypeOf FilterParameter.FieldValue Is System.Collections.IList Then
                        For Each Value As Object In CType(FilterParameter.FieldValue, System.Collections.IList)
                            Values.Add(Value)
                        Next
                    Else
                        ' A scalar, for example one set through DespatchId, is wrapped as a
                        ' one-item list: a stored 42 reads back as {42}.
                        Values.Add(FilterParameter.FieldValue)
                    End If
                    Return Values
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Uses the shorter SetFilter overload with only the "=" operator, so no
                ' description or parameter name is passed; SetDespatchIds is the route that also
                ' records readable text.
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' values are the IDs actually filtered on as Int32; codes are only used for the
        ''' description, and the two lists are not compared with each other.
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim Descriptions As String
            If codes Is Nothing Then
                Descriptions = String.Empty
            Else
                ' String.Join calls ToString on each code, so codes {"D12", "D15"} give "D12, D15"
                ' and then "Despatch = (D12, D15)".
                Descriptions = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so the description stays
                ' String.Empty instead of becoming "Despatch = ()".
                If Len(Descriptions) > 0 Then
                    Descriptions = "Despatch = (" & Descriptions & ")"
                End If
            End If
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", Descriptions, "DespatchID")
        End Sub
        ''' <summary>
        ''' Third tri-state flag, handled the same way as Exported and Emailed, with the numeric
        ''' enum value in its description.
        ''' </summary>
        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "CountUnitsAtPalletLevel", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "CountUnitsAtPalletLevel", value, arithOperator,
                                       String.Concat("Count Units At Pallet Level", arithOperator, " ", Convert.ToString(CType(value, Integer))))
            End Set
        End Property
        ''' <summary>
        ''' Pallet quantity is an Int32 filter; the description is supplied by the caller.
        ''' </summary>
        Public Sub SetPalletQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletQuantity", DbType.Int32, value, arithOperator,
                      String.Concat("Pallet Quantity", arithOperator, " ", description), "PalletQuantity")
        End Sub
        Public Property PalletQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' A pallet quantity filter of 0 cannot be told apart from no filter, since 0 is
                ' also the fallback.
                Return GetFilterValue(Of Integer)(ViewTableName, "PalletQuantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PalletQuantity", DbType.Int32, value, arithOperator,
                          String.Concat("Pallet Quantity ", arithOperator, " ", Convert.ToString(value)), "PalletQuantity")
            End Set
        End Property
        ''' <summary>
        ''' Pack weight is filtered as Decimal, the same as the fair trade amounts.
        ''' </summary>
        Public Sub SetPackWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackWeight", DbType.Decimal, value, arithOperator,
                      String.Concat("Pack Weight", arithOperator, " ", description), "PackWeight")
        End Sub
        ''' <summary>
        ''' Property form; Convert.ToString formats the weight with the current culture in the
        ''' description.
        ''' </summary>
        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "PackWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "PackWeight", DbType.Decimal, value, arithOperator,
                          String.Concat("Pack Weight ", arithOperator, " ", Convert.ToString(value)), "PackWeight")
            End Set
        End Property
        ''' <summary>
        ''' Integer fruit count filter, described as "Count Of Fruit&lt;op&gt; &lt;description&gt;".
        ''' </summary>
        Public Sub SetCountOfFruit(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CountOfFruit", DbType.Int32, value, arithOperator,
                      String.Concat("Count Of Fruit", arithOperator, " ", description), "CountOfFruit")
        End Sub
        ''' <summary>
        ''' Property form; 0 when unset.
        ''' </summary>
        Public Property CountOfFruit(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "CountOfFruit", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "CountOfFruit", DbType.Int32, value, arithOperator,
                          String.Concat("Count Of Fruit ", arithOperator, " ", Convert.ToString(value)), "CountOfFruit")
            End Set
        End Property
        ''' <summary>
        ''' The label "Order Unit Type" drops the ID suffix of the field name OrderUnitTypeID, so
        ''' the caller's description usually names the unit type.
        ''' </summary>
        Public Sub SetOrderUnitTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator,
                      String.Concat("Order Unit Type", arithOperator, " ", description), "OrderUnitTypeID")
        End Sub
        ''' <summary>
        ''' Single-value form of the OrderUnitTypeID filter; OrderUnitTypeIds and
        ''' SetOrderUnitTypeIds write the same field with a list.
        ''' </summary>
        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderUnitTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator,
                          String.Concat("Order Unit Type ", arithOperator, " ", Convert.ToString(value)), "OrderUnitTypeID")
            End Set
        End Property
        ''' <summary>
        ''' Same list handling as DespatchIds: an empty list when unset, a copy of a stored IList,
        ''' or a scalar set through OrderUnitTypeId wrapped as one item.
        ''' </summary>
        Public Property OrderUnitTypeIds() As List(Of Object)
            Get
                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderUnitTypeID")
                If FilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim Values As New List(Of Object)
                    If TypeOf FilterParameter.FieldValue Is System.Collections.IList Then
                        For Each Value As Object In CType(FilterParameter.FieldValue, System.Collections.IList)
                            Values.Add(Value)
                        Next
                    Else
                        Values.Add(FilterParameter.FieldValue)
                    End If
                    Return Values
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Like the DespatchIds setter, this records no description; use
                ' SetOrderUnitTypeIds when the criteria text should list the unit types.
                SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds the description from codes, e.g. {"BIN", "CTN"} gives "Order Unit Type = (BIN,
        ''' CTN)". A codes list that is Nothing or empty leaves it empty, while values still supply
        ''' the Int32 IDs.
        ''' </summary>
        Public Sub SetOrderUnitTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim Descriptions As String
            If codes Is Nothing Then
                Descriptions = String.Empty
            Else
                Descriptions = String.Join(", ", codes)
                If Len(Descriptions) > 0 Then
                    Descriptions = "Order Unit Type = (" & Descriptions & ")"
                End If
            End If
            SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, values, "=", Descriptions, "OrderUnitTypeID")
        End Sub

    End Class

#End Region

#End Region

#End Region

End Class
