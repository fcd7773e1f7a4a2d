' Builds report filter criteria for two report views by turning typed property and method calls
' into filter entries kept by the FilterArguments base class. Each criterion pairs a Set method,
' which takes caller-written display text, with a property whose setter writes through SetFilter
' and whose getter reads back through GetFilterValue with a typed default. Every entry is
' addressed by view table name plus field name, so a setter and a getter only meet when those
' strings match exactly. Date criteria can also hold separate lower and upper bounds, or a dynamic
' parameter type in place of a fixed date. Lookup lists for combo controls are built from business
' objects created on mSysArgs, and only once that is set.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

#Region " Individual Report Data Criteria Class Definitions "

  Partial Public Class SupplierPaymentAdviceCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' The caller supplies the display text, so a lookup name can be shown instead of a raw key.
    ''' The label is joined straight to the operator, then a space and the text: operator "&gt;="
    ''' with text "North" reads "Supplier&gt;= North". The last argument repeats the field name as
    ''' the parameter name, the same name the SupplierId property uses, so both address one field
    ''' and parameter.
    ''' </summary>
    Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, FieldNames.SupplierId)
    End Sub
    ''' <summary>
    ''' The arithOperator argument only matters on write. The getter looks up by table and field
    ''' alone and returns 0 when nothing is stored. On write the description is built from the
    ''' number itself, so value 12 with "&gt;" gives "Supplier &gt; 12".
    ''' </summary>
    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SupplierId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierId)
      End Set
    End Property
    ''' <summary>
    ''' Same pattern as SetSupplierId for the SupplierModuleId column. The text is "Supplier
    ''' Module", the operator, a space and the caller's description.
    ''' </summary>
    Public Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, FieldNames.SupplierModuleId)
    End Sub
    Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no SupplierModuleId filter is stored, so 0 cannot be told apart from an
        ' unset filter through this getter.
        Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SupplierModuleId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierModuleId)
      End Set
    End Property
    ''' <summary>
    ''' Feeds a combo control with supplier modules. Returns Nothing until mSysArgs is set, because
    ''' the business object is constructed from it. Otherwise each read builds a new SupplierModule
    ''' and calls FetchListForComboControl again; nothing is cached here, so repeated binding means
    ''' repeated fetches.
    ''' </summary>
    Public ReadOnly Property SupplierModule_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New SupplierModule(mSysArgs).FetchListForComboControl
      End Get
    End Property
    ''' <summary>
    ''' Integer filter on PackrunId, written under the field's own name as the parameter name.
    ''' </summary>
    Public Sub SetPackrunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, FieldNames.PackrunId)
    End Sub
    Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PackrunId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), FieldNames.PackrunId)
      End Set
    End Property
    ''' <summary>
    ''' Three-state filter written through SetYesNoAnyStateFilter rather than SetFilter, with no
    ''' separate parameter name argument. The getter falls back to YesNoAnyState.Any when nothing is
    ''' stored.
    ''' </summary>
    Public Property ExternalSupplier(Optional ByVal arithOperator As String = "=") As YesNoAnyState
      Get
        Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.ExternalSupplier, YesNoAnyState.Any)
      End Get
      Set(ByVal value As YesNoAnyState)
        ' CInt before Convert.ToString puts the enum's integer into the description, not its
        ' member name.
        SetYesNoAnyStateFilter(ViewTableName, FieldNames.ExternalSupplier, value, arithOperator, "External Supplier" & arithOperator & " " & Convert.ToString(CInt(value)))
      End Set
    End Property
    ''' <summary>
    ''' String filter on InvoiceNumber. The caller's text goes into the description unchanged, after
    ''' the label and operator.
    ''' </summary>
    Public Sub SetInvoiceNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "Invoice Number" & arithOperator & " " & description, FieldNames.InvoiceNumber)
    End Sub
    Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Returns String.Empty, not Nothing, when no InvoiceNumber filter is stored.
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.InvoiceNumber, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "Invoice Number " & arithOperator & " " & Convert.ToString(value), FieldNames.InvoiceNumber)
      End Set
    End Property
    ''' <summary>
    ''' Fixed-date filter on InvoiceDate with caller-written text; the value keeps its time part.
    ''' </summary>
    Public Sub SetInvoiceDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator, "Invoice Date" & arithOperator & " " & description, FieldNames.InvoiceDate)
    End Sub
    Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Nothing for a Date yields the type's default, the minimum Date, when no filter is
        ' stored. FromInvoiceDate and ToInvoiceDate fall back to Constants.EmptyDateValue instead.
        Return GetFilterValue(Of Date)(ViewTableName, FieldNames.InvoiceDate, Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator, "Invoice Date " & arithOperator & " " & Convert.ToString(value), FieldNames.InvoiceDate)
      End Set
    End Property
    ''' <summary>
    ''' True when InvoiceDate holds a dynamic parameter, checked by table and field name only.
    ''' </summary>
    Public Function HasDynamicInvoiceDate() As Boolean
      Return HasDynamicParameter(ViewTableName, FieldNames.InvoiceDate)
    End Function
    ''' <summary>
    ''' The getter returns String.Empty when no dynamic parameter exists, so callers need no null
    ''' check. The setter passes the type ID to SetDynamicFilter as a DateTime parameter under the
    ''' field's own name.
    ''' </summary>
    Public Property InvoiceDateDynamicParameterTypeID() As String
      Get
        Dim dynamicParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.InvoiceDate)
        If dynamicParam Is Nothing Then
          Return String.Empty
        Else
          Return dynamicParam.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, FieldNames.InvoiceDate)
      End Set
    End Property
    ''' <summary>
    ''' Sets both bounds in one call through SetDateRange. Each description uses ToShortDateString,
    ''' so the text follows the current culture's short date format and leaves out the time, even
    ''' though the bound values keep it.
    ''' </summary>
    Public Sub SetInvoiceDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ViewTableName, FieldNames.InvoiceDate, fromDate, toDate, "Invoice Date >= " & fromDate.ToShortDateString, "Invoice Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Lower bound of an InvoiceDate range. It is addressed by GetFromParameterName(InvoiceDate)
    ''' rather than the plain field name, a different name from the one used by ToInvoiceDate and by
    ''' the single-value setter. The setter always uses "&gt;=". The getter returns
    ''' Constants.EmptyDateValue when unset.
    ''' </summary>
    Public Property FromInvoiceDate() As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, FieldNames.InvoiceDate, GetFromParameterName(FieldNames.InvoiceDate), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, ">=", "Invoice Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.InvoiceDate))
      End Set
    End Property
    ''' <summary>
    ''' Upper bound, the mirror of FromInvoiceDate using "&lt;=" and GetToParameterName. Setting
    ''' both bounds gives a range that includes both end values.
    ''' </summary>
    Public Property ToInvoiceDate() As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, FieldNames.InvoiceDate, GetToParameterName(FieldNames.InvoiceDate), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, "<=", "Invoice Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.InvoiceDate))
      End Set
    End Property
    ''' <summary>
    ''' Caller-described filter on PaymentRunNumber. SetPaymentRunNumber(7, "Run 7", "&gt;=") gives
    ''' the description "Payment Run Number&gt;= Run 7".
    ''' </summary>
    Public Sub SetPaymentRunNumber(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.PaymentRunNumber, DbType.Int32, value, arithOperator, "Payment Run Number" & arithOperator & " " & description, FieldNames.PaymentRunNumber)
    End Sub
    Public Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PaymentRunNumber, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, FieldNames.PaymentRunNumber, DbType.Int32, value, arithOperator, "Payment Run Number " & arithOperator & " " & Convert.ToString(value), FieldNames.PaymentRunNumber)
      End Set
    End Property
    ''' <summary>
    ''' String filter on PackrunCode. Passing Nothing still yields a description, because &amp;
    ''' treats a Nothing string as empty.
    ''' </summary>
    Public Sub SetPackrunCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.PackrunCode, DbType.String, value, arithOperator, "Packrun Code" & arithOperator & " " & description, FieldNames.PackrunCode)
    End Sub
    Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.PackrunCode, String.Empty)
      End Get
      Set(ByVal value As String)
        ' Convert.ToString of a Nothing string returns Nothing, and the & join turns it into
        ' "Packrun Code = " under the default operator.
        SetFilter(ViewTableName, FieldNames.PackrunCode, DbType.String, value, arithOperator, "Packrun Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PackrunCode)
      End Set
    End Property
    ''' <summary>
    ''' Fixed-value filter on EndDateTime with caller-written text; works the same as
    ''' SetInvoiceDate.
    ''' </summary>
    Public Sub SetEndDateTime(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator, "End Date Time" & arithOperator & " " & description, FieldNames.EndDateTime)
    End Sub
    Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Returns the minimum Date when no EndDateTime filter is stored, as Nothing converts to
        ' Date's default.
        Return GetFilterValue(Of Date)(ViewTableName, FieldNames.EndDateTime, Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator, "End Date Time " & arithOperator & " " & Convert.ToString(value), FieldNames.EndDateTime)
      End Set
    End Property
    ''' <summary>
    ''' True when EndDateTime holds a dynamic parameter rather than only fixed values.
    ''' </summary>
    Public Function HasDynamicEndDateTime() As Boolean
      Return HasDynamicParameter(ViewTableName, FieldNames.EndDateTime)
    End Function
    ''' <summary>
    ''' Gives String.Empty when no dynamic parameter is stored for EndDateTime. The setter registers
    ''' the type ID as a DateTime parameter under the field name.
    ''' </summary>
    Public Property EndDateTimeDynamicParameterTypeID() As String
      Get
        Dim dynamicParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.EndDateTime)
        If dynamicParam Is Nothing Then
          Return String.Empty
        Else
          Return dynamicParam.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, FieldNames.EndDateTime)
      End Set
    End Property
    ''' <summary>
    ''' Short date text in both descriptions hides any time of day on this date-time column, though
    ''' the bound values passed on still carry it.
    ''' </summary>
    Public Sub SetEndDateTimeDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ViewTableName, FieldNames.EndDateTime, fromDate, toDate, "End Date Time >= " & fromDate.ToShortDateString, "End Date Time <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Lower EndDateTime bound under GetFromParameterName, always with "&gt;="; reads
    ''' Constants.EmptyDateValue when unset.
    ''' </summary>
    Public Property FromEndDateTime() As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, FieldNames.EndDateTime, GetFromParameterName(FieldNames.EndDateTime), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, ">=", "End Date Time >= " & value.ToShortDateString, GetFromParameterName(FieldNames.EndDateTime))
      End Set
    End Property
    ''' <summary>
    ''' Upper EndDateTime bound under GetToParameterName, always with "&lt;="; reads
    ''' Constants.EmptyDateValue when unset.
    ''' </summary>
    Public Property ToEndDateTime() As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, FieldNames.EndDateTime, GetToParameterName(FieldNames.EndDateTime), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, "<=", "End Date Time <= " & value.ToShortDateString, GetToParameterName(FieldNames.EndDateTime))
      End Set
    End Property
    ''' <summary>
    ''' String filter on SupplierCode with caller text; the getter returns String.Empty when unset.
    ''' </summary>
    Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
    End Sub
    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierCode, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierCode)
      End Set
    End Property
    ''' <summary>
    ''' String filter on SupplierDescription; the field name also serves as the parameter name.
    ''' </summary>
    Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, FieldNames.SupplierDescription)
    End Sub
    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierDescription, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierDescription)
      End Set
    End Property
    ''' <summary>
    ''' Integer filter on EntityId. The getter's 0 default doubles as the unset value.
    ''' </summary>
    Public Sub SetEntityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.EntityId, DbType.Int32, value, arithOperator, "Entity" & arithOperator & " " & description, FieldNames.EntityId)
    End Sub
    Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.EntityId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, FieldNames.EntityId, DbType.Int32, value, arithOperator, "Entity " & arithOperator & " " & Convert.ToString(value), FieldNames.EntityId)
      End Set
    End Property
    ''' <summary>
    ''' String filter on SupplierModuleCode, separate from the integer SupplierModuleId filter
    ''' above.
    ''' </summary>
    Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, FieldNames.SupplierModuleCode)
    End Sub
    Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierModuleCode, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierModuleCode)
      End Set
    End Property
    ''' <summary>
    ''' Integer filter on EntityAddressId with caller-written text.
    ''' </summary>
    Public Sub SetEntityAddressId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.EntityAddressId, DbType.Int32, value, arithOperator, "Entity Address" & arithOperator & " " & description, FieldNames.EntityAddressId)
    End Sub
    Public Property EntityAddressId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.EntityAddressId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, FieldNames.EntityAddressId, DbType.Int32, value, arithOperator, "Entity Address " & arithOperator & " " & Convert.ToString(value), FieldNames.EntityAddressId)
      End Set
    End Property
    ''' <summary>
    ''' String filter on GstRegistrationNo. The description label is spelled "Gst Registration No".
    ''' </summary>
    Public Sub SetGstRegistrationNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.GstRegistrationNo, DbType.String, value, arithOperator, "Gst Registration No" & arithOperator & " " & description, FieldNames.GstRegistrationNo)
    End Sub
    Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.GstRegistrationNo, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.GstRegistrationNo, DbType.String, value, arithOperator, "Gst Registration No " & arithOperator & " " & Convert.ToString(value), FieldNames.GstRegistrationNo)
      End Set
    End Property
    ''' <summary>
    ''' Decimal filter on LostKgs. The caller's text replaces the number in the description.
    ''' </summary>
    Public Sub SetLostKgs(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.LostKgs, DbType.Decimal, value, arithOperator, "Lost Kgs" & arithOperator & " " & description, FieldNames.LostKgs)
    End Sub
    Public Property LostKgs(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.LostKgs, 0)
      End Get
      Set(ByVal value As Decimal)
        ' Convert.ToString keeps a Decimal's scale, so 12.50 reads "Lost Kgs = 12.50" under a
        ' culture that uses a period as the decimal separator.
        SetFilter(ViewTableName, FieldNames.LostKgs, DbType.Decimal, value, arithOperator, "Lost Kgs " & arithOperator & " " & Convert.ToString(value), FieldNames.LostKgs)
      End Set
    End Property
    ''' <summary>
    ''' Decimal filter on Total; the getter returns 0 when unset.
    ''' </summary>
    Public Sub SetTotal(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, FieldNames.Total)
    End Sub
    Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Total, 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), FieldNames.Total)
      End Set
    End Property
    ''' <summary>
    ''' Decimal filter on the column named by FieldNames.Gst, whose value is "GST". The label is
    ''' upper case to match.
    ''' </summary>
    Public Sub SetGst(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.Gst, DbType.Decimal, value, arithOperator, "GST" & arithOperator & " " & description, FieldNames.Gst)
    End Sub
    Public Property Gst(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Gst, 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(ViewTableName, FieldNames.Gst, DbType.Decimal, value, arithOperator, "GST " & arithOperator & " " & Convert.ToString(value), FieldNames.Gst)
      End Set
    End Property
    ''' <summary>
    ''' String filter on ProduceDescription with caller text.
    ''' </summary>
    Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, FieldNames.ProduceDescription)
    End Sub
    Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProduceDescription, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceDescription)
      End Set
    End Property
    ''' <summary>
    ''' Integer filter on PaymentRunStatusId. The constant's value ends in "ID", and that spelling
    ''' is what reaches the filter calls.
    ''' </summary>
    Public Sub SetPaymentRunStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.PaymentRunStatusId, DbType.Int32, value, arithOperator, "Payment Run Status" & arithOperator & " " & description, FieldNames.PaymentRunStatusId)
    End Sub
    Public Property PaymentRunStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PaymentRunStatusId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, FieldNames.PaymentRunStatusId, DbType.Int32, value, arithOperator, "Payment Run Status " & arithOperator & " " & Convert.ToString(value), FieldNames.PaymentRunStatusId)
      End Set
    End Property

    '-----------------------------------------------------------------------------------------------------
    ' Non-Selection criteria
    '-----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' A report option, not a filter. It is kept in a plain field outside the filter collection, so
    ''' it never adds a description or a view condition.
    ''' </summary>
    Public Property SummaryOnly() As Boolean
      Get
        Return _SummaryOnly
      End Get
      Set(ByVal value As Boolean)
        _SummaryOnly = value
      End Set
    End Property

    ''' <summary>
    ''' Column names used by the criteria above. The string values, not the constant names, are what
    ''' reach SetFilter and GetFilterValue, so each value must match the view column exactly. For
    ''' example, Gst maps to "GST" and PaymentRunStatusId maps to "PaymentRunStatusID".
    ''' </summary>
    Public Class FieldNames
      Public Const PaymentRunId As String = "PaymentRunID"
      Public Const GrowerPaymentId As String = "GrowerPaymentID"
      Public Const SupplierId As String = "SupplierId"
      Public Const SupplierModuleId As String = "SupplierModuleId"
      Public Const PackrunId As String = "PackrunId"
      Public Const ExternalSupplier As String = "ExternalSupplier"
      Public Const InvoiceNumber As String = "InvoiceNumber"
      Public Const InvoiceDate As String = "InvoiceDate"
      Public Const PaymentRunNumber As String = "PaymentRunNumber"
      Public Const PackrunCode As String = "PackrunCode"
      Public Const EndDateTime As String = "EndDateTime"
      Public Const SupplierCode As String = "SupplierCode"
      Public Const SupplierDescription As String = "SupplierDescription"
      Public Const EntityId As String = "EntityId"
      Public Const SupplierModuleCode As String = "SupplierModuleCode"
      Public Const EntityAddressId As String = "EntityAddressId"
      Public Const GstRegistrationNo As String = "GstRegistrationNo"
      Public Const LostKgs As String = "LostKgs"
      Public Const Total As String = "Total"
      Public Const Gst As String = "GST"
      Public Const ProduceDescription As String = "ProduceDescription"
      Public Const PaymentRunStatusId As String = "PaymentRunStatusID"
    End Class

  End Class

  Partial Public Class VegFedPayableCriteriaArguments : Inherits FilterArguments

    ''' <summary>
    ''' View whose columns these criteria filter. Every filter call in this class passes it, and so
    ''' does the RadPropertyKey attribute below, so a change here moves all of them together.
    ''' </summary>
    Public Const ViewTableName As String = "vw_VegFedPayableReport"

    ''' <summary>
    ''' Starts with whatever the base constructor sets up, with no filters added here.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub
    ''' <summary>
    ''' Initialises the base first, then passes args to LoadFromBaseArgs so it acts on a constructed
    ''' base.
    ''' </summary>
    Public Sub New(ByVal args As FilterArguments)
      MyBase.New()
      LoadFromBaseArgs(args)
    End Sub
    ''' <summary>
    ''' Field names in this class are string literals rather than constants, so each literal must
    ''' stay in step across the Set method, the property and any attribute that names it.
    ''' </summary>
    Public Sub SetPaymentRunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator & " " & description, "PaymentRunID")
    End Sub
    ''' <summary>
    ''' RadPropertyKey repeats the table and the "PaymentRunID" literal used by the getter and
    ''' setter. Changing one without the others leaves the attribute naming a different key from the
    ''' one the property reads and writes. DisplayName supplies the label "Payment Run" and UIHint
    ''' names "DDLPaymentRuns".
    ''' </summary>
    <DisplayName("Payment Run")>
    <RadPropertyKey(ViewTableName, "PaymentRunID")>
    <UIHint("DDLPaymentRuns")> <RadListFilterAttribute(True, 0)>
    Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunID")
      End Set
    End Property
    ''' <summary>
    ''' Returns Nothing while mSysArgs is unset. Otherwise each read constructs a new PaymentRun and
    ''' fetches its combo list again.
    ''' </summary>
    Public ReadOnly Property PaymentRun_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New PaymentRun(mSysArgs).FetchListForComboControl
      End Get
    End Property
    ''' <summary>
    ''' Integer filter on ProductId; the operator text is joined directly to the label "Product".
    ''' </summary>
    Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
    End Sub
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
      End Set
    End Property
    ''' <summary>
    ''' Product list for a combo, built afresh on each read once mSysArgs is set.
    ''' </summary>
    Public ReadOnly Property Product_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Product(mSysArgs).FetchListForComboControl
      End Get
    End Property
    ''' <summary>
    ''' Integer filter on ProduceId with caller-written text.
    ''' </summary>
    Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
    End Sub
    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
      End Set
    End Property
    ''' <summary>
    ''' Produce list for a combo; gives Nothing before mSysArgs is set.
    ''' </summary>
    Public ReadOnly Property Produce_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Produce(mSysArgs).FetchListForComboControl
      End Get
    End Property
    ''' <summary>
    ''' String filter on ProductGroupCode; the getter returns String.Empty when unset.
    ''' </summary>
    Public Sub SetProductGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code" & arithOperator & " " & description, "ProductGroupCode")
    End Sub
    Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ProductGroupCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code " & arithOperator & " " & Convert.ToString(value), "ProductGroupCode")
      End Set
    End Property
    ''' <summary>
    ''' Decimal filter on the column named "Value". The label and the column share that name.
    ''' </summary>
    Public Sub SetValue(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "Value", DbType.Decimal, value, arithOperator, "Value" & arithOperator & " " & description, "Value")
    End Sub
    Public Property Value(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "Value", 0)
      End Get
      Set(ByVal value As Decimal)
        ' Inside this setter, value is the Decimal parameter, not the Value property, because the
        ' parameter wins Visual Basic's case-insensitive name lookup. Writing 3.50 gives the
        ' description "Value = 3.50" under a culture that uses a period as the decimal separator.
        SetFilter(ViewTableName, "Value", DbType.Decimal, value, arithOperator, "Value " & arithOperator & " " & Convert.ToString(value), "Value")
      End Set
    End Property
    ''' <summary>
    ''' Same column name as in SupplierPaymentAdviceCriteriaArguments, but keyed on this class's own
    ''' view, so the two classes never share an entry.
    ''' </summary>
    Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
    End Sub
    Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
      End Set
    End Property
    ''' <summary>
    ''' Filters the text column "Product", which is separate from the integer ProductId filter, so
    ''' the two are set by different calls under different keys.
    ''' </summary>
    Public Sub SetProduct(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "Product", DbType.String, value, arithOperator, "Product" & arithOperator & " " & description, "Product")
    End Sub

  End Class
#End Region

End Class
