' Maps typed report criteria onto named filters on a view for two report argument classes, storing
' each value through the inherited FilterArguments helpers and reading it back the same way. Every
' setter calls SetFilter with the view name, the field name, a DbType, the value, a comparison
' operator, a readable description and a parameter name. Getters query that same filter store by
' view and field name, so a property only reflects what a setter, or another call on the base
' class, has put there. Date fields on the freight leg invoice view also support from/to bounds,
' whole ranges and dynamic parameter types, each stored under its own parameter name on the same
' field.
Imports Torvovia.Core
Imports System.ComponentModel
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory
   
    Partial Public Class OrderConfirmationCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Always returns a new list and never Nothing, so callers can iterate the result without a
        ''' null check.
        ''' </summary>
        Public Property MarketIds As List(Of Object)
            Get
                ' Reads the stored filter for the MarketId field of this class's ViewTableName; no
                ' parameter name is given, so this is the single filter set by the setter or by
                ' SetMarketIds.
                Dim filterParm = Me.GetFilterParameter(ViewTableName, "MarketId")
                ' With no MarketId filter stored, the result is an empty list rather than Nothing.
                If filterParm Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim keys As New List(Of Object)
                    ' A stored list is unpacked element by element; any other value, including a
                    ' String (which is not an IList) or Nothing, becomes a one-element list.
                    If TypeOf filterParm.FieldValue Is IList Then
                        ' The elements are copied into keys, so adding to or removing from the
                        ' returned list does not change the stored IList.
                        For Each Key In DirectCast(filterParm.FieldValue, IList)
                            keys.Add(Key)
                        Next Key
                    Else
                        keys.Add(filterParm.FieldValue)
                    End If
                    ' For a stored list {3, 7} this returns a new list {3, 7}; for a stored single
                    ' value 3 it returns {3}.
                    Return keys
                End If
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list as an Int32 filter with "=" and no description or
                ' parameter name; use SetMarketIds when a readable description is needed.
                SetFilter(ViewTableName, "MarketId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Sets the MarketId filter from ids in values and builds its description from the matching
        ''' display codes in codes, under the parameter name "MarketId".
        ''' </summary>
        Public Sub SetMarketIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            ' codes only shapes the description text; the filter values come from values alone, so
            ' the two lists are not checked against each other.
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, which fails this test and leaves
                ' the description empty instead of "Market = ()".
                If Len(description) > 0 Then
                    ' For codes {"A", "B"} the joined text "A, B" becomes "Market = (A, B)".
                    description = "Market = (" & description & ")"
                End If
            Else
                ' A Nothing codes list also yields an empty description, the same as an empty
                ' list.
                description = String.Empty
            End If
            SetFilter(ViewTableName, "MarketId", DbType.Int32, values, "=", description, "MarketId")
        End Sub
        ''' <summary>
        ''' The caller supplies the description text; the label and operator are joined with no
        ''' space between them, so value "x", description "x" and operator "=" give "Market
        ''' Description= x".
        ''' </summary>
        Public Sub SetMarketDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "MarketDescription", DbType.String, value, arithOperator,
                      "Market Description" & arithOperator & " " & description, "MarketDescription")
        End Sub
        ''' <summary>
        ''' A parameterised property: the operator argument is used only by the setter, and the
        ''' getter returns the stored MarketDescription value whatever operator is passed.
        ''' </summary>
        Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is passed to GetFilterValue as the default value for this field.
                Return GetFilterValue(Of String)(ViewTableName, "MarketDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Unlike SetMarketDescription, the description is built from the value itself,
                ' with spaces around the operator; Convert.ToString turns a Nothing value into an
                ' empty string, so the concatenation does not fail.
                SetFilter(ViewTableName, "MarketDescription", DbType.String, value, arithOperator,
                          "Market Description " & arithOperator & " " & Convert.ToString(value), "MarketDescription")
            End Set
        End Property
        ''' <summary>
        ''' Integer filter whose description is supplied by the caller; SetPackQuantity(12, "12",
        ''' "&gt;") gives the description "Pack Quantity&gt; 12".
        ''' </summary>
        Public Sub SetPackQuantity(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, arithOperator,
                      "Pack Quantity" & arithOperator & " " & description, "PackQuantity")
        End Sub
        ''' <summary>
        ''' The getter passes 0 as the default value and ignores the operator argument.
        ''' </summary>
        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackQuantity", 0)
            End Get
            Set(ByVal value As Integer)
                ' Assigning PackQuantity(">=") = 5 stores 5 with ">=" and the description "Pack
                ' Quantity >= 5".
                SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, arithOperator,
                          "Pack Quantity " & arithOperator & " " & Convert.ToString(value), "PackQuantity")
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter; the description is the caller's text after the label and operator, not a
        ''' formatting of value.
        ''' </summary>
        Public Sub SetGrossWeight(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GrossWeight", DbType.Decimal, value, arithOperator,
                      "Gross Weight" & arithOperator & " " & description, "GrossWeight")
        End Sub
        ''' <summary>
        ''' The getter passes 0 as the Decimal default and ignores the operator argument.
        ''' </summary>
        Public Property GrossWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "GrossWeight", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the Decimal with the current culture, so the
                ' description's decimal separator can differ between machines while the stored
                ' value does not.
                SetFilter(ViewTableName, "GrossWeight", DbType.Decimal, value, arithOperator,
                          "Gross Weight " & arithOperator & " " & Convert.ToString(value), "GrossWeight")
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as SetGrossWeight, on the NettWeight field with a Decimal value.
        ''' </summary>
        Public Sub SetNettWeight(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "NettWeight", DbType.Decimal, value, arithOperator,
                      "Nett Weight" & arithOperator & " " & description, "NettWeight")
        End Sub
        ''' <summary>
        ''' Reads the NettWeight filter value, passing 0 as the default; the operator argument is
        ''' not used here.
        ''' </summary>
        Public Property NettWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "NettWeight", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Stores the value as Decimal under parameter name "NettWeight" with a
                ' culture-formatted description.
                SetFilter(ViewTableName, "NettWeight", DbType.Decimal, value, arithOperator,
                          "Nett Weight " & arithOperator & " " & Convert.ToString(value), "NettWeight")
            End Set
        End Property
        ''' <summary>
        ''' String filter on ProductDescription; the operator is passed through unchanged, so any
        ''' operator text the base class accepts can be used.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator,
                      "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub
        ''' <summary>
        ''' The getter returns the stored ProductDescription value, passing String.Empty as the
        ''' default.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description repeats the value after the operator, for example "Product
                ' Description = x" for value "x".
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator,
                          "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter on PricePerUnit whose description text comes from the caller.
        ''' </summary>
        Public Sub SetPricePerUnit(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PricePerUnit", DbType.Decimal, value, arithOperator,
                      "Price Per Unit" & arithOperator & " " & description, "PricePerUnit")
        End Sub
        ''' <summary>
        ''' The getter passes 0 as the Decimal default and ignores the operator.
        ''' </summary>
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "PricePerUnit", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Stores the price with the chosen operator and a description built from the
                ' formatted value.
                SetFilter(ViewTableName, "PricePerUnit", DbType.Decimal, value, arithOperator,
                          "Price Per Unit " & arithOperator & " " & Convert.ToString(value), "PricePerUnit")
            End Set
        End Property
        ''' <summary>
        ''' The field and parameter name are spelt "PricePerKG" with upper-case KG here and in the
        ''' property below, matching the FieldNames.PricePerKg constant; a different case would
        ''' address a different field key.
        ''' </summary>
        Public Sub SetPricePerKg(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PricePerKG", DbType.Decimal, value, arithOperator,
                      "Price Per KG" & arithOperator & " " & description, "PricePerKG")
        End Sub
        ''' <summary>
        ''' The getter reads "PricePerKG", the same spelling the setters use.
        ''' </summary>
        Public Property PricePerKg(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "PricePerKG", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Writes the value as Decimal with the given operator under parameter name
                ' "PricePerKG".
                SetFilter(ViewTableName, "PricePerKG", DbType.Decimal, value, arithOperator,
                          "Price Per KG " & arithOperator & " " & Convert.ToString(value), "PricePerKG")
            End Set
        End Property

        ''' <summary>
        ''' Holds field-name strings as constants; the string values, not the member names, are what
        ''' must match the keys passed to the filter calls.
        ''' </summary>
        Public Class FieldNames
            ''' <summary>
            ''' Several values differ in case from their member names, such as "DespatchID",
            ''' "OrderID", "CustomerID" and "GSTApplicable", so code should use these constants
            ''' rather than retyping the names.
            ''' </summary>
            Public Const DespatchId As String = "DespatchID"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const OrderId As String = "OrderID"
            Public Const VesselId As String = "VesselId"
            Public Const VesselDescription As String = "VesselDescription"
            Public Const Voyage As String = "Voyage"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const LoadPortId As String = "LoadPortId"
            Public Const LoadPortDescription As String = "LoadPortDescription"
            Public Const ShippingCompanyId As String = "ShippingCompanyId"
            Public Const ShippingCompanyName As String = "ShippingCompanyName"
            Public Const CustomerId As String = "CustomerID"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const WaybillNumber As String = "WaybillNumber"
            Public Const PaymentTerms As String = "PaymentTerms"
            Public Const CurrencyId As String = "CurrencyId"
            Public Const CurrencyDescription As String = "CurrencyDescription"
            Public Const ExchangeRate As String = "ExchangeRate"
            Public Const GstApplicable As String = "GSTApplicable"
            Public Const ContainerNumber As String = "ContainerNumber"
            Public Const SealNumber As String = "SealNumber"
            Public Const Mark As String = "Mark"
            Public Const PortId As String = "PortId"
            Public Const PortDescription As String = "PortDescription"
            Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
            ''' <summary>
            ''' These constants give the exact field strings that the market, pack, weight, product
            ''' and price members above pass to SetFilter and GetFilterValue.
            ''' </summary>
            Public Const MarketId As String = "MarketId"
            Public Const MarketDescription As String = "MarketDescription"
            Public Const PackQuantity As String = "PackQuantity"
            Public Const GrossWeight As String = "GrossWeight"
            Public Const NettWeight As String = "NettWeight"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const PricePerUnit As String = "PricePerUnit"
            ''' <summary>
            ''' The member is PricePerKg but its value is "PricePerKG", matching SetPricePerKg and
            ''' the PricePerKg property.
            ''' </summary>
            Public Const PricePerKg As String = "PricePerKG"
        End Class
    End Class

    Partial Public Class FreightLegInvoiceReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter in this class is keyed to this view name; the RadPropertyKey attribute on
        ''' InvoiceNumber repeats it as a literal, so a rename must change both.
        ''' </summary>
        Public Const ViewTableName As String = "vw_FreightLegInvoiceReport"

        ''' <summary>
        ''' Creates empty criteria with no filters set by this class.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Passes an existing FilterArguments to LoadFromBaseArgs after the base constructor runs,
        ''' so the typed properties below can read whatever that call loads.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.New
            LoadFromBaseArgs(args)
        End Sub
        ''' <summary>
        ''' String filter on InvoiceNumber with caller-supplied description text, joined as label,
        ''' operator, space, description.
        ''' </summary>
        Public Sub SetInvoiceNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "InvoiceNumber", DbType.String, value, arithOperator, _
                      "Invoice Number" & arithOperator & " " & description, "InvoiceNumber")
        End Sub
        ''' <summary>
        ''' DisplayName supplies "Invoice Number" to System.ComponentModel consumers, and
        ''' RadPropertyKey names the view and field; InvoiceNumber is the only member in this class
        ''' that carries these attributes.
        ''' </summary>
        <DisplayName("Invoice Number"), _
         RadPropertyKey("vw_FreightLegInvoiceReport", "InvoiceNumber")> _
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter passes String.Empty as the default and ignores the operator argument.
                Return GetFilterValue(Of String)(ViewTableName, "InvoiceNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Value "x" with the default operator gives the description "Invoice Number = x".
                SetFilter(ViewTableName, "InvoiceNumber", DbType.String, value, arithOperator, _
                          "Invoice Number " & arithOperator & " " & Convert.ToString(value), "InvoiceNumber")
            End Set
        End Property
        ''' <summary>
        ''' DateTime filter on InvoiceDate with a single comparison; for a range use
        ''' SetInvoiceDateDateRange or the From/To properties.
        ''' </summary>
        Public Sub SetInvoiceDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, _
                      "Invoice Date" & arithOperator & " " & description, "InvoiceDate")
        End Sub
        ''' <summary>
        ''' The getter reads the single-value InvoiceDate filter and passes Date.MinValue as the
        ''' default, while the From/To getters below pass Constants.EmptyDateValue.
        ''' </summary>
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "InvoiceDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date uses the current culture and includes the time of
                ' day, unlike the short-date text used by the range descriptions.
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, _
                          "Invoice Date " & arithOperator & " " & Convert.ToString(value), "InvoiceDate")
            End Set
        End Property
        ''' <summary>
        ''' Delegates to HasDynamicParameter for the InvoiceDate field of this view.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "InvoiceDate")
        End Function
        ''' <summary>
        ''' Exposes the type ID of a dynamic InvoiceDate filter as a string.
        ''' </summary>
        Public Property InvoiceDateDynamicParameterTypeID As String
            Get
                Dim filter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "InvoiceDate")
                ' When GetDynamicFilterParameter finds no dynamic filter, the getter returns
                ' String.Empty instead of Nothing.
                If filter Is Nothing Then
                    Return String.Empty
                Else
                    Return filter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' Stores the given type ID through SetDynamicFilter as a DateTime filter under
                ' parameter name "InvoiceDate".
                SetDynamicFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "InvoiceDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call, with a "&gt;=" description for fromDate and a "&lt;="
        ''' description for toDate, each shown with ToShortDateString.
        ''' </summary>
        Public Sub SetInvoiceDateDateRange(fromDate As DateTime, toDate As DateTime)
            SetDateRange(ViewTableName, "InvoiceDate", fromDate, toDate, _
                              "Invoice Date >= " & fromDate.ToShortDateString, _
                              "Invoice Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The lower bound shares the InvoiceDate field with the single-value filter, so the
        ''' four-argument GetFilterValue selects it by the name from GetFromParameterName, passing
        ''' Constants.EmptyDateValue as the default.
        ''' </summary>
        Public Property FromInvoiceDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "InvoiceDate", GetFromParameterName("InvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at ">="; the description shows only the short date, while
                ' the stored value keeps any time part of value.
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, ">=", _
                          "Invoice Date >= " & value.ToShortDateString, GetFromParameterName("InvoiceDate"))
            End Set
        End Property

        ''' <summary>
        ''' Reads the upper bound, selected by the name from GetToParameterName.
        ''' </summary>
        Public Property ToInvoiceDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "InvoiceDate", GetToParameterName("InvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at "<="; a value that carries a time of day is stored with
                ' it, even though the description shows only the date.
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "<=", _
                          "Invoice Date <= " & value.ToShortDateString, GetToParameterName("InvoiceDate"))
            End Set
        End Property
        ''' <summary>
        ''' Single-comparison DateTime filter on PaymentDueDate with caller-supplied description
        ''' text.
        ''' </summary>
        Public Sub SetPaymentDueDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentDueDate", DbType.DateTime, value, arithOperator, _
                      "Payment Due Date" & arithOperator & " " & description, "PaymentDueDate")
        End Sub
        ''' <summary>
        ''' The getter passes Date.MinValue as the default and ignores the operator argument.
        ''' </summary>
        Public Property PaymentDueDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "PaymentDueDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Description built from the culture-formatted date and time of value.
                SetFilter(ViewTableName, "PaymentDueDate", DbType.DateTime, value, arithOperator, _
                          "Payment Due Date " & arithOperator & " " & Convert.ToString(value), "PaymentDueDate")
            End Set
        End Property
        ''' <summary>
        ''' Delegates to HasDynamicParameter for the PaymentDueDate field.
        ''' </summary>
        Public Function HasDynamicPaymentDueDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "PaymentDueDate")
        End Function
        ''' <summary>
        ''' Same shape as InvoiceDateDynamicParameterTypeID, applied to PaymentDueDate.
        ''' </summary>
        Public Property PaymentDueDateDynamicParameterTypeID As String
            Get
                Dim filter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PaymentDueDate")
                ' No dynamic filter on this field yields String.Empty.
                If filter Is Nothing Then
                    Return String.Empty
                Else
                    Return filter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' Stores the type ID as a DateTime dynamic filter under parameter name
                ' "PaymentDueDate".
                SetDynamicFilter(ViewTableName, "PaymentDueDate", DbType.DateTime, value, "PaymentDueDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both PaymentDueDate bounds at once, each with its own short-date description.
        ''' </summary>
        Public Sub SetPaymentDueDateDateRange(fromDate As DateTime, toDate As DateTime)
            SetDateRange(ViewTableName, "PaymentDueDate", fromDate, toDate, _
                              "Payment Due Date >= " & fromDate.ToShortDateString, _
                              "Payment Due Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower bound read by its from-parameter name, with Constants.EmptyDateValue as the
        ''' default.
        ''' </summary>
        Public Property FromPaymentDueDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "PaymentDueDate", GetFromParameterName("PaymentDueDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores value with ">=" under the from-parameter name for PaymentDueDate.
                SetFilter(ViewTableName, "PaymentDueDate", DbType.DateTime, value, ">=", _
                          "Payment Due Date >= " & value.ToShortDateString, GetFromParameterName("PaymentDueDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound read by its to-parameter name.
        ''' </summary>
        Public Property ToPaymentDueDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "PaymentDueDate", GetToParameterName("PaymentDueDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores value with "<=" under the to-parameter name for PaymentDueDate.
                SetFilter(ViewTableName, "PaymentDueDate", DbType.DateTime, value, "<=", _
                          "Payment Due Date <= " & value.ToShortDateString, GetToParameterName("PaymentDueDate"))
            End Set
        End Property
        ''' <summary>
        ''' String filter on DespatchRef; the description is label, operator, a space and the
        ''' caller's text.
        ''' </summary>
        Public Sub SetDespatchRef(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator,
                      "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
        End Sub
        ''' <summary>
        ''' The getter passes String.Empty as the default; the operator argument is used only by the
        ''' setter.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator,
                          "Despatch Ref " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
            End Set
        End Property
        ''' <summary>
        ''' String filter on PalletNumber with caller-supplied description text.
        ''' </summary>
        Public Sub SetPalletNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator,
                      "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub
        ''' <summary>
        ''' Reads or writes the PalletNumber filter; writing builds the description from value
        ''' itself.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator,
                          "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property
        ''' <summary>
        ''' Int32 filter on Packs; SetPacks(4, "4", "&lt;") gives the description "Packs&lt; 4".
        ''' </summary>
        Public Sub SetPacks(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Packs", DbType.Int32, value, arithOperator,
                      "Packs" & arithOperator & " " & description, "Packs")
        End Sub
        ''' <summary>
        ''' The getter passes 0 as the default and ignores the operator.
        ''' </summary>
        Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "Packs", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "Packs", DbType.Int32, value, arithOperator,
                          "Packs " & arithOperator & " " & Convert.ToString(value), "Packs")
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter on Rate with caller-supplied description text.
        ''' </summary>
        Public Sub SetRate(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator,
                      "Rate" & arithOperator & " " & description, "Rate")
        End Sub
        ''' <summary>
        ''' The getter passes 0 as the default; the setter formats value with the current culture
        ''' for the description.
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Rate", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator,
                          "Rate " & arithOperator & " " & Convert.ToString(value), "Rate")
            End Set
        End Property
        ''' <summary>
        ''' String filter on Destination with caller-supplied description text.
        ''' </summary>
        Public Sub SetDestination(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Destination", DbType.String, value, arithOperator,
                      "Destination" & arithOperator & " " & description, "Destination")
        End Sub
        ''' <summary>
        ''' Reads or writes the Destination filter, passing String.Empty as the getter's default.
        ''' </summary>
        Public Property Destination(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Destination", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Destination", DbType.String, value, arithOperator,
                          "Destination " & arithOperator & " " & Convert.ToString(value), "Destination")
            End Set
        End Property
        ''' <summary>
        ''' String filter on CustomerDescription of this view.
        ''' </summary>
        Public Sub SetCustomerDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator,
                      "Customer Description" & arithOperator & " " & description, "CustomerDescription")
        End Sub
        ''' <summary>
        ''' The setter's description repeats the value; the getter ignores the operator.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator,
                          "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter on FuelLevy with caller-supplied description text.
        ''' </summary>
        Public Sub SetFuelLevy(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FuelLevy", DbType.Decimal, value, arithOperator,
                      "Fuel Levy" & arithOperator & " " & description, "FuelLevy")
        End Sub
        ''' <summary>
        ''' The getter passes 0 as the default value.
        ''' </summary>
        Public Property FuelLevy(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "FuelLevy", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "FuelLevy", DbType.Decimal, value, arithOperator,
                          "Fuel Levy " & arithOperator & " " & Convert.ToString(value), "FuelLevy")
            End Set
        End Property
        ''' <summary>
        ''' String filter on TransportCompanyDescription with caller-supplied description text.
        ''' </summary>
        Public Sub SetTransportCompanyDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator,
                      "Transport Company Description" & arithOperator & " " & description, "TransportCompanyDescription")
        End Sub
        ''' <summary>
        ''' Reads or writes the TransportCompanyDescription filter under the parameter of the same
        ''' name.
        ''' </summary>
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator,
                          "Transport Company Description " & arithOperator & " " & Convert.ToString(value), "TransportCompanyDescription")
            End Set
        End Property
        ''' <summary>
        ''' String filter on ContactDetails with caller-supplied description text.
        ''' </summary>
        Public Sub SetContactDetails(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ContactDetails", DbType.String, value, arithOperator,
                      "Contact Details" & arithOperator & " " & description, "ContactDetails")
        End Sub
        ''' <summary>
        ''' The getter passes String.Empty as the default; the setter builds its description from
        ''' value.
        ''' </summary>
        Public Property ContactDetails(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ContactDetails", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ContactDetails", DbType.String, value, arithOperator,
                          "Contact Details " & arithOperator & " " & Convert.ToString(value), "ContactDetails")
            End Set
        End Property
        ''' <summary>
        ''' String filter on GstNumber; the description label reads "Gst Number".
        ''' </summary>
        Public Sub SetGstNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GstNumber", DbType.String, value, arithOperator,
                      "Gst Number" & arithOperator & " " & description, "GstNumber")
        End Sub
        ''' <summary>
        ''' Reads or writes the GstNumber filter with the chosen operator.
        ''' </summary>
        Public Property GstNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GstNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GstNumber", DbType.String, value, arithOperator,
                          "Gst Number " & arithOperator & " " & Convert.ToString(value), "GstNumber")
            End Set
        End Property
        ''' <summary>
        ''' Single-comparison DateTime filter on DespatchDate, alongside its dynamic and range forms
        ''' below.
        ''' </summary>
        Public Sub SetDespatchDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator,
                      "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub
        ''' <summary>
        ''' The getter passes Date.MinValue as the default, unlike the From/To getters, which pass
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator,
                          "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
            End Set
        End Property
        ''' <summary>
        ''' Delegates to HasDynamicParameter for DespatchDate; InvoiceDate, PaymentDueDate and
        ''' DespatchDate are the three fields here with dynamic support.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function
        ''' <summary>
        ''' Returns String.Empty when DespatchDate has no dynamic filter, otherwise its type ID.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID As String
            Get
                Dim filter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                If filter Is Nothing Then
                    Return String.Empty
                Else
                    Return filter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' Stores the type ID as a DateTime dynamic filter under parameter name
                ' "DespatchDate".
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both DespatchDate bounds with short-date descriptions.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(fromDate As DateTime, toDate As DateTime)
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, _
                              "Despatch Date >= " & fromDate.ToShortDateString, _
                              "Despatch Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower bound read by its from-parameter name, defaulting to Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromDespatchDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores value with ">=" under the from-parameter name for DespatchDate.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", _
                          "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound read by its to-parameter name.
        ''' </summary>
        Public Property ToDespatchDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores value with "<=" under the to-parameter name for DespatchDate.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", _
                          "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
            End Set
        End Property
        ''' <summary>
        ''' The field, parameter name and description label are all "GSTRate" in this spelling, so
        ''' SetGstRate(15, "15") gives "GSTRate= 15".
        ''' </summary>
        Public Sub SetGstRate(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GSTRate", DbType.Decimal, value, arithOperator,
                      "GSTRate" & arithOperator & " " & description, "GSTRate")
        End Sub
        ''' <summary>
        ''' The getter reads "GSTRate", passing 0 as the Decimal default.
        ''' </summary>
        Public Property GstRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "GSTRate", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "GSTRate", DbType.Decimal, value, arithOperator,
                          "GSTRate " & arithOperator & " " & Convert.ToString(value), "GSTRate")
            End Set
        End Property
        ''' <summary>
        ''' Int32 filter on FreightLegInvoiceId; the description label is "Freight Leg Invoice"
        ''' without "Id".
        ''' </summary>
        Public Sub SetFreightLegInvoiceId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FreightLegInvoiceId", DbType.Int32, value, arithOperator,
                      "Freight Leg Invoice" & arithOperator & " " & description, "FreightLegInvoiceId")
        End Sub
        ''' <summary>
        ''' The getter passes 0 as the default; the setter gives descriptions such as "Freight Leg
        ''' Invoice = 42".
        ''' </summary>
        Public Property FreightLegInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "FreightLegInvoiceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "FreightLegInvoiceId", DbType.Int32, value, arithOperator,
                          "Freight Leg Invoice " & arithOperator & " " & Convert.ToString(value), "FreightLegInvoiceId")
            End Set
        End Property
    End Class

End Class
