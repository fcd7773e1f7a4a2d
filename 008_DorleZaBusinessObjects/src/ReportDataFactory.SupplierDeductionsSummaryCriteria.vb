' Defines typed report filters for two criteria classes nested in ReportDataFactory, each storing
' its filters in the inherited FilterArguments store. For each column, a Set method takes a value,
' a caller-written description and an operator. A parameterized property of the same name builds
' that description from the value itself. Both paths end in SetFilter with the view name, column,
' DbType, operator, label and parameter name, and reads go back through GetFilterValue with a
' default of the property's type. Date columns also get dynamic-parameter accessors and separate
' from/to bounds, and the payment-advice class can supply a payment-run list for a combo box once
' mSysArgs is set.
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class SupplierDeductionsSummaryCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Stores a PackrunId filter labelled with the caller's description rather than the number.
        ''' The label is "Packrun", then the operator with no space before it, then a space and the
        ''' description, so SetPackrunId(12, "Run 12", "&gt;") gives "Packrun&gt; Run 12".
        ''' </summary>
        Public Sub SetPackrunId(ByVal value As Integer, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunId")
        End Sub

        ''' <summary>
        ''' Parameterized property: the operator argument only shapes what the setter stores. For
        ''' example, args.PackrunId("&gt;=") = 4 stores PackrunId &gt;= 4 labelled "Packrun &gt;=
        ''' 4". The getter hands GetFilterValue 0 as its fallback value.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Convert.ToString formats the number in the current culture for the label only;
                ' the value itself goes to SetFilter as DbType.Int32 under the parameter name
                ' PackrunId.
                Me.SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property

        ''' <summary>
        ''' Column and parameter name are both the literal "GrowerPaymentID" with capital ID. Keep
        ''' it in step with FieldNames.GrowerPaymentId and with the getter below, which reads under
        ''' the same literal.
        ''' </summary>
        Public Sub SetGrowerPaymentId(ByVal value As Integer, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "GrowerPaymentID", DbType.Int32, value, arithOperator, "Grower Payment" & arithOperator & " " & description, "GrowerPaymentID")
        End Sub

        ''' <summary>
        ''' Same getter/setter pattern as PackrunId. Reading passes 0 as the fallback, and writing
        ''' builds the label "Grower Payment " plus operator plus the number.
        ''' </summary>
        Public Property GrowerPaymentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "GrowerPaymentID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "GrowerPaymentID", DbType.Int32, value, arithOperator, "Grower Payment " & arithOperator & " " & Convert.ToString(value), "GrowerPaymentID")
            End Set
        End Property

        ''' <summary>
        ''' The whole DateTime, time part included, is stored as DbType.DateTime. Because the
        ''' description is free text, callers can show a formatted date instead of the
        ''' Convert.ToString form the property setter would use.
        ''' </summary>
        Public Sub SetInvoiceDate(ByVal value As DateTime, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date" & arithOperator & " " & description, "InvoiceDate")
        End Sub

        ''' <summary>
        ''' The fallback here is DateTime.MinValue, while FromInvoiceDate and ToInvoiceDate fall
        ''' back to Constants.EmptyDateValue. Compare each against its own default when testing
        ''' whether a value came back.
        ''' </summary>
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' Convert.ToString on a DateTime gives date and time in the current culture. The
                ' range members below label with ToShortDateString instead, so the two kinds of
                ' label read differently.
                Me.SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date " & arithOperator & " " & Convert.ToString(value), "InvoiceDate")
            End Set
        End Property

        ''' <summary>
        ''' Asks the base class whether InvoiceDate is held as a dynamic parameter, looked up by the
        ''' same view and column pair that the fixed-value setters use.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "InvoiceDate")
        End Function


        ''' <summary>
        ''' Reads back the type ID of the dynamic InvoiceDate filter, returning String.Empty when
        ''' there is none, so callers test for an empty string rather than Nothing. Assigning hands
        ''' the ID to SetDynamicFilter as a DbType.DateTime filter under the parameter name
        ''' InvoiceDate.
        ''' </summary>
        Public Property InvoiceDateDynamicParameterTypeID As String
            Get
                Dim loFilter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "InvoiceDate")
                ' GetDynamicFilterParameter can return Nothing, and reading DynamicParameterTypeID
                ' from it would then throw, so the empty-string result is returned first.
                If loFilter Is Nothing Then Return String.Empty
                Return loFilter.DynamicParameterTypeID
            End Get
            Set(ByVal Value As String)
                Me.SetDynamicFilter(ViewTableName, "InvoiceDate", DbType.DateTime, Value, "InvoiceDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both InvoiceDate bounds in one SetDateRange call, with one label per bound:
        ''' "Invoice Date &gt;= " and "Invoice Date &lt;= " followed by each date's short form in
        ''' the current culture. fromDate and toDate are passed on as given, including their time
        ''' parts.
        ''' </summary>
        Public Sub SetInvoiceDateDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName, "InvoiceDate", fromDate, toDate, "Invoice Date >= " & fromDate.ToShortDateString,
                                "Invoice Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower bound of the InvoiceDate range, stored with "&gt;=" under the parameter name
        ''' returned by GetFromParameterName("InvoiceDate") rather than the bare column name. The
        ''' getter reads under that same name and falls back to Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromInvoiceDate() As Date
            Get
                Return Me.GetFilterValue(Of System.DateTime)(ViewTableName, "InvoiceDate", Me.GetFromParameterName("InvoiceDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                ' The label shows only the short date, so a time part in value is stored in the
                ' filter but does not appear in the description.
                Me.SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, ">=", "Invoice Date >= " & value.ToShortDateString, Me.GetFromParameterName("InvoiceDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound, mirroring FromInvoiceDate with "&lt;=" and GetToParameterName. Getter and
        ''' setter must call the same helper, or the getter would look under a different parameter
        ''' name than the one the setter wrote.
        ''' </summary>
        Public Property ToInvoiceDate() As Date
            Get
                Return Me.GetFilterValue(Of System.DateTime)(ViewTableName, "InvoiceDate", Me.GetToParameterName("InvoiceDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                Me.SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "<=", "Invoice Date <= " & value.ToShortDateString, Me.GetToParameterName("InvoiceDate"))
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on PaymentRunNumber. The label has no space before the operator, matching
        ''' the other Set methods in this class.
        ''' </summary>
        Public Sub SetPaymentRunNumber(ByVal value As Integer, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" & arithOperator & " " & description, "PaymentRunNumber")
        End Sub

        ''' <summary>
        ''' Reading passes 0 as the fallback. Writing labels with "Payment Run Number ", the
        ''' operator and the number.
        ''' </summary>
        Public Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number " & arithOperator & " " & Convert.ToString(value), "PaymentRunNumber")
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetInvoiceDate, applied to the StartDate column and stored under the
        ''' parameter name StartDate.
        ''' </summary>
        Public Sub SetStartDate(ByVal value As DateTime, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "Start Date" & arithOperator & " " & description, "StartDate")
        End Sub

        ''' <summary>
        ''' The getter falls back to DateTime.MinValue. The setter labels with the full
        ''' Convert.ToString date and time.
        ''' </summary>
        Public Property StartDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ViewTableName, "StartDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "Start Date " & arithOperator & " " & Convert.ToString(value), "StartDate")
            End Set
        End Property

        ''' <summary>
        ''' True when StartDate is held as a dynamic parameter rather than a fixed date.
        ''' </summary>
        Public Function HasDynamicStartDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "StartDate")
        End Function


        ''' <summary>
        ''' Returns String.Empty when no dynamic StartDate filter exists. Assigning registers the
        ''' type ID through SetDynamicFilter as DbType.DateTime.
        ''' </summary>
        Public Property StartDateDynamicParameterTypeID As String
            Get
                Dim loFilter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "StartDate")
                ' Guards against Nothing from the lookup before the property access below.
                If loFilter Is Nothing Then Return String.Empty
                Return loFilter.DynamicParameterTypeID
            End Get
            Set(ByVal Value As String)
                Me.SetDynamicFilter(ViewTableName, "StartDate", DbType.DateTime, Value, "StartDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both StartDate bounds in one call, with short-date labels per bound. No ordering is
        ''' imposed on fromDate and toDate here.
        ''' </summary>
        Public Sub SetStartDateDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName, "StartDate", fromDate, toDate, "Start Date >= " & fromDate.ToShortDateString,
                                "Start Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower StartDate bound under GetFromParameterName("StartDate"), defaulting to
        ''' Constants.EmptyDateValue when read.
        ''' </summary>
        Public Property FromStartDate() As Date
            Get
                Return Me.GetFilterValue(Of System.DateTime)(ViewTableName, "StartDate", Me.GetFromParameterName("StartDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                ' The ">=" operator is fixed here; the caller cannot choose it.
                Me.SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, ">=", "Start Date >= " & value.ToShortDateString, Me.GetFromParameterName("StartDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper StartDate bound, using GetToParameterName for both read and write.
        ''' </summary>
        Public Property ToStartDate() As Date
            Get
                Return Me.GetFilterValue(Of System.DateTime)(ViewTableName, "StartDate", Me.GetToParameterName("StartDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                ' The "<=" operator is fixed, and the label carries the short date only.
                Me.SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, "<=", "Start Date <= " & value.ToShortDateString, Me.GetToParameterName("StartDate"))
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetStartDate for the EndDate column.
        ''' </summary>
        Public Sub SetEndDate(ByVal value As DateTime, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date" & arithOperator & " " & description, "EndDate")
        End Sub

        ''' <summary>
        ''' The getter falls back to DateTime.MinValue, unlike the From/To bounds, which fall back
        ''' to Constants.EmptyDateValue.
        ''' </summary>
        Public Property EndDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ViewTableName, "EndDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date " & arithOperator & " " & Convert.ToString(value), "EndDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether EndDate is held as a dynamic parameter.
        ''' </summary>
        Public Function HasDynamicEndDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "EndDate")
        End Function


        ''' <summary>
        ''' Reading the type ID gives String.Empty when no dynamic EndDate filter exists. Writing
        ''' stores it through SetDynamicFilter.
        ''' </summary>
        Public Property EndDateDynamicParameterTypeID As String
            Get
                Dim loFilter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "EndDate")
                ' Avoids reading DynamicParameterTypeID from a Nothing result.
                If loFilter Is Nothing Then Return String.Empty
                Return loFilter.DynamicParameterTypeID
            End Get
            Set(ByVal Value As String)
                Me.SetDynamicFilter(ViewTableName, "EndDate", DbType.DateTime, Value, "EndDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both EndDate bounds together, labelling each bound with its short date.
        ''' </summary>
        Public Sub SetEndDateDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName, "EndDate", fromDate, toDate, "End Date >= " & fromDate.ToShortDateString,
                                "End Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower EndDate bound, stored with "&gt;=" under GetFromParameterName("EndDate").
        ''' </summary>
        Public Property FromEndDate() As Date
            Get
                Return Me.GetFilterValue(Of System.DateTime)(ViewTableName, "EndDate", Me.GetFromParameterName("EndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                Me.SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, ">=", "End Date >= " & value.ToShortDateString, Me.GetFromParameterName("EndDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper EndDate bound, stored with "&lt;=" under GetToParameterName("EndDate").
        ''' </summary>
        Public Property ToEndDate() As Date
            Get
                Return Me.GetFilterValue(Of System.DateTime)(ViewTableName, "EndDate", Me.GetToParameterName("EndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                Me.SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, "<=", "End Date <= " & value.ToShortDateString, Me.GetToParameterName("EndDate"))
            End Set
        End Property

        ''' <summary>
        ''' String filter passed as DbType.String. The operator string is handed through as given;
        ''' nothing here limits it to the comparison operators used by the date bounds.
        ''' </summary>
        Public Sub SetInvoiceNumber(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "InvoiceNumber", DbType.String, value, arithOperator, "Invoice Number" & arithOperator & " " & description, "InvoiceNumber")
        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty. In the setter, concatenating a Nothing value adds
        ''' nothing to the label, while Nothing itself is still handed to SetFilter.
        ''' </summary>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "InvoiceNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "InvoiceNumber", DbType.String, value, arithOperator, "Invoice Number " & arithOperator & " " & Convert.ToString(value), "InvoiceNumber")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Rate, stored as DbType.Decimal.
        ''' </summary>
        Public Sub SetRate(ByVal value As System.Decimal, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate" & arithOperator & " " & description, "Rate")
        End Sub

        ''' <summary>
        ''' The 0.0 fallback is converted to Decimal zero before GetFilterValue(Of Decimal) receives
        ''' it.
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                Return Me.GetFilterValue(Of System.Decimal)(ViewTableName, "Rate", 0.0)
            End Get
            Set(ByVal value As System.Decimal)
                Me.SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate " & arithOperator & " " & Convert.ToString(value), "Rate")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Total. The caller's description replaces the number in the label.
        ''' </summary>
        Public Sub SetTotal(ByVal value As System.Decimal, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, "Total")
        End Sub

        ''' <summary>
        ''' Reading falls back to zero. Writing labels with the culture-formatted decimal from
        ''' Convert.ToString.
        ''' </summary>
        Public Property Total(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                Return Me.GetFilterValue(Of System.Decimal)(ViewTableName, "Total", 0.0)
            End Get
            Set(ByVal value As System.Decimal)
                Me.SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), "Total")
            End Set
        End Property


        ''' <summary>
        ''' String filter on ProductCode, labelled "Product Code" followed by the operator.
        ''' </summary>
        Public Sub SetProductCode(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty; writing uses the value itself as the label text.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on ProductDescription, with the same parameter-name-equals-column pattern.
        ''' </summary>
        Public Sub SetProductDescription(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty when nothing is stored.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' String filter on DeductionTypeCode.
        ''' </summary>
        Public Sub SetDeductionTypeCode(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "DeductionTypeCode", DbType.String, value, arithOperator, "Deduction Type Code" & arithOperator & " " & description, "DeductionTypeCode")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty; writing labels with "Deduction Type Code ", the
        ''' operator and the value.
        ''' </summary>
        Public Property DeductionTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "DeductionTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "DeductionTypeCode", DbType.String, value, arithOperator, "Deduction Type Code " & arithOperator & " " & Convert.ToString(value), "DeductionTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on ChargeMethodDescription.
        ''' </summary>
        Public Sub SetChargeMethodDescription(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ChargeMethodDescription", DbType.String, value, arithOperator, "Charge Method Description" & arithOperator & " " & description, "ChargeMethodDescription")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty.
        ''' </summary>
        Public Property ChargeMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ChargeMethodDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ChargeMethodDescription", DbType.String, value, arithOperator, "Charge Method Description " & arithOperator & " " & Convert.ToString(value), "ChargeMethodDescription")
            End Set
        End Property

        ''' <summary>
        ''' String filter on SupplierModuleCode.
        ''' </summary>
        Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty; writing builds the label from the value.
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on SupplierDescription.
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty.
        ''' </summary>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property

        ''' <summary>
        ''' String filter on PackrunCode. It is a separate column from the integer PackrunId filter
        ''' above.
        ''' </summary>
        Public Sub SetPackrunCode(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code" & arithOperator & " " & description, "PackrunCode")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackrunCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code " & arithOperator & " " & Convert.ToString(value), "PackrunCode")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Quantity.
        ''' </summary>
        Public Sub SetQuantity(ByVal value As System.Decimal, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub

        ''' <summary>
        ''' Reading falls back to Decimal zero; writing labels with the formatted decimal.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                Return Me.GetFilterValue(Of System.Decimal)(ViewTableName, "Quantity", 0.0)
            End Get
            Set(ByVal value As System.Decimal)
                Me.SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on the column "ProductGroupID" (capital ID). The label reads "Product
        ''' Group", not "Product Group ID".
        ''' </summary>
        Public Sub SetProductGroupId(ByVal value As Integer, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group" & arithOperator & " " & description, "ProductGroupID")
        End Sub

        ''' <summary>
        ''' Reading falls back to 0.
        ''' </summary>
        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductGroupID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group " & arithOperator & " " & Convert.ToString(value), "ProductGroupID")
            End Set
        End Property

        ''' <summary>
        ''' String filter on ProductGroupCode.
        ''' </summary>
        Public Sub SetProductGroupCode(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code" & arithOperator & " " & description, "ProductGroupCode")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty.
        ''' </summary>
        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductGroupCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code " & arithOperator & " " & Convert.ToString(value), "ProductGroupCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on ProductGroupDescription.
        ''' </summary>
        Public Sub SetProductGroupDescription(ByVal value As String, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description" & arithOperator & " " & description, "ProductGroupDescription")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty.
        ''' </summary>
        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductGroupDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description " & arithOperator & " " & Convert.ToString(value), "ProductGroupDescription")
            End Set
        End Property

        ''' <summary>
        ''' Same date pattern as StartDate and EndDate, here for DeletedDate.
        ''' </summary>
        Public Sub SetDeletedDate(ByVal value As DateTime, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, arithOperator, "Deleted Date" & arithOperator & " " & description, "DeletedDate")
        End Sub

        ''' <summary>
        ''' The getter falls back to DateTime.MinValue.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ViewTableName, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, arithOperator, "Deleted Date " & arithOperator & " " & Convert.ToString(value), "DeletedDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether DeletedDate is held as a dynamic parameter.
        ''' </summary>
        Public Function HasDynamicDeletedDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "DeletedDate")
        End Function


        ''' <summary>
        ''' Reading the type ID gives String.Empty when no dynamic DeletedDate filter exists.
        ''' Writing registers it as a DbType.DateTime dynamic filter.
        ''' </summary>
        Public Property DeletedDateDynamicParameterTypeID As String
            Get
                Dim loFilter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "DeletedDate")
                ' Guards the property access below against a Nothing lookup result.
                If loFilter Is Nothing Then Return String.Empty
                Return loFilter.DynamicParameterTypeID
            End Get
            Set(ByVal Value As String)
                Me.SetDynamicFilter(ViewTableName, "DeletedDate", DbType.DateTime, Value, "DeletedDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both DeletedDate bounds in one call, with short-date labels.
        ''' </summary>
        Public Sub SetDeletedDateDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName, "DeletedDate", fromDate, toDate, "Deleted Date >= " & fromDate.ToShortDateString,
                                "Deleted Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower DeletedDate bound under GetFromParameterName("DeletedDate"), falling back to
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromDeletedDate() As Date
            Get
                Return Me.GetFilterValue(Of System.DateTime)(ViewTableName, "DeletedDate", Me.GetFromParameterName("DeletedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                Me.SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, ">=", "Deleted Date >= " & value.ToShortDateString, Me.GetFromParameterName("DeletedDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper DeletedDate bound under GetToParameterName("DeletedDate"), read and written
        ''' through the same helper.
        ''' </summary>
        Public Property ToDeletedDate() As Date
            Get
                Return Me.GetFilterValue(Of System.DateTime)(ViewTableName, "DeletedDate", Me.GetToParameterName("DeletedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                Me.SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "<=", "Deleted Date <= " & value.ToShortDateString, Me.GetToParameterName("DeletedDate"))
            End Set
        End Property

        ''' <summary>
        ''' Held in a plain backing field, not the filter store. Unlike the members above, it gets
        ''' no SetFilter call, no parameter name and no description label.
        ''' </summary>
        Public Property GroupByCriteria As SupplierDeductionsSummaryGroupByCriteriaIndex
            Get
                Return _GroupByCriteria
            End Get
            Set(ByVal value As SupplierDeductionsSummaryGroupByCriteriaIndex)
                _GroupByCriteria = value
            End Set
        End Property

        ''' <summary>
        ''' Also a plain field value: it is not passed to SetFilter and does not appear in the
        ''' filter descriptions.
        ''' </summary>
        Public Property ShowProductDetails As Boolean
            Get
                Return _ShowProductDetails
            End Get
            Set(ByVal value As Boolean)
                _ShowProductDetails = value
            End Set
        End Property


        ''' <summary>
        ''' Column-name constants spelled exactly as the literals used above, including the mixed
        ''' Id/ID casing. Six of them (ProductId, ChargeMethodId, DeductionTypeId, PaymentRunId,
        ''' SupplierId, SupplierModuleId) have no filter member above.
        ''' </summary>
        Public Class FieldNames
            Public Const ProductId As String = "ProductId"
            Public Const ChargeMethodId As String = "ChargeMethodID"
            Public Const DeductionTypeId As String = "DeductionTypeID"
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const PackrunId As String = "PackrunId"
            ''' <summary>
            ''' Value "GrowerPaymentID" matches the literal in SetGrowerPaymentId and the
            ''' GrowerPaymentId property.
            ''' </summary>
            Public Const GrowerPaymentId As String = "GrowerPaymentID"
            Public Const InvoiceDate As String = "InvoiceDate"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const StartDate As String = "StartDate"
            Public Const EndDate As String = "EndDate"
            Public Const InvoiceNumber As String = "InvoiceNumber"
            Public Const Rate As String = "Rate"
            Public Const Total As String = "Total"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const DeductionTypeCode As String = "DeductionTypeCode"
            Public Const ChargeMethodDescription As String = "ChargeMethodDescription"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const PackrunCode As String = "PackrunCode"
            Public Const Quantity As String = "Quantity"
            ''' <summary>
            ''' Value "ProductGroupID" matches the literal used by SetProductGroupId and the
            ''' ProductGroupId property.
            ''' </summary>
            Public Const ProductGroupId As String = "ProductGroupID"
            Public Const ProductGroupCode As String = "ProductGroupCode"
            Public Const ProductGroupDescription As String = "ProductGroupDescription"
            Public Const DeletedDate As String = "DeletedDate"
        End Class
    End Class


    Partial Public Class SupplierPaymentAdviceCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Every filter in this class is registered against this view name, and the RadPropertyKey
        ''' attribute below reads it too. Attribute arguments must be compile-time constants, which
        ''' is why this has to stay a Const.
        ''' </summary>
        Public Const ViewTableName As String = "vw_InvoiceReport"

        Private _SummaryOnly As Boolean

        ''' <summary>
        ''' Leaves the filter store as the base constructor sets it up.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds the typed arguments from existing FilterArguments by calling LoadFromBaseArgs
        ''' after base construction. VB requires MyBase.New() as the first statement, so the load
        ''' can only come second.
        ''' </summary>
        Public Sub New(ByVal args As Torvovia.Core.FilterArguments)
            MyBase.New()
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Integer filter on the column "PaymentRunID" of vw_InvoiceReport. The label joins
        ''' "Payment Run", the operator and the caller's description.
        ''' </summary>
        Public Sub SetPaymentRunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator & " " & description, "PaymentRunID")
        End Sub

        ''' <summary>
        ''' IndexerName gives this parameterized property the name PaymentRunId. DisplayName,
        ''' RadPropertyKey, UIHint and RadListFilter attach metadata that reflection-based code can
        ''' read. The key repeats the "PaymentRunID" column used by the accessors, so a rename must
        ''' touch both.
        ''' </summary>
        <System.Runtime.CompilerServices.IndexerName("PaymentRunId"), System.ComponentModel.DisplayName("Payment Run"), Torvovia.Interfaces.RadPropertyKey(ViewTableName, "PaymentRunID")>
        <System.ComponentModel.DataAnnotations.UIHint("DDLPaymentRuns")>
        <RadListFilter(True, 0)>
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset. Otherwise it builds a new PaymentRun from
        ''' mSysArgs on every read and returns FetchListForComboControl's table. Nothing is cached
        ''' here, so repeated reads repeat that call.
        ''' </summary>
        Public ReadOnly Property PaymentRun_DataSource As DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, New DorleZa.BusinessObjects.PaymentRun(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' The same GrowerPaymentID filter as in the deductions class, but registered against
        ''' vw_InvoiceReport through this class's ViewTableName.
        ''' </summary>
        Public Sub SetGrowerPaymentId(ByVal value As Integer, ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "GrowerPaymentID", DbType.Int32, value, arithOperator, "Grower Payment" & arithOperator & " " & description, "GrowerPaymentID")
        End Sub

        ''' <summary>
        ''' Reading passes 0 as the fallback. Writing labels with "Grower Payment ", the operator
        ''' and the number.
        ''' </summary>
        Public Property GrowerPaymentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "GrowerPaymentID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "GrowerPaymentID", DbType.Int32, value, arithOperator, "Grower Payment " & arithOperator & " " & Convert.ToString(value), "GrowerPaymentID")
            End Set
        End Property

    End Class

End Class
