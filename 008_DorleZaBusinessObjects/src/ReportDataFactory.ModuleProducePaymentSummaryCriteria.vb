' Defines two filter-argument classes nested in ReportDataFactory, both built on
' Torvovia.Core.FilterArguments, that report screens fill in to narrow payment-summary queries.
' Every member is a thin typed wrapper that keys a filter by the class's ViewTableName plus a
' field-name constant, stores it through the base SetFilter/SetDynamicFilter/SetDateRange calls
' and reads it back with GetFilterValue or GetFilterParameter. Setters also pass a human-readable
' description, built either from caller-supplied text (the Set* methods) or from the field name,
' operator and value (the property setters). List-valued members store an IList under one field
' and always read it back as a fresh List(Of Object). The *_DataSource properties load combo-box
' lists through business objects and need the inherited mSysArgs to be set first.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
   Implements IReportDataFactory

#Region "Business Classes"

#Region "Criteria Arguments Classes"

#Region "PAYMENT MANAGEMENT CRITERIA ARGUMENTS"

#Region "VegFedPayableCriteriaArguments"
   Partial Public Class VegFedPayableCriteriaArguments
      Inherits Torvovia.Core.FilterArguments

      ''' <summary>
      ''' Field keys shared by the VegFedPayableCriteriaArguments members below. Each constant is
      ''' both the lookup key passed to the base filter store and, in the property setters, the
      ''' literal first word of the description. For example, setting Product with "&gt;" and
      ''' "Apples" yields "Product &gt; Apples". PaymentRunId maps to "PaymentRunID" with a capital
      ''' D, so any code that matches keys by string must use this constant rather than retyping the
      ''' name.
      ''' </summary>
      Public Class FieldNames
         Public Const PaymentRunId As String = "PaymentRunID"
         Public Const ProductId As String = "ProductId"
         Public Const ProduceId As String = "ProduceId"
         Public Const ProductGroupCode As String = "ProductGroupCode"
         Public Const Value As String = "Value"
         Public Const ProduceDescription As String = "ProduceDescription"
         Public Const Product As String = "Product"
         Public Const VegFegPayable As String = "VegFegPayable"
         Public Const VegFedLevy As String = "VegFedLevy"
         Public Const StartDate As String = "StartDate"
         Public Const EndDate As String = "EndDate"
         Public Const PaymentRunNumber As String = "PaymentRunNumber"
      End Class

      ''' <summary>
      ''' The arithOperator argument is used only by the setter; the getter ignores it and returns
      ''' whatever value is stored for the field. An unset filter reads back as String.Empty, so an
      ''' empty result cannot tell "no filter" apart from a filter on an empty string.
      ''' </summary>
      Public Property Product(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As String
         Get
            Return GetFilterValue(Of String)(Me.ViewTableName, FieldNames.Product, String.Empty)
         End Get
         Set(ByVal value As String)
            SetFilter(Me.ViewTableName, FieldNames.Product, DbType.String, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.Product, arithOperator, Convert.ToString(value)), FieldNames.Product)
         End Set
      End Property

      ''' <summary>
      ''' Unlike the VegFegPayable property setter, this lets the caller choose the display text. No
      ''' space is inserted before the operator: SetVegFegPayable(100D, "one hundred", "&gt;") gives
      ''' the description "Veg Feg Payable&gt; one hundred".
      ''' </summary>
      Public Sub SetVegFegPayable(ByVal value As Decimal, ByVal description As String, _
                                  Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.VegFegPayable, DbType.Decimal, value, arithOperator, _
                   "Veg Feg Payable" & arithOperator & " " & description, FieldNames.VegFegPayable)
      End Sub

      ''' <summary>
      ''' Reads back 0 when no filter exists, so a filter explicitly set to 0 looks the same as no
      ''' filter to callers of this getter.
      ''' </summary>
      Public Property VegFegPayable(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Decimal
         Get
            Return GetFilterValue(Of Decimal)(Me.ViewTableName, FieldNames.VegFegPayable, 0)
         End Get
         Set(ByVal value As Decimal)
            SetFilter(Me.ViewTableName, FieldNames.VegFegPayable, DbType.Decimal, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.VegFegPayable, arithOperator, Convert.ToString(value)), FieldNames.VegFegPayable)
         End Set
      End Property

      ''' <summary>
      ''' This levy is stored as DbType.Double, while VegFegPayable uses Decimal. Values set here
      ''' take floating-point semantics in whatever comparison the base class builds.
      ''' </summary>
      Public Sub SetVegFedLevy(ByVal value As Double, ByVal description As String, _
                               Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.VegFedLevy, DbType.Double, value, arithOperator, _
                   "Veg Fed Levy" & arithOperator & " " & description, FieldNames.VegFedLevy)
      End Sub

      Public Property VegFedLevy(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Double
         Get
            Return GetFilterValue(Of Double)(Me.ViewTableName, FieldNames.VegFedLevy, 0)
         End Get
         Set(ByVal value As Double)
            ' Convert.ToString(value) follows the current culture. For example, 2.5 with "<" may
            ' be described as "VegFedLevy < 2.5" or "VegFedLevy < 2,5" depending on the thread
            ' culture.
            SetFilter(Me.ViewTableName, FieldNames.VegFedLevy, DbType.Double, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.VegFedLevy, arithOperator, Convert.ToString(value)), FieldNames.VegFedLevy)
         End Set
      End Property

      ''' <summary>
      ''' Stores a single comparison on StartDate under the parameter name FieldNames.StartDate.
      ''' This is a different key from the &gt;= and &lt;= bounds kept by FromStartDate and
      ''' ToStartDate.
      ''' </summary>
      Public Sub SetStartDate(ByVal value As Date, ByVal description As String, _
                              Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, arithOperator, _
                   "Start Date" & arithOperator & " " & description, FieldNames.StartDate)
      End Sub

      Public Property StartDate(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Date
         Get
            ' Nothing for a Date is the default DateTime (midnight of year 1). Callers checking
            ' for "unset" must compare against that value, not Constants.EmptyDateValue as the
            ' From/To getters use.
            Return GetFilterValue(Of Date)(Me.ViewTableName, FieldNames.StartDate, Nothing)
         End Get
         Set(ByVal value As Date)
            ' The description embeds Convert.ToString of the full date and time in the current
            ' culture. By contrast, the range members below use ToShortDateString.
            SetFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.StartDate, arithOperator, Convert.ToString(value)), FieldNames.StartDate)
         End Set
      End Property

      ''' <summary>
      ''' Reports whether StartDate is held as a dynamic parameter type rather than a fixed date.
      ''' The answer comes entirely from the base HasDynamicParameter lookup on this view and field.
      ''' </summary>
      Public Function HasDynamicStartDate() As Boolean
         Return HasDynamicParameter(Me.ViewTableName, FieldNames.StartDate)
      End Function

      ''' <summary>
      ''' Exposes only the type ID of a dynamic StartDate filter, not a resolved date. Reading it
      ''' yields String.Empty when no dynamic parameter is stored, so an empty string means "none".
      ''' </summary>
      Public Property StartDateDynamicParameterTypeID() As String
         Get
            Dim dfp As DynamicFilterParameter = GetDynamicFilterParameter(Me.ViewTableName, FieldNames.StartDate)
            If dfp Is Nothing Then
               Return String.Empty
            End If
            Return dfp.DynamicParameterTypeID
         End Get
         Set(ByVal value As String)
            ' Stores the type ID under the same view, field and parameter name
            ' (FieldNames.StartDate) as the fixed StartDate filter. How the two interact is
            ' decided by the base class.
            Me.SetDynamicFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, FieldNames.StartDate)
         End Set
      End Property

      ''' <summary>
      ''' Sets both bounds in one call, with a description for each. ToShortDateString uses the
      ''' current culture's short date pattern, so the text varies by locale while the stored values
      ''' stay Date.
      ''' </summary>
      Public Sub SetStartDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
         SetDateRange(Me.ViewTableName, FieldNames.StartDate, fromDate, toDate, _
                      "Start Date >= " & fromDate.ToShortDateString, _
                      "Start Date <= " & toDate.ToShortDateString)
      End Sub

      ''' <summary>
      ''' Reads only the lower bound, which is stored under the parameter name from
      ''' GetFromParameterName, so it coexists with ToStartDate on the same field. It returns
      ''' Constants.EmptyDateValue rather than the default Date when nothing is set.
      ''' </summary>
      Public Property FromStartDate() As Date
         Get
            Return Me.GetFilterValue(Of Date)(Me.ViewTableName, FieldNames.StartDate, GetFromParameterName(FieldNames.StartDate), Torvovia.Interfaces.Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            ' The operator is fixed at ">="; there is no way to pass another through this
            ' property.
            Me.SetFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, ">=", _
                         "Start Date >= " & value.ToShortDateString, _
                         GetFromParameterName(FieldNames.StartDate))
         End Set
      End Property

      ''' <summary>
      ''' Upper-bound counterpart of FromStartDate, keyed by GetToParameterName and always compared
      ''' with "&lt;=".
      ''' </summary>
      Public Property ToStartDate() As Date
         Get
            Return Me.GetFilterValue(Of Date)(Me.ViewTableName, FieldNames.StartDate, GetToParameterName(FieldNames.StartDate), Torvovia.Interfaces.Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            Me.SetFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, "<=", _
                         "Start Date <= " & value.ToShortDateString, _
                         GetToParameterName(FieldNames.StartDate))
         End Set
      End Property

      ''' <summary>
      ''' Same pattern as SetStartDate, applied to EndDate. It keeps its own keys, so start and end
      ''' filters never overwrite each other.
      ''' </summary>
      Public Sub SetEndDate(ByVal value As Date, ByVal description As String, _
                            Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.EndDate, DbType.DateTime, value, arithOperator, _
                   "End Date" & arithOperator & " " & description, FieldNames.EndDate)
      End Sub

      Public Property EndDate(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Date
         Get
            ' Like StartDate, this falls back to the default Date value when no EndDate filter is
            ' stored.
            Return GetFilterValue(Of Date)(Me.ViewTableName, FieldNames.EndDate, Nothing)
         End Get
         Set(ByVal value As Date)
            SetFilter(Me.ViewTableName, FieldNames.EndDate, DbType.DateTime, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.EndDate, arithOperator, Convert.ToString(value)), FieldNames.EndDate)
         End Set
      End Property

      Public Function HasDynamicEndDate() As Boolean
         Return HasDynamicParameter(Me.ViewTableName, FieldNames.EndDate)
      End Function

      ''' <summary>
      ''' Returns String.Empty when no dynamic EndDate parameter exists. The setter stores the type
      ''' ID under FieldNames.EndDate as the parameter name.
      ''' </summary>
      Public Property EndDateDynamicParameterTypeID() As String
         Get
            Dim dfp As DynamicFilterParameter = GetDynamicFilterParameter(Me.ViewTableName, FieldNames.EndDate)
            If dfp Is Nothing Then
               Return String.Empty
            End If
            Return dfp.DynamicParameterTypeID
         End Get
         Set(ByVal value As String)
            Me.SetDynamicFilter(Me.ViewTableName, FieldNames.EndDate, DbType.DateTime, value, FieldNames.EndDate)
         End Set
      End Property

      ''' <summary>
      ''' For example, SetEndDateDateRange(a, b) produces the descriptions "End Date &gt;= " and
      ''' "End Date &lt;= " followed by the short-date text of a and b.
      ''' </summary>
      Public Sub SetEndDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
         SetDateRange(Me.ViewTableName, FieldNames.EndDate, fromDate, toDate, _
                      "End Date >= " & fromDate.ToShortDateString, _
                      "End Date <= " & toDate.ToShortDateString)
      End Sub

      ''' <summary>
      ''' Lower EndDate bound under the From parameter name. It reads Constants.EmptyDateValue when
      ''' unset.
      ''' </summary>
      Public Property FromEndDate() As Date
         Get
            Return Me.GetFilterValue(Of Date)(Me.ViewTableName, FieldNames.EndDate, GetFromParameterName(FieldNames.EndDate), Torvovia.Interfaces.Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            Me.SetFilter(Me.ViewTableName, FieldNames.EndDate, DbType.DateTime, value, ">=", _
                         "End Date >= " & value.ToShortDateString, _
                         GetFromParameterName(FieldNames.EndDate))
         End Set
      End Property

      ''' <summary>
      ''' Upper EndDate bound under the To parameter name, always compared with "&lt;=".
      ''' </summary>
      Public Property ToEndDate() As Date
         Get
            Return Me.GetFilterValue(Of Date)(Me.ViewTableName, FieldNames.EndDate, GetToParameterName(FieldNames.EndDate), Torvovia.Interfaces.Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            Me.SetFilter(Me.ViewTableName, FieldNames.EndDate, DbType.DateTime, value, "<=", _
                         "End Date <= " & value.ToShortDateString, _
                         GetToParameterName(FieldNames.EndDate))
         End Set
      End Property

      ''' <summary>
      ''' Worked example: SetPaymentRunNumber(7, "Run 7", "=") stores 7 as Int32 with the
      ''' description "Payment Run Number= Run 7".
      ''' </summary>
      Public Sub SetPaymentRunNumber(ByVal value As Integer, ByVal description As String, _
                                     Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.PaymentRunNumber, DbType.Int32, value, arithOperator, _
                   "Payment Run Number" & arithOperator & " " & description, FieldNames.PaymentRunNumber)
      End Sub

      Public Property PaymentRunNumber(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Integer
         Get
            ' An unset filter and a filter on run number 0 both read back as 0.
            Return GetFilterValue(Of Integer)(Me.ViewTableName, FieldNames.PaymentRunNumber, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(Me.ViewTableName, FieldNames.PaymentRunNumber, DbType.Int32, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.PaymentRunNumber, arithOperator, Convert.ToString(value)), FieldNames.PaymentRunNumber)
         End Set
      End Property

   End Class
#End Region

#Region "ModuleProducePaymentSummaryCriteriaArguments"
   Partial Public Class ModuleProducePaymentSummaryCriteriaArguments
      Inherits Torvovia.Core.FilterArguments

      ''' <summary>
      ''' Every filter in ModuleProducePaymentSummaryCriteriaArguments is keyed under this view
      ''' name. Renaming it changes which stored filters these members can find.
      ''' </summary>
      Public Const ViewTableName As String = "vw_ModulePaymentSummary"

#Region "Constructors"
      ''' <summary>
      ''' Starts with no filters; members add them one at a time.
      ''' </summary>
      Public Sub New()
      End Sub

      ''' <summary>
      ''' Fills this instance from an existing set of filter arguments, for example one built
      ''' generically by a report screen, so the typed members below can read it.
      ''' </summary>
      Public Sub New(ByVal args As FilterArguments)
         ' call the base classes method.
         MyBase.LoadFromBaseArgs(args)
      End Sub
#End Region 'Constructors

      ''' <summary>
      ''' Builds the description from caller text without a space before the operator, e.g. "Payment
      ''' Run Number&gt;= first run".
      ''' </summary>
      Public Sub SetPaymentRunNumber(ByVal value As Integer, ByVal description As String, _
                                     Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.PaymentRunNumber, DbType.Int32, value, arithOperator, _
                   "Payment Run Number" & arithOperator & " " & description, FieldNames.PaymentRunNumber)
      End Sub

      ''' <summary>
      ''' The attributes pair the property with the view name and field key for display tooling, and
      ''' give it the label "Payment Run Number". Overloads marks it as an overload of a same-named
      ''' member in scope.
      ''' </summary>
      <RadPropertyKey(ModuleProducePaymentSummaryCriteriaArguments.ViewTableName, FieldNames.PaymentRunNumber), _
       DisplayName("Payment Run Number")> _
      Public Overloads Property PaymentRunNumber(Optional ByVal arithOperator As String = _DEFAULT_ARITH_OPERATOR) As Integer
         Get
            Return GetFilterValue(Of Integer)(Me.ViewTableName, FieldNames.PaymentRunNumber, 0)
         End Get
         Set(ByVal value As Integer)
            ' Unlike the other property setters here, this description uses the label rather than
            ' the raw field key. For example, 7 with "=" gives "Payment Run Number = 7".
            SetFilter(Me.ViewTableName, FieldNames.PaymentRunNumber, DbType.Int32, value, arithOperator, _
                      "Payment Run Number " & arithOperator & " " & Convert.ToString(value), FieldNames.PaymentRunNumber)
         End Set
      End Property

      ''' <summary>
      ''' ProductId takes a single Int32 value. For several products, use SetProductIds or
      ''' ProductIds, which store a list under the same field key.
      ''' </summary>
      Public Sub SetProductId(ByVal value As Integer, ByVal description As String, _
                              Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.ProductId, DbType.Int32, value, arithOperator, _
                   "Product" & arithOperator & " " & description, FieldNames.ProductId)
      End Sub

      ''' <summary>
      ''' Reads a scalar Integer. If the field holds a list set by ProductIds, what this returns
      ''' depends on the base GetFilterValue conversion.
      ''' </summary>
      Public Property ProductId(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Integer
         Get
            Return GetFilterValue(Of Integer)(Me.ViewTableName, FieldNames.ProductId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(Me.ViewTableName, FieldNames.ProductId, DbType.Int32, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.ProductId, arithOperator, Convert.ToString(value)), FieldNames.ProductId)
         End Set
      End Property

      ''' <summary>
      ''' Always returns a new list that the caller owns. Changing it has no effect on the filter
      ''' until it is assigned back through the setter.
      ''' </summary>
      Public Property ProductIds() As System.Collections.Generic.List(Of Object)
         Get
            Dim fp As FilterParameter = GetFilterParameter(Me.ViewTableName, FieldNames.ProductId)
            If fp Is Nothing Then
               ' No ProductId filter at all gives an empty list rather than Nothing, so callers
               ' can iterate without a null check.
               Return New System.Collections.Generic.List(Of Object)
            End If

            Dim objReturn As New System.Collections.Generic.List(Of Object)

            ' A list-valued filter, such as {3, 8}, is copied element by element. A scalar set
            ' through ProductId, such as 5, falls to the Else branch and comes back as the
            ' one-element list {5}.
            If TypeOf fp.FieldValue Is IList Then
               For Each iVal As Object In CType(fp.FieldValue, IList)
                  objReturn.Add(iVal)
               Next
            Else
               objReturn.Add(fp.FieldValue)
            End If
            Return objReturn
         End Get
         Set(ByVal value As System.Collections.Generic.List(Of Object))
            ' Always uses the equals operator and passes no description, so filters set this way
            ' have no readable text. Use SetProductIds when a description is wanted.
            SetFilter(Me.ViewTableName, FieldNames.ProductId, DbType.Int32, value, Torvovia.Interfaces.Constants.EqualsArithmaticOperatorSymbol)
         End Set
      End Property

      ''' <summary>
      ''' Stores the id list as an equals filter and builds a description from the parallel list of
      ''' display codes. The codes are used only for text and are never matched against the ids.
      ''' </summary>
      Public Sub SetProductIds(ByVal values As System.Collections.Generic.List(Of Object), ByVal codes As System.Collections.Generic.List(Of Object))
         Dim strCodes As String
         If codes IsNot Nothing Then
            ' Each code is turned into text and joined with Constants.CommaSpace.
            strCodes = String.Join(Torvovia.Interfaces.Constants.CommaSpace, codes)
            ' An empty codes list joins to a zero-length string and stays empty, instead of
            ' producing "Product = ()". Codes "APL" and "PER" give "Product = (APL" + CommaSpace +
            ' "PER)".
            If Len(strCodes) > 0 Then
               strCodes = "Product" & " = (" & strCodes & ")"
            End If
         Else
            ' Nothing for codes also leaves the description empty, so a label is omitted rather
            ' than failing.
            strCodes = String.Empty
         End If
         SetFilter(Me.ViewTableName, FieldNames.ProductId, DbType.Int32, values, Torvovia.Interfaces.Constants.EqualsArithmaticOperatorSymbol, strCodes, FieldNames.ProductId)
      End Sub

      ''' <summary>
      ''' Stored as DbType.String; the comparison semantics come from the operator and the base
      ''' class.
      ''' </summary>
      Public Sub SetProduceCode(ByVal value As String, ByVal description As String, _
                                Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.ProduceCode, DbType.String, value, arithOperator, _
                   "Produce Code" & arithOperator & " " & description, FieldNames.ProduceCode)
      End Sub

      Public Property ProduceCode(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As String
         Get
            Return GetFilterValue(Of String)(Me.ViewTableName, FieldNames.ProduceCode, String.Empty)
         End Get
         Set(ByVal value As String)
            ' For example, "ABC" with "=" gives the description "ProduceCode = ABC", using the
            ' field key as the label.
            SetFilter(Me.ViewTableName, FieldNames.ProduceCode, DbType.String, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.ProduceCode, arithOperator, Convert.ToString(value)), FieldNames.ProduceCode)
         End Set
      End Property

      ''' <summary>
      ''' Units is stored as Decimal with a 0 fallback on read, so a zero filter looks the same as
      ''' no filter.
      ''' </summary>
      Public Sub SetUnits(ByVal value As Decimal, ByVal description As String, _
                          Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.Units, DbType.Decimal, value, arithOperator, _
                   "Units" & arithOperator & " " & description, FieldNames.Units)
      End Sub

      Public Property Units(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Decimal
         Get
            Return GetFilterValue(Of Decimal)(Me.ViewTableName, FieldNames.Units, 0)
         End Get
         Set(ByVal value As Decimal)
            SetFilter(Me.ViewTableName, FieldNames.Units, DbType.Decimal, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.Units, arithOperator, Convert.ToString(value)), FieldNames.Units)
         End Set
      End Property

      ''' <summary>
      ''' Filters on the supplier's code as text. SupplierId and SupplierIds filter the same
      ''' supplier by numeric id under a different key.
      ''' </summary>
      Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, _
                                 Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, _
                   "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
      End Sub

      Public Property SupplierCode(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As String
         Get
            Return GetFilterValue(Of String)(Me.ViewTableName, FieldNames.SupplierCode, String.Empty)
         End Get
         Set(ByVal value As String)
            SetFilter(Me.ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.SupplierCode, arithOperator, Convert.ToString(value)), FieldNames.SupplierCode)
         End Set
      End Property

      ''' <summary>
      ''' Text filter on the supplier module code. SupplierModuleId and SupplierModuleIds below
      ''' filter by numeric id.
      ''' </summary>
      Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String, _
                                       Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator, _
                   "Supplier Module Code" & arithOperator & " " & description, FieldNames.SupplierModuleCode)
      End Sub

      Public Property SupplierModuleCode(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As String
         Get
            Return GetFilterValue(Of String)(Me.ViewTableName, FieldNames.SupplierModuleCode, String.Empty)
         End Get
         Set(ByVal value As String)
            SetFilter(Me.ViewTableName, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.SupplierModuleCode, arithOperator, Convert.ToString(value)), FieldNames.SupplierModuleCode)
         End Set
      End Property

      ''' <summary>
      ''' Single StartDate comparison on the module summary view, kept separately from the From/To
      ''' range keys below.
      ''' </summary>
      Public Sub SetStartDate(ByVal value As Date, ByVal description As String, _
                              Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, arithOperator, _
                   "Start Date" & arithOperator & " " & description, FieldNames.StartDate)
      End Sub

      Public Property StartDate(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Date
         Get
            ' Falls back to the default Date (year 1) when unset, unlike FromStartDate and
            ' ToStartDate, which fall back to Constants.EmptyDateValue.
            Return GetFilterValue(Of Date)(Me.ViewTableName, FieldNames.StartDate, Nothing)
         End Get
         Set(ByVal value As Date)
            SetFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.StartDate, arithOperator, Convert.ToString(value)), FieldNames.StartDate)
         End Set
      End Property

      ''' <summary>
      ''' True only when the base class holds a dynamic parameter for StartDate on
      ''' vw_ModulePaymentSummary.
      ''' </summary>
      Public Function HasDynamicStartDate() As Boolean
         Return HasDynamicParameter(Me.ViewTableName, FieldNames.StartDate)
      End Function

      Public Property StartDateDynamicParameterTypeID() As String
         Get
            ' A missing dynamic parameter is reported as String.Empty, not Nothing.
            Dim dfp As DynamicFilterParameter = GetDynamicFilterParameter(Me.ViewTableName, FieldNames.StartDate)
            If dfp Is Nothing Then
               Return String.Empty
            End If
            Return dfp.DynamicParameterTypeID
         End Get
         Set(ByVal value As String)
            ' Stores a dynamic type ID instead of a concrete date, under the parameter name
            ' FieldNames.StartDate.
            Me.SetDynamicFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, FieldNames.StartDate)
         End Set
      End Property

      ''' <summary>
      ''' Sets both StartDate bounds in one call, each with a culture-dependent short-date
      ''' description.
      ''' </summary>
      Public Sub SetStartDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
         SetDateRange(Me.ViewTableName, FieldNames.StartDate, fromDate, toDate, _
                      "Start Date >= " & fromDate.ToShortDateString, _
                      "Start Date <= " & toDate.ToShortDateString)
      End Sub

      ''' <summary>
      ''' The lower bound lives under GetFromParameterName(StartDate), so it can be set
      ''' independently of ToStartDate.
      ''' </summary>
      Public Property FromStartDate() As Date
         Get
            Return Me.GetFilterValue(Of Date)(Me.ViewTableName, FieldNames.StartDate, GetFromParameterName(FieldNames.StartDate), Torvovia.Interfaces.Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            Me.SetFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, ">=", _
                         "Start Date >= " & value.ToShortDateString, _
                         GetFromParameterName(FieldNames.StartDate))
         End Set
      End Property

      ''' <summary>
      ''' The upper bound lives under GetToParameterName(StartDate) and always uses "&lt;=".
      ''' </summary>
      Public Property ToStartDate() As Date
         Get
            Return Me.GetFilterValue(Of Date)(Me.ViewTableName, FieldNames.StartDate, GetToParameterName(FieldNames.StartDate), Torvovia.Interfaces.Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            Me.SetFilter(Me.ViewTableName, FieldNames.StartDate, DbType.DateTime, value, "<=", _
                         "Start Date <= " & value.ToShortDateString, _
                         GetToParameterName(FieldNames.StartDate))
         End Set
      End Property

      ''' <summary>
      ''' Filters on the payment method's text description instead of an id.
      ''' </summary>
      Public Sub SetPaymentMethodDescription(ByVal value As String, ByVal description As String, _
                                             Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.PaymentMethodDescription, DbType.String, value, arithOperator, _
                   "Payment Method Description" & arithOperator & " " & description, FieldNames.PaymentMethodDescription)
      End Sub

      Public Property PaymentMethodDescription(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As String
         Get
            Return GetFilterValue(Of String)(Me.ViewTableName, FieldNames.PaymentMethodDescription, String.Empty)
         End Get
         Set(ByVal value As String)
            SetFilter(Me.ViewTableName, FieldNames.PaymentMethodDescription, DbType.String, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.PaymentMethodDescription, arithOperator, Convert.ToString(value)), FieldNames.PaymentMethodDescription)
         End Set
      End Property

      ''' <summary>
      ''' The description label is "Payment Run" while the key is the id field. SetPaymentRunId(12,
      ''' "Run 12", "=") gives "Payment Run= Run 12".
      ''' </summary>
      Public Sub SetPaymentRunId(ByVal value As Integer, ByVal description As String, _
                                 Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.PaymentRunId, DbType.Int32, value, arithOperator, _
"Payment Run" & arithOperator & " " & description, FieldNames.PaymentRunId)
      End Sub

      ''' <summary>
      ''' Returns 0 when no PaymentRunId filter is stored.
      ''' </summary>
      Public Property PaymentRunId(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Integer
         Get
            Return GetFilterValue(Of Integer)(Me.ViewTableName, FieldNames.PaymentRunId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(Me.ViewTableName, FieldNames.PaymentRunId, DbType.Int32, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.PaymentRunId, arithOperator, Convert.ToString(value)), FieldNames.PaymentRunId)
         End Set
      End Property

      ''' <summary>
      ''' Supplies rows for a payment-run picker. It returns Nothing until mSysArgs is available,
      ''' and each read builds a new PaymentRun and fetches again, since nothing is cached here.
      ''' </summary>
      Public ReadOnly Property PaymentRun_DataSource() As System.Data.DataTable
         Get
            If mSysArgs Is Nothing Then
               Return Nothing
            End If
            Return New PaymentRun(mSysArgs).FetchListForComboControl
         End Get
      End Property

      ''' <summary>
      ''' Works like ProductIds for PaymentRunId: it returns an empty list when unset, a copy when a
      ''' list is stored, and a one-element list when a scalar is stored.
      ''' </summary>
      Public Property PaymentRunIds() As System.Collections.Generic.List(Of Object)
         Get
            Dim fp As FilterParameter = GetFilterParameter(Me.ViewTableName, FieldNames.PaymentRunId)
            If fp Is Nothing Then
               Return New System.Collections.Generic.List(Of Object)
            End If

            Dim objReturn As New System.Collections.Generic.List(Of Object)

            If TypeOf fp.FieldValue Is IList Then
               For Each iVal As Object In CType(fp.FieldValue, IList)
                  objReturn.Add(iVal)
               Next
            Else
               objReturn.Add(fp.FieldValue)
            End If
            Return objReturn
         End Get
         Set(ByVal value As System.Collections.Generic.List(Of Object))
            ' Equals-only list filter with no description; SetPaymentRunIds adds readable text.
            SetFilter(Me.ViewTableName, FieldNames.PaymentRunId, DbType.Int32, value, Torvovia.Interfaces.Constants.EqualsArithmaticOperatorSymbol)
         End Set
      End Property

      ''' <summary>
      ''' The ids are stored as given; the codes only build text such as "Payment Run = (R1" +
      ''' CommaSpace + "R2)". Both a Nothing codes list and an empty one leave the description
      ''' empty.
      ''' </summary>
      Public Sub SetPaymentRunIds(ByVal values As System.Collections.Generic.List(Of Object), ByVal codes As System.Collections.Generic.List(Of Object))
         Dim strCodes As String
         If codes IsNot Nothing Then
            strCodes = String.Join(Torvovia.Interfaces.Constants.CommaSpace, codes)
            If Len(strCodes) > 0 Then
               strCodes = "Payment Run" & " = (" & strCodes & ")"
            End If
         Else
            strCodes = String.Empty
         End If
         SetFilter(Me.ViewTableName, FieldNames.PaymentRunId, DbType.Int32, values, Torvovia.Interfaces.Constants.EqualsArithmaticOperatorSymbol, strCodes, FieldNames.PaymentRunId)
      End Sub

      ''' <summary>
      ''' Quantity is a Decimal filter separate from Units, with its own field key.
      ''' </summary>
      Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, _
                             Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.Quantity, DbType.Decimal, value, arithOperator, _
                   "Quantity" & arithOperator & " " & description, FieldNames.Quantity)
      End Sub

      Public Property Quantity(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Decimal
         Get
            Return GetFilterValue(Of Decimal)(Me.ViewTableName, FieldNames.Quantity, 0)
         End Get
         Set(ByVal value As Decimal)
            ' Convert.ToString(Decimal) follows the current culture, so the decimal separator in
            ' the description may vary.
            SetFilter(Me.ViewTableName, FieldNames.Quantity, DbType.Decimal, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.Quantity, arithOperator, Convert.ToString(value)), FieldNames.Quantity)
         End Set
      End Property

      ''' <summary>
      ''' Filters by numeric supplier id, with "Supplier" as the description label.
      ''' </summary>
      Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, _
                               Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, _
"Supplier" & arithOperator & " " & description, FieldNames.SupplierId)
      End Sub

      ''' <summary>
      ''' Reads 0 when no SupplierId filter exists.
      ''' </summary>
      Public Property SupplierId(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Integer
         Get
            Return GetFilterValue(Of Integer)(Me.ViewTableName, FieldNames.SupplierId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(Me.ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.SupplierId, arithOperator, Convert.ToString(value)), FieldNames.SupplierId)
         End Set
      End Property

      ''' <summary>
      ''' Returns Nothing without mSysArgs. Otherwise it returns a new supplier list from
      ''' Supplier.FetchListForComboControl on every read.
      ''' </summary>
      Public ReadOnly Property Supplier_DataSource() As System.Data.DataTable
         Get
            If mSysArgs Is Nothing Then
               Return Nothing
            End If
            Return New Supplier(mSysArgs).FetchListForComboControl
         End Get
      End Property

      ''' <summary>
      ''' Returns a fresh list each call: empty when unset, copied when a list is stored, and a
      ''' single element when a scalar was set through SupplierId.
      ''' </summary>
      Public Property SupplierIds() As System.Collections.Generic.List(Of Object)
         Get
            Dim fp As FilterParameter = GetFilterParameter(Me.ViewTableName, FieldNames.SupplierId)
            If fp Is Nothing Then
               Return New System.Collections.Generic.List(Of Object)
            End If

            Dim objReturn As New System.Collections.Generic.List(Of Object)

            If TypeOf fp.FieldValue Is IList Then
               For Each iVal As Object In CType(fp.FieldValue, IList)
                  objReturn.Add(iVal)
               Next
            Else
               objReturn.Add(fp.FieldValue)
            End If
            Return objReturn
         End Get
         Set(ByVal value As System.Collections.Generic.List(Of Object))
            ' Always uses the equals operator with no description text.
            SetFilter(Me.ViewTableName, FieldNames.SupplierId, DbType.Int32, value, Torvovia.Interfaces.Constants.EqualsArithmaticOperatorSymbol)
         End Set
      End Property

      ''' <summary>
      ''' The codes become the description "Supplier = (...)" only when their joined text is
      ''' non-empty. The ids are stored as the Int32 filter value.
      ''' </summary>
      Public Sub SetSupplierIds(ByVal values As System.Collections.Generic.List(Of Object), ByVal codes As System.Collections.Generic.List(Of Object))
         Dim strCodes As String
         If codes IsNot Nothing Then
            strCodes = String.Join(Torvovia.Interfaces.Constants.CommaSpace, codes)
            If Len(strCodes) > 0 Then
               strCodes = "Supplier" & " = (" & strCodes & ")"
            End If
         Else
            strCodes = String.Empty
         End If
         SetFilter(Me.ViewTableName, FieldNames.SupplierId, DbType.Int32, values, Torvovia.Interfaces.Constants.EqualsArithmaticOperatorSymbol, strCodes, FieldNames.SupplierId)
      End Sub

      ''' <summary>
      ''' Integer filter on fruit per pack. Reads use 0 as the unset fallback.
      ''' </summary>
      Public Sub SetFruitPerPack(ByVal value As Integer, ByVal description As String, _
                                 Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator, _
                   "Fruit Per Pack" & arithOperator & " " & description, FieldNames.FruitPerPack)
      End Sub

      Public Property FruitPerPack(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Integer
         Get
            Return GetFilterValue(Of Integer)(Me.ViewTableName, FieldNames.FruitPerPack, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(Me.ViewTableName, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.FruitPerPack, arithOperator, Convert.ToString(value)), FieldNames.FruitPerPack)
         End Set
      End Property

      ''' <summary>
      ''' Filters by numeric supplier module id, labelled "Supplier Module" in the description.
      ''' </summary>
      Public Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, _
                                     Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR)
         SetFilter(Me.ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, _
                   "Supplier Module" & arithOperator & " " & description, FieldNames.SupplierModuleId)
      End Sub

      ''' <summary>
      ''' Reads 0 when no SupplierModuleId filter is stored.
      ''' </summary>
      Public Property SupplierModuleId(Optional ByVal arithOperator As String = FilterArguments._DEFAULT_ARITH_OPERATOR) As Integer
         Get
            Return GetFilterValue(Of Integer)(Me.ViewTableName, FieldNames.SupplierModuleId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(Me.ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, _
                      String.Format("{0} {1} {2}", FieldNames.SupplierModuleId, arithOperator, Convert.ToString(value)), FieldNames.SupplierModuleId)
         End Set
      End Property

      ''' <summary>
      ''' Returns Nothing until mSysArgs is set. Each read runs a new SupplierModule fetch for the
      ''' combo list.
      ''' </summary>
      Public ReadOnly Property SupplierModule_DataSource() As System.Data.DataTable
         Get
            If mSysArgs Is Nothing Then
               Return Nothing
            End If
            Return New SupplierModule(mSysArgs).FetchListForComboControl
         End Get
      End Property

      ''' <summary>
      ''' Same copy-out pattern as the other *Ids properties. Unlike them, this class has no
      ''' SetSupplierModuleIds, so lists assigned here carry no description.
      ''' </summary>
      Public Property SupplierModuleIds() As System.Collections.Generic.List(Of Object)
         Get
            Dim fp As FilterParameter = GetFilterParameter(Me.ViewTableName, FieldNames.SupplierModuleId)
            If fp Is Nothing Then
               Return New System.Collections.Generic.List(Of Object)
            End If

            Dim objReturn As New System.Collections.Generic.List(Of Object)

            If TypeOf fp.FieldValue Is IList Then
               For Each iVal As Object In CType(fp.FieldValue, IList)
                  objReturn.Add(iVal)
               Next
            Else
               objReturn.Add(fp.FieldValue)
            End If
            Return objReturn
         End Get
         Set(ByVal value As System.Collections.Generic.List(Of Object))
            SetFilter(Me.ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, Torvovia.Interfaces.Constants.EqualsArithmaticOperatorSymbol)
         End Set
      End Property

   End Class
#End Region

#End Region

#End Region

#End Region

End Class
