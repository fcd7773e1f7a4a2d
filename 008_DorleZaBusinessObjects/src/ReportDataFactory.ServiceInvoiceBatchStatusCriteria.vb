' Holds the filter criteria for a service invoice batch report, as typed properties and setter
' methods that each pass a field name, a database type, a value, a comparison operator and
' readable description text to the inherited filter helpers. The filters are stored by the base
' class under ViewTableName plus a field name, so a getter finds only what a setter wrote under
' the same name. Each lookup field follows the same pattern: a single value with an operator, an
' Ids list with a code-based description, and a DataSource table for combo controls. The despatch
' date also supports from/to bounds and a dynamic parameter type.
Imports Torvovia.Core
Imports Torvovia.Core.Data

Partial Public Class ReportDataFactory
  Implements Torvovia.Core.IReportDataFactory

  Partial Public Class ServiceInvoiceBatchReportCriteriaArguments
    Inherits Torvovia.Core.FilterArguments

    ''' <summary>
    ''' Builds a combo-box list of service invoice statuses by creating a fresh ServiceInvoiceStatus
    ''' object from mSysArgs and fetching its list. Nothing is cached, so every read fetches again.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceStatus_DataSource As DataTable
      Get
        ' Without system arguments no data object can be constructed, so callers get Nothing
        ' rather than an empty table and must check for it before binding.
        If mSysArgs Is Nothing Then Return Nothing
        Dim myDataObject As New ServiceInvoiceStatus(mSysArgs)
        Return myDataObject.FetchListForComboControl()
      End Get
    End Property


    ''' <summary>
    ''' Reads or replaces the set of status ids held in the ServiceInvoiceStatusId filter. The
    ''' getter always returns a new list, so changing that list does not change the filter; assign
    ''' it back to apply a change.
    ''' </summary>
    Public Property ServiceInvoiceStatusIds As List(Of Object)
      Get

        Dim FilterParameter = GetFilterParameter(ViewTableName, "ServiceInvoiceStatusId")
        ' With no filter stored, the result is an empty list rather than Nothing, so callers can
        ' loop over it without a null check.
        If FilterParameter Is Nothing Then Return New List(Of Object)
        Dim myList As New List(Of Object)

        ' A multi-value filter keeps its values in an IList and each item is copied across. Any
        ' other stored value, including one set through a single-value setter, is wrapped as a
        ' one-element list. A stored value of Nothing therefore yields a list holding one Nothing
        ' item.
        If TypeOf (FilterParameter.FieldValue) Is IList Then
          For Each listitem In (TryCast(FilterParameter.FieldValue, IList))
            myList.Add(listitem)
          Next
        Else
          myList.Add(FilterParameter.FieldValue)
        End If
        Return myList
      End Get
      Set(value As List(Of Object))
        ' This setter passes no description text or parameter name. SetServiceInvoiceStatusIds is
        ' the variant that also records a readable description.
        SetFilter(ViewTableName, "ServiceInvoiceStatusId", DbType.Int32, value, "=")
      End Set
    End Property


    ''' <summary>
    ''' Stores the id list with a description built from the matching display codes. For example,
    ''' codes "A1" and "B2" give "Service Invoice Status = (A1, B2)". The values and codes are
    ''' separate lists and are not checked against each other.
    ''' </summary>
    Public Sub SetServiceInvoiceStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim myDescription As String
      If codes IsNot Nothing Then
        myDescription = String.Join(", ", codes)
        ' An empty codes list joins to an empty string and is left that way, so no "( )" text is
        ' produced. A codes list of Nothing also ends with an empty description.
        If Len(myDescription) > 0 Then
          myDescription = "Service Invoice Status = (" & myDescription & ")"
        End If
      Else
        myDescription = String.Empty
      End If
      ' The last argument is the parameter name, which here is the same as the field name.
      SetFilter(ViewTableName, "ServiceInvoiceStatusId", DbType.Int32, values, "=", myDescription, "ServiceInvoiceStatusId")
    End Sub


    ''' <summary>
    ''' The description is built as label, operator, a space, then the caller's description, with no
    ''' space before the operator. For example, operator "&lt;&gt;" and description "Draft" give
    ''' "Service Invoice Status Description&lt;&gt; Draft".
    ''' </summary>
    Public Sub SetServiceInvoiceStatusDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ServiceInvoiceStatusDescription", DbType.String, value, arithOperator, "Service Invoice Status Description" & arithOperator & " " & description, "ServiceInvoiceStatusDescription")
    End Sub

    ''' <summary>
    ''' The operator argument only affects the setter. The getter reads by field name alone and
    ''' returns an empty string when no filter is stored.
    ''' </summary>
    Public Property ServiceInvoiceStatusDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceStatusDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Unlike SetServiceInvoiceStatusDescription, the description here uses the value itself
        ' and puts a space on both sides of the operator. A value of Nothing adds no text to the
        ' concatenation.
        SetFilter(ViewTableName, "ServiceInvoiceStatusDescription", DbType.String, value, arithOperator, String.Concat("Service Invoice Status Description ", arithOperator, " ", Convert.ToString(value)), "ServiceInvoiceStatusDescription")
      End Set
    End Property
    Public Sub SetServiceInvoiceTemplateId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ServiceInvoiceTemplateId", DbType.Int32, value, arithOperator, "Service Invoice Template" & arithOperator & " " & description, "ServiceInvoiceTemplateId")
    End Sub

    ''' <summary>
    ''' Reading returns 0 when no template filter is stored, so a stored filter of 0 and no filter
    ''' at all look the same to the caller.
    ''' </summary>
    Public Property ServiceInvoiceTemplateId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "ServiceInvoiceTemplateId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "ServiceInvoiceTemplateId", DbType.Int32, value, arithOperator, String.Concat("Service Invoice Template ", arithOperator, " ", Convert.ToString(value)), "ServiceInvoiceTemplateId")
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as the status data source, but it fetches service invoice templates. It returns
    ''' Nothing when mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceTemplate_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Dim myDataObject As New ServiceInvoiceTemplate(mSysArgs)
        Return myDataObject.FetchListForComboControl()
      End Get
    End Property


    ''' <summary>
    ''' The template id list is normalized the same way as the status ids: an IList is copied item
    ''' by item, and any other value becomes a one-element list.
    ''' </summary>
    Public Property ServiceInvoiceTemplateIds As List(Of Object)
      Get

        Dim FilterParameter = GetFilterParameter(ViewTableName, "ServiceInvoiceTemplateId")
        If FilterParameter Is Nothing Then Return New List(Of Object)
        Dim myList As New List(Of Object)

        If TypeOf (FilterParameter.FieldValue) Is IList Then
          For Each listitem In (TryCast(FilterParameter.FieldValue, IList))
            myList.Add(listitem)
          Next
        Else
          myList.Add(FilterParameter.FieldValue)
        End If
        Return myList
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "ServiceInvoiceTemplateId", DbType.Int32, value, "=")
      End Set
    End Property


    ''' <summary>
    ''' For example, codes "T1" and "T2" give the description "Service Invoice Template = (T1, T2)".
    ''' Empty or Nothing codes leave the description empty.
    ''' </summary>
    Public Sub SetServiceInvoiceTemplateIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim myDescription As String
      If codes IsNot Nothing Then
        myDescription = String.Join(", ", codes)
        If Len(myDescription) > 0 Then
          myDescription = "Service Invoice Template = (" & myDescription & ")"
        End If
      Else
        myDescription = String.Empty
      End If
      SetFilter(ViewTableName, "ServiceInvoiceTemplateId", DbType.Int32, values, "=", myDescription, "ServiceInvoiceTemplateId")
    End Sub


    ''' <summary>
    ''' String filter on the template code. The caller supplies the description text, which can
    ''' differ from the value being matched.
    ''' </summary>
    Public Sub SetServiceInvoiceTemplateCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ServiceInvoiceTemplateCode", DbType.String, value, arithOperator, "Service Invoice Template Code" & arithOperator & " " & description, "ServiceInvoiceTemplateCode")
    End Sub

    Public Property ServiceInvoiceTemplateCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceTemplateCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ServiceInvoiceTemplateCode", DbType.String, value, arithOperator, String.Concat("Service Invoice Template Code ", arithOperator, " ", Convert.ToString(value)), "ServiceInvoiceTemplateCode")
      End Set
    End Property
    ''' <summary>
    ''' Same description layout as the other Set methods: label, operator, space, then the
    ''' description.
    ''' </summary>
    Public Sub SetServiceInvoiceTemplateDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ServiceInvoiceTemplateDescription", DbType.String, value, arithOperator, "Service Invoice Template Description" & arithOperator & " " & description, "ServiceInvoiceTemplateDescription")
    End Sub

    Public Property ServiceInvoiceTemplateDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceTemplateDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ServiceInvoiceTemplateDescription", DbType.String, value, arithOperator, String.Concat("Service Invoice Template Description ", arithOperator, " ", Convert.ToString(value)), "ServiceInvoiceTemplateDescription")
      End Set
    End Property

    ''' <summary>
    ''' A tri-state flag filter. When nothing is stored it reads back as YesNoAnyState.Any, which is
    ''' also the default when no filter has been set.
    ''' </summary>
    Public Property Exported(Optional ByVal arithOperator As String = "=") As YesNoAnyState
      Get
        Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "Exported", YesNoAnyState.Any)
      End Get
      Set(ByVal value As YesNoAnyState)
        ' Goes through SetYesNoAnyStateFilter rather than SetFilter, and passes neither a database
        ' type nor a parameter name. Convert.ToString on the enum gives its member name, so Any
        ' with "=" is described as "Exported= Any".
        SetYesNoAnyStateFilter(ViewTableName, "Exported", value, arithOperator, String.Concat("Exported", arithOperator, " ", Convert.ToString(value)))
      End Set
    End Property

    Public Sub SetReportName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ReportName", DbType.String, value, arithOperator, "Report Name" & arithOperator & " " & description, "ReportName")
    End Sub

    Public Property ReportName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ReportName", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ReportName", DbType.String, value, arithOperator, String.Concat("Report Name ", arithOperator, " ", Convert.ToString(value)), "ReportName")
      End Set
    End Property

    ''' <summary>
    ''' Works like Exported, but on the GstApplicable field, and also reads back as Any when no
    ''' filter is stored.
    ''' </summary>
    Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As YesNoAnyState
      Get
        Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "GstApplicable", YesNoAnyState.Any)
      End Get
      Set(ByVal value As YesNoAnyState)
        SetYesNoAnyStateFilter(ViewTableName, "GstApplicable", value, arithOperator, String.Concat("Gst Applicable", arithOperator, " ", Convert.ToString(value)))
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter on CostRate. The value is passed as DbType.Decimal, while the description is
    ''' whatever text the caller supplies.
    ''' </summary>
    Public Sub SetCostRate(ByVal value As System.Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "CostRate", DbType.Decimal, value, arithOperator, "Cost Rate" & arithOperator & " " & description, "CostRate")
    End Sub

    Public Property CostRate(Optional ByVal arithOperator As String = "=") As System.Decimal
      Get
        ' Returns Decimal.Zero when no filter is stored, so a zero cost rate filter cannot be told
        ' apart from no filter.
        Return GetFilterValue(Of Decimal)(ViewTableName, "CostRate", Decimal.Zero)
      End Get
      Set(ByVal value As System.Decimal)
        SetFilter(ViewTableName, "CostRate", DbType.Decimal, value, arithOperator, String.Concat("Cost Rate ", arithOperator, " ", Convert.ToString(value)), "CostRate")
      End Set
    End Property

    Public Sub SetCurrencyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "CurrencyCode", DbType.String, value, arithOperator, "Currency Code" & arithOperator & " " & description, "CurrencyCode")
    End Sub

    ''' <summary>
    ''' The getter ignores the operator argument and returns an empty string when no currency filter
    ''' exists.
    ''' </summary>
    Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CurrencyCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "CurrencyCode", DbType.String, value, arithOperator, String.Concat("Currency Code ", arithOperator, " ", Convert.ToString(value)), "CurrencyCode")
      End Set
    End Property

    Public Sub SetExchangeRate(ByVal value As System.Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate" & arithOperator & " " & description, "ExchangeRate")
    End Sub

    ''' <summary>
    ''' Same decimal pattern as CostRate. Convert.ToString in the setter formats the value using the
    ''' current culture.
    ''' </summary>
    Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As System.Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "ExchangeRate", Decimal.Zero)
      End Get
      Set(ByVal value As System.Decimal)
        SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, String.Concat("Exchange Rate ", arithOperator, " ", Convert.ToString(value)), "ExchangeRate")
      End Set
    End Property

    ''' <summary>
    ''' The field name keeps its square brackets and spaces because the column name contains spaces.
    ''' The final parameter-name argument is the space-free form. The description label keeps the
    ''' bracketed text as it is written here.
    ''' </summary>
    Public Sub SetTotalDefaultCurrency(ByVal value As System.Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "[Total Default Currency]", DbType.Decimal, value, arithOperator, "[ Total  Default  Currency]" & arithOperator & " " & description, "TotalDefaultCurrency")
    End Sub

    Public Property TotalDefaultCurrency(Optional ByVal arithOperator As String = "=") As System.Decimal
      Get
        ' Reads must use exactly the same bracketed field name as the setters, or the stored
        ' filter will not be found.
        Return GetFilterValue(Of Decimal)(ViewTableName, "[Total Default Currency]", Decimal.Zero)
      End Get
      Set(ByVal value As System.Decimal)
        SetFilter(ViewTableName, "[Total Default Currency]", DbType.Decimal, value, arithOperator, String.Concat("[ Total  Default  Currency] ", arithOperator, " ", Convert.ToString(value)), "TotalDefaultCurrency")
      End Set
    End Property

    Public Sub SetServiceInvoiceServiceTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ServiceInvoiceServiceTypeCode", DbType.String, value, arithOperator, "Service Invoice Service Type Code" & arithOperator & " " & description, "ServiceInvoiceServiceTypeCode")
    End Sub

    ''' <summary>
    ''' String filter on the service type code. Empty string means no filter stored.
    ''' </summary>
    Public Property ServiceInvoiceServiceTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceServiceTypeCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ServiceInvoiceServiceTypeCode", DbType.String, value, arithOperator, String.Concat("Service Invoice Service Type Code ", arithOperator, " ", Convert.ToString(value)), "ServiceInvoiceServiceTypeCode")
      End Set
    End Property
    ''' <summary>
    ''' The caller supplies the description, so a screen can show a readable name while filtering on
    ''' the description field.
    ''' </summary>
    Public Sub SetServiceInvoiceServiceTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ServiceInvoiceServiceTypeDescription", DbType.String, value, arithOperator, "Service Invoice Service Type Description" & arithOperator & " " & description, "ServiceInvoiceServiceTypeDescription")
    End Sub

    Public Property ServiceInvoiceServiceTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceServiceTypeDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ServiceInvoiceServiceTypeDescription", DbType.String, value, arithOperator, String.Concat("Service Invoice Service Type Description ", arithOperator, " ", Convert.ToString(value)), "ServiceInvoiceServiceTypeDescription")
      End Set
    End Property
    ''' <summary>
    ''' The field is spelled "CustomerID" with a capital D, unlike the member names. Every get and
    ''' set for the customer must use that exact spelling to reach the same stored filter.
    ''' </summary>
    Public Sub SetCustomerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
    End Sub

    Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, String.Concat("Customer ", arithOperator, " ", Convert.ToString(value)), "CustomerID")
      End Set
    End Property

    ''' <summary>
    ''' Builds the customer combo list from a new Customer object on each read. It returns Nothing
    ''' when mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property Customer_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Dim myDataObject As New Customer(mSysArgs)
        Return myDataObject.FetchListForComboControl()
      End Get
    End Property


    ''' <summary>
    ''' Customer ids come back as a fresh list copied from an IList filter value, or as a single
    ''' wrapped value. An empty list means no filter.
    ''' </summary>
    Public Property CustomerIds As List(Of Object)
      Get

        Dim FilterParameter = GetFilterParameter(ViewTableName, "CustomerID")
        If FilterParameter Is Nothing Then Return New List(Of Object)
        Dim myList As New List(Of Object)

        If TypeOf (FilterParameter.FieldValue) Is IList Then
          For Each listitem In (TryCast(FilterParameter.FieldValue, IList))
            myList.Add(listitem)
          Next
        Else
          myList.Add(FilterParameter.FieldValue)
        End If
        Return myList
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
      End Set
    End Property


    ''' <summary>
    ''' For example, codes "C01" and "C02" give "Customer = (C01, C02)". The ids are stored under
    ''' "CustomerID" with "=" as the operator.
    ''' </summary>
    Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim myDescription As String
      If codes IsNot Nothing Then
        myDescription = String.Join(", ", codes)
        If Len(myDescription) > 0 Then
          myDescription = "Customer = (" & myDescription & ")"
        End If
      Else
        myDescription = String.Empty
      End If
      SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", myDescription, "CustomerID")
    End Sub


    Public Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")
    End Sub

    Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, String.Concat("Customer Code ", arithOperator, " ", Convert.ToString(value)), "CustomerCode")
      End Set
    End Property
    ''' <summary>
    ''' Same description layout as the other Set methods, applied to the customer description field.
    ''' </summary>
    Public Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
    End Sub

    Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, String.Concat("Customer Description ", arithOperator, " ", Convert.ToString(value)), "CustomerDescription")
      End Set
    End Property
    ''' <summary>
    ''' A single-date filter on DespatchDate, stored with the default parameter name "DespatchDate".
    ''' The range properties below store their bounds under different parameter names.
    ''' </summary>
    Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
    End Sub

    Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' The single-value getter falls back to Date.MinValue, while FromDespatchDate and
        ' ToDespatchDate fall back to Constants.EmptyDateValue. Compare each result against the
        ' sentinel its own getter uses.
        Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, String.Concat("Despatch Date ", arithOperator, " ", Convert.ToString(value)), "DespatchDate")
      End Set
    End Property


    ''' <summary>
    ''' Reports whether a dynamic parameter is stored for DespatchDate, as opposed to a fixed date.
    ''' </summary>
    Public Function HasDynamicDespatchDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "DespatchDate")
    End Function

    ''' <summary>
    ''' Reads or sets the dynamic parameter type for the despatch date. It returns an empty string
    ''' when no dynamic filter exists. The setter stores the type id through SetDynamicFilter as a
    ''' DateTime filter.
    ''' </summary>
    Public Property DespatchDateDynamicParameterTypeID As String
      Get

        Dim FilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
        If FilterParameter Is Nothing Then Return String.Empty
        Return FilterParameter.DynamicParameterTypeID
      End Get
      Set(value As String)
        SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
      End Set
    End Property


    ''' <summary>
    ''' Sets both bounds in one call. Each bound gets its own description, formatted with
    ''' ToShortDateString, so the date text follows the current culture's short date pattern.
    ''' </summary>
    Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      Dim myfieldName As String = "DespatchDate"
      SetDateRange(ViewTableName, myfieldName, fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
    End Sub

    ''' <summary>
    ''' Looks up the lower bound by the parameter name from GetFromParameterName rather than by
    ''' field name. This lets the from and to bounds sit on the same DespatchDate field without
    ''' overwriting each other.
    ''' </summary>
    Public Property FromDespatchDate() As Date
      Get
        Dim fieldName As String = "DespatchDate"
        Return GetFilterValue(Of Date)(ViewTableName, fieldName, GetFromParameterName(fieldName), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        ' Stores the lower bound with ">=" under the from-parameter name. Setting only this bound
        ' leaves the upper bound as it was.
        SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
      End Set
    End Property


    Public Property ToDespatchDate() As Date
      Get
        Dim fieldName As String = "DespatchDate"
        ' Reads the upper bound under the to-parameter name and returns EmptyDateValue when none
        ' is stored.
        Return GetFilterValue(Of Date)(ViewTableName, fieldName, GetToParameterName(fieldName), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        ' Stores the upper bound with "<=" under the to-parameter name. Together with
        ' FromDespatchDate, this matches what SetDespatchDateDateRange produces in one call.
        SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
      End Set
    End Property


    Public Sub SetFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
    End Sub

    ''' <summary>
    ''' Facility id filter. The getter ignores the operator and returns 0 when no filter is stored.
    ''' </summary>
    Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "FacilityId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, String.Concat("Facility ", arithOperator, " ", Convert.ToString(value)), "FacilityId")
      End Set
    End Property

    ''' <summary>
    ''' Builds the facility combo list from a new Facility object on every read. It returns Nothing
    ''' when mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property Facility_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Dim myDataObject As New Facility(mSysArgs)
        Return myDataObject.FetchListForComboControl()
      End Get
    End Property


    ''' <summary>
    ''' Facility ids are normalized like the other Ids properties: list values are copied, and a
    ''' single value is wrapped in a one-element list.
    ''' </summary>
    Public Property FacilityIds As List(Of Object)
      Get

        Dim FilterParameter = GetFilterParameter(ViewTableName, "FacilityId")
        If FilterParameter Is Nothing Then Return New List(Of Object)
        Dim myList As New List(Of Object)

        If TypeOf (FilterParameter.FieldValue) Is IList Then
          For Each listitem In (TryCast(FilterParameter.FieldValue, IList))
            myList.Add(listitem)
          Next
        Else
          myList.Add(FilterParameter.FieldValue)
        End If
        Return myList
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
      End Set
    End Property


    ''' <summary>
    ''' For example, codes "F1" and "F2" give "Facility = (F1, F2)". Empty or Nothing codes store an
    ''' empty description.
    ''' </summary>
    Public Sub SetFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim myDescription As String
      If codes IsNot Nothing Then
        myDescription = String.Join(", ", codes)
        If Len(myDescription) > 0 Then
          myDescription = "Facility = (" & myDescription & ")"
        End If
      Else
        myDescription = String.Empty
      End If
      SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", myDescription, "FacilityId")
    End Sub


    ''' <summary>
    ''' String filter on the facility code, using the caller's description text.
    ''' </summary>
    Public Sub SetFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator, "Facility Code" & arithOperator & " " & description, "FacilityCode")
    End Sub

    Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "FacilityCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator, String.Concat("Facility Code ", arithOperator, " ", Convert.ToString(value)), "FacilityCode")
      End Set
    End Property
    Public Sub SetFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "FacilityDescription", DbType.String, value, arithOperator, "Facility Description" & arithOperator & " " & description, "FacilityDescription")
    End Sub

    ''' <summary>
    ''' Last facility field. It reads back an empty string when unset, and the setter describes the
    ''' filter using the value itself.
    ''' </summary>
    Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "FacilityDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "FacilityDescription", DbType.String, value, arithOperator, String.Concat("Facility Description ", arithOperator, " ", Convert.ToString(value)), "FacilityDescription")
      End Set
    End Property
  End Class

End Class
