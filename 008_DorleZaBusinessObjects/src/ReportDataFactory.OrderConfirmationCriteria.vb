' Builds the filter criteria for an order-confirmation query over one database view, by storing
' and reading filter entries through the FilterArguments base methods. Every entry is keyed by the
' view name plus a column name. Most columns get the same set of members: a Set method that takes
' a caller-supplied description, a property whose setter builds the description from the value,
' and a getter that reads the entry back. Id columns can also hold a list of values, and some id
' columns have a combo-list data source that is fetched through a business object built from
' mSysArgs. The arrival date also supports from/to bounds and a dynamic parameter type.
Imports Torvovia.Core

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

  Partial Public Class OrderConfirmationCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Every SetFilter, GetFilterValue and GetFilterParameter call below passes this name as its
    ''' first argument, so all criteria in this class are stored under this one view; changing it
    ''' moves every filter to a different table key at once.
    ''' </summary>
    Public Const ViewTableName As String = "vw_OrderConfirmation"

#Region " Load Port "
    '---------------------------------------------------------------------------
    '  Load Port LoadPortId
    '---------------------------------------------------------------------------
    Public Sub SetLoadPortId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' The description text here comes from the caller, not from the number, so a display name
      ' can stand in for the id. The last argument names the parameter after the column.
      SetFilter(ViewTableName, "LoadPortId", DbType.Int32, value, arithOperator, "Load Port" & arithOperator & " " & description, "LoadPortId")
    End Sub

    ''' <summary>
    ''' The arithOperator index is used only by the setter; the getter looks the entry up by view
    ''' and column alone, so LoadPortId("&gt;") and LoadPortId() read the same stored value.
    ''' </summary>
    Public Property LoadPortId(Optional arithOperator As String = "=") As Integer
      Get
        ' 0 is the fallback handed to GetFilterValue, so a filter explicitly set to id 0 reads
        ' back the same as that fallback.
        Return GetFilterValue(Of Integer)(ViewTableName, "LoadPortId", 0)
      End Get
      Set(value As Integer)
        ' Here the description is built from the number itself; value 12 with the default operator
        ' gives "Load Port = 12".
        SetFilter(ViewTableName, "LoadPortId", DbType.Int32, value, arithOperator, "Load Port " & arithOperator & " " & Convert.ToString(value), "LoadPortId")
      End Set
    End Property

    ''' <summary>
    ''' Presents the LoadPortId entry as a list whatever shape its stored value has. It uses the
    ''' same view and column key as the single-value LoadPortId members.
    ''' </summary>
    Public Property LoadPortIds() As List(Of Object)
      Get
        Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "LoadPortId")
        ' A missing entry yields an empty list rather than Nothing, so callers can iterate without
        ' a null check.
        If filterParam Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          ' A stored list is copied element by element into a new list: a stored {3, 5} comes back
          ' as a new {3, 5}, and adding to or removing from the result leaves the stored filter
          ' unchanged until it is assigned back.
          If TypeOf filterParam.FieldValue Is IList Then
            For Each value As Object In CType(filterParam.FieldValue, IList)
              values.Add(value)
            Next
          Else
            ' A scalar, such as one left by the LoadPortId setter, is wrapped: a stored 7 comes
            ' back as {7}.
            values.Add(filterParam.FieldValue)
          End If
          Return values
        End If
      End Get
      Set(values As List(Of Object))
        ' Passes no description or parameter name, unlike SetLoadPortIds, and the operator is
        ' fixed at "=".
        SetFilter(ViewTableName, "LoadPortId", DbType.Int32, values, "=")
      End Set
    End Property

    Public Sub SetLoadPortIds(values As List(Of Object), codes As List(Of Object))
      Dim codeStr As String
      ' When codes is Nothing the description is empty. A non-null list is joined with ", ", and
      ' the "Load Port = (...)" wrapper is added only when the join produced text.
      If codes IsNot Nothing Then
        codeStr = String.Join(", ", codes)
        ' Example: codes {"A1", "B2"} joins to "A1, B2" and becomes "Load Port = (A1, B2)". An
        ' empty codes list joins to an empty string, which is passed on unwrapped.
        If Len(codeStr) > 0 Then
          codeStr = "Load Port = (" & codeStr & ")"
        End If
      Else
        codeStr = String.Empty
      End If
      ' Only values becomes the filter value. codes shapes only the description text, so the two
      ' lists are not compared or checked against each other here.
      SetFilter(ViewTableName, "LoadPortId", DbType.Int32, values, "=", codeStr, "LoadPortId")
    End Sub

    Public Sub SetLoadPortDescription(value As String, description As String, Optional arithOperator As String = "=")
      ' Stored under its own "LoadPortDescription" key with DbType.String, separate from the
      ' numeric LoadPortId entry.
      SetFilter(ViewTableName, "LoadPortDescription", DbType.String, value, arithOperator, "Load Port Description" & arithOperator & " " & description, "LoadPortDescription")
    End Sub

    Public Property LoadPortDescription(Optional arithOperator As String = "=") As String
      Get
        ' String.Empty is the fallback, so an unset entry and one set to an empty string read
        ' alike.
        Return GetFilterValue(Of String)(ViewTableName, "LoadPortDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "LoadPortDescription", DbType.String, value, arithOperator, "Load Port Description " & arithOperator & " " & Convert.ToString(value), "LoadPortDescription")
      End Set
    End Property
#End Region

#Region " Shipping Company "
    '---------------------------------------------------------------------------
    '  Shipping Company ShippingCompanyId
    '---------------------------------------------------------------------------
    Public Sub SetShippingCompanyId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' The same pattern as SetLoadPortId, keyed on "ShippingCompanyId"; the caller's description
      ' replaces the raw number in the text.
      SetFilter(ViewTableName, "ShippingCompanyId", DbType.Int32, value, arithOperator, "Shipping Company" & arithOperator & " " & description, "ShippingCompanyId")
    End Sub

    Public Property ShippingCompanyId(Optional arithOperator As String = "=") As Integer
      Get
        ' As with the other id getters, the operator index is ignored when reading, and 0 is the
        ' fallback.
        Return GetFilterValue(Of Integer)(ViewTableName, "ShippingCompanyId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "ShippingCompanyId", DbType.Int32, value, arithOperator, "Shipping Company " & arithOperator & " " & Convert.ToString(value), "ShippingCompanyId")
      End Set
    End Property

    Public ReadOnly Property ShippingCompany_DataSource() As DataTable
      Get
        ' Returns Nothing instead of building a business object when mSysArgs has not been set.
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        ' A new ShippingCompany object is built from mSysArgs and FetchListForComboControl is
        ' called on every read of this property; nothing is cached in this class.
        Return (New ShippingCompany(mSysArgs)).FetchListForComboControl()
      End Get
    End Property

    Public Property ShippingCompanyIds() As List(Of Object)
      Get
        ' Same list projection as LoadPortIds, reading the "ShippingCompanyId" entry: a list is
        ' copied and a scalar is wrapped into a one-element list.
        Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "ShippingCompanyId")
        If filterParam Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          If TypeOf filterParam.FieldValue Is IList Then
            For Each value As Object In CType(filterParam.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(filterParam.FieldValue)
          End If
          Return values
        End If
      End Get
      Set(values As List(Of Object))
        ' Replaces the entry with the given list under "=", with no description text.
        SetFilter(ViewTableName, "ShippingCompanyId", DbType.Int32, values, "=")
      End Set
    End Property

    Public Sub SetShippingCompanyIds(values As List(Of Object), codes As List(Of Object))
      Dim codeStr As String
      If codes IsNot Nothing Then
        codeStr = String.Join(", ", codes)
        ' Example: codes {"X", "Y", "Z"} gives "Shipping Company = (X, Y, Z)"; an empty join is
        ' left empty.
        If Len(codeStr) > 0 Then
          codeStr = "Shipping Company = (" & codeStr & ")"
        End If
      Else
        codeStr = String.Empty
      End If
      SetFilter(ViewTableName, "ShippingCompanyId", DbType.Int32, values, "=", codeStr, "ShippingCompanyId")
    End Sub

    Public Sub SetShippingCompanyName(value As String, description As String, Optional arithOperator As String = "=")
      ' A text filter on the company name, stored under "ShippingCompanyName" and separate from
      ' the id entry above.
      SetFilter(ViewTableName, "ShippingCompanyName", DbType.String, value, arithOperator, "Shipping Company Name" & arithOperator & " " & description, "ShippingCompanyName")
    End Sub

    Public Property ShippingCompanyName(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ShippingCompanyName", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "ShippingCompanyName", DbType.String, value, arithOperator, "Shipping Company Name " & arithOperator & " " & Convert.ToString(value), "ShippingCompanyName")
      End Set
    End Property
#End Region

#Region " Customer "
    '---------------------------------------------------------------------------
    '  Customer CustomerID
    '---------------------------------------------------------------------------
    Public Sub SetCustomerId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' The column key is "CustomerID" with a capital D, although the members are named
      ' CustomerId. Every getter, list member and setter in this region passes that exact
      ' spelling, and reads find an entry only by that string, so a change must be made in all of
      ' them together.
      SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
    End Sub

    Public Property CustomerId(Optional arithOperator As String = "=") As Integer
      Get
        ' 0 is the fallback passed to GetFilterValue for the "CustomerID" entry.
        Return GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "CustomerID")
      End Set
    End Property

    Public ReadOnly Property Customer_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        ' Builds a Customer object from mSysArgs on each read and returns its combo list; the
        ' Nothing check above keeps a missing mSysArgs from reaching the constructor.
        Return (New Customer(mSysArgs)).FetchListForComboControl()
      End Get
    End Property

    Public Property CustomerIds() As List(Of Object)
      Get
        Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "CustomerID")
        If filterParam Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          ' A stored list is copied; a stored scalar, such as 42 from CustomerId, becomes {42}.
          If TypeOf filterParam.FieldValue Is IList Then
            For Each value As Object In CType(filterParam.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(filterParam.FieldValue)
          End If
          Return values
        End If
      End Get
      Set(values As List(Of Object))
        SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=")
      End Set
    End Property

    Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
      Dim codeStr As String
      If codes IsNot Nothing Then
        codeStr = String.Join(", ", codes)
        If Len(codeStr) > 0 Then
          ' Example: codes {"C1"} gives "Customer = (C1)".
          codeStr = "Customer = (" & codeStr & ")"
        End If
      Else
        codeStr = String.Empty
      End If
      SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", codeStr, "CustomerID")
    End Sub

    Public Sub SetCustomerDescription(value As String, description As String, Optional arithOperator As String = "=")
      ' A text filter on "CustomerDescription", with the caller's description placed after the
      ' operator.
      SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
    End Sub

    Public Property CustomerDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
      End Set
    End Property
#End Region

    Public Sub SetWaybillNumber(value As String, description As String, Optional arithOperator As String = "=")
      ' A plain string filter on "WaybillNumber". This column has no id, list or data-source
      ' members, only this method and the property below.
      SetFilter(ViewTableName, "WaybillNumber", DbType.String, value, arithOperator, "Waybill Number" & arithOperator & " " & description, "WaybillNumber")
    End Sub

    Public Property WaybillNumber(Optional arithOperator As String = "=") As String
      Get
        ' Falls back to String.Empty.
        Return GetFilterValue(Of String)(ViewTableName, "WaybillNumber", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "WaybillNumber", DbType.String, value, arithOperator, "Waybill Number " & arithOperator & " " & Convert.ToString(value), "WaybillNumber")
      End Set
    End Property

    Public Sub SetPaymentTerms(value As String, description As String, Optional arithOperator As String = "=")
      ' A string filter on "PaymentTerms", built the same way as WaybillNumber.
      SetFilter(ViewTableName, "PaymentTerms", DbType.String, value, arithOperator, "Payment Terms" & arithOperator & " " & description, "PaymentTerms")
    End Sub

    Public Property PaymentTerms(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PaymentTerms", String.Empty)
      End Get
      Set(value As String)
        ' Convert.ToString on a String returns the value itself, so the description repeats the
        ' entered terms after the operator.
        SetFilter(ViewTableName, "PaymentTerms", DbType.String, value, arithOperator, "Payment Terms " & arithOperator & " " & Convert.ToString(value), "PaymentTerms")
      End Set
    End Property

#Region " Currency "
    '---------------------------------------------------------------------------
    '  Currency CurrencyId
    '---------------------------------------------------------------------------
    Public Sub SetCurrencyId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' Keyed on "CurrencyId"; the caller supplies the readable description.
      SetFilter(ViewTableName, "CurrencyId", DbType.Int32, value, arithOperator, "Currency" & arithOperator & " " & description, "CurrencyId")
    End Sub

    Public Property CurrencyId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "CurrencyId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "CurrencyId", DbType.Int32, value, arithOperator, "Currency " & arithOperator & " " & Convert.ToString(value), "CurrencyId")
      End Set
    End Property

    Public ReadOnly Property Currency_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        ' Fetches the currency combo list through a Currency object built from mSysArgs, on every
        ' read.
        Return (New Currency(mSysArgs)).FetchListForComboControl()
      End Get
    End Property

    Public Property CurrencyIds() As List(Of Object)
      Get
        Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "CurrencyId")
        If filterParam Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          If TypeOf filterParam.FieldValue Is IList Then
            ' Copies a stored list of currency ids into a new list; a single stored id becomes a
            ' one-element list.
            For Each value As Object In CType(filterParam.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(filterParam.FieldValue)
          End If
          Return values
        End If
      End Get
      Set(values As List(Of Object))
        SetFilter(ViewTableName, "CurrencyId", DbType.Int32, values, "=")
      End Set
    End Property

    Public Sub SetCurrencyIds(values As List(Of Object), codes As List(Of Object))
      Dim codeStr As String
      If codes IsNot Nothing Then
        codeStr = String.Join(", ", codes)
        If Len(codeStr) > 0 Then
          ' Example: codes {"K1", "K2"} gives "Currency = (K1, K2)".
          codeStr = "Currency = (" & codeStr & ")"
        End If
      Else
        codeStr = String.Empty
      End If
      SetFilter(ViewTableName, "CurrencyId", DbType.Int32, values, "=", codeStr, "CurrencyId")
    End Sub

    Public Sub SetCurrencyDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "CurrencyDescription", DbType.String, value, arithOperator, "Currency Description" & arithOperator & " " & description, "CurrencyDescription")
    End Sub

    Public Property CurrencyDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CurrencyDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "CurrencyDescription", DbType.String, value, arithOperator, "Currency Description " & arithOperator & " " & Convert.ToString(value), "CurrencyDescription")
      End Set
    End Property
#End Region

    Public Sub SetExchangeRate(value As Decimal, description As String, Optional arithOperator As String = "=")
      ' A Decimal filter; the operator can be any string the caller passes, such as ">=" for a
      ' minimum rate.
      SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate" & arithOperator & " " & description, "ExchangeRate")
    End Sub

    Public Property ExchangeRate(Optional arithOperator As String = "=") As Decimal
      Get
        ' 0D is the fallback, so an unset rate and a rate filter of zero read alike.
        Return GetFilterValue(Of Decimal)(ViewTableName, "ExchangeRate", 0D)
      End Get
      Set(value As Decimal)
        ' Convert.ToString formats the Decimal with the current culture, so 1.25 can appear as
        ' "1,25" under a culture that uses a comma as the decimal separator.
        SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate " & arithOperator & " " & Convert.ToString(value), "ExchangeRate")
      End Set
    End Property

    Public Property GstApplicable(Optional arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
      Get
        ' YesNoAnyState.Any is the fallback, so an unset entry reads as Any. The column key is
        ' "GSTApplicable", not the property's spelling.
        Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "GSTApplicable", Torvovia.Core.Data.YesNoAnyState.Any)
      End Get
      Set(value As Torvovia.Core.Data.YesNoAnyState)
        ' Goes through SetYesNoAnyStateFilter rather than SetFilter, so no DbType or parameter
        ' name is passed. Convert.ToString on the enum gives its member name, so Any with "="
        ' produces "GSTApplicable= Any".
        SetYesNoAnyStateFilter(ViewTableName, "GSTApplicable", value, arithOperator, "GSTApplicable" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    Public Sub SetContainerNumber(value As String, description As String, Optional arithOperator As String = "=")
      ' A string filter on "ContainerNumber".
      SetFilter(ViewTableName, "ContainerNumber", DbType.String, value, arithOperator, "Container Number" & arithOperator & " " & description, "ContainerNumber")
    End Sub

    Public Property ContainerNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ContainerNumber", String.Empty)
      End Get
      Set(value As String)
        ' The description is built from the entered value, for example "Container Number = "
        ' followed by the text.
        SetFilter(ViewTableName, "ContainerNumber", DbType.String, value, arithOperator, "Container Number " & arithOperator & " " & Convert.ToString(value), "ContainerNumber")
      End Set
    End Property

    Public Sub SetSealNumber(value As String, description As String, Optional arithOperator As String = "=")
      ' A string filter on "SealNumber", read back with String.Empty as the fallback.
      SetFilter(ViewTableName, "SealNumber", DbType.String, value, arithOperator, "Seal Number" & arithOperator & " " & description, "SealNumber")
    End Sub

    Public Property SealNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SealNumber", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "SealNumber", DbType.String, value, arithOperator, "Seal Number " & arithOperator & " " & Convert.ToString(value), "SealNumber")
      End Set
    End Property

    Public Sub SetMark(value As String, description As String, Optional arithOperator As String = "=")
      ' A string filter on "Mark"; here the description label is identical to the column key.
      SetFilter(ViewTableName, "Mark", DbType.String, value, arithOperator, "Mark" & arithOperator & " " & description, "Mark")
    End Sub

    Public Property Mark(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "Mark", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "Mark", DbType.String, value, arithOperator, "Mark " & arithOperator & " " & Convert.ToString(value), "Mark")
      End Set
    End Property

#Region " Port "
    '---------------------------------------------------------------------------
    '  Port PortId
    '---------------------------------------------------------------------------
    Public Sub SetPortId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' Keyed on "PortId", a separate entry from "LoadPortId" even though both hold port ids.
      SetFilter(ViewTableName, "PortId", DbType.Int32, value, arithOperator, "Port" & arithOperator & " " & description, "PortId")
    End Sub

    Public Property PortId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "PortId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "PortId", DbType.Int32, value, arithOperator, "Port " & arithOperator & " " & Convert.ToString(value), "PortId")
      End Set
    End Property

    Public ReadOnly Property Port_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        ' Returns the port combo list through a Port object built from mSysArgs, or Nothing above
        ' when mSysArgs is unset.
        Return (New Port(mSysArgs)).FetchListForComboControl()
      End Get
    End Property

    Public Property PortIds() As List(Of Object)
      Get
        ' Reads the "PortId" entry and returns a new list, empty when no entry exists.
        Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "PortId")
        If filterParam Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          If TypeOf filterParam.FieldValue Is IList Then
            For Each value As Object In CType(filterParam.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(filterParam.FieldValue)
          End If
          Return values
        End If
      End Get
      Set(values As List(Of Object))
        SetFilter(ViewTableName, "PortId", DbType.Int32, values, "=")
      End Set
    End Property

    Public Sub SetPortIds(values As List(Of Object), codes As List(Of Object))
      Dim codeStr As String
      If codes IsNot Nothing Then
        codeStr = String.Join(", ", codes)
        If Len(codeStr) > 0 Then
          ' Example: codes {"P1", "P2"} gives "Port = (P1, P2)".
          codeStr = "Port = (" & codeStr & ")"
        End If
      Else
        codeStr = String.Empty
      End If
      SetFilter(ViewTableName, "PortId", DbType.Int32, values, "=", codeStr, "PortId")
    End Sub

    Public Sub SetPortDescription(value As String, description As String, Optional arithOperator As String = "=")
      ' A text filter on "PortDescription", separate from the numeric PortId entry.
      SetFilter(ViewTableName, "PortDescription", DbType.String, value, arithOperator, "Port Description" & arithOperator & " " & description, "PortDescription")
    End Sub

    Public Property PortDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PortDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "PortDescription", DbType.String, value, arithOperator, "Port Description " & arithOperator & " " & Convert.ToString(value), "PortDescription")
      End Set
    End Property
#End Region

    Public Sub SetEstimatedArrivalDate(value As Date, description As String, Optional arithOperator As String = "=")
      ' A single-date filter with DbType.DateTime; the parameter is named "EstimatedArrivalDate",
      ' unlike the From and To bounds further down.
      SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date" & arithOperator & " " & description, "EstimatedArrivalDate")
    End Sub

    Public Property EstimatedArrivalDate(Optional arithOperator As String = "=") As Date
      Get
        ' Uses DateTime.MinValue as the fallback, while the From and To getters use
        ' EmptyDateValue; code that tests for an unset date must compare against the right one.
        Return GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", DateTime.MinValue)
      End Get
      Set(value As Date)
        ' Convert.ToString on a Date uses the current culture and includes the time part, whereas
        ' the range descriptions below use ToShortDateString and show the date only.
        SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date " & arithOperator & " " & Convert.ToString(value), "EstimatedArrivalDate")
      End Set
    End Property

    Public Function HasDynamicEstimatedArrivalDate() As Boolean
      ' Delegates to the base class with the view and column key shared by all the arrival-date
      ' members.
      Return MyBase.HasDynamicParameter(ViewTableName, "EstimatedArrivalDate")
    End Function

    Public Property EstimatedArrivalDateDynamicParameterTypeID() As String
      Get
        ' Returns String.Empty when no dynamic entry exists for the column, not Nothing.
        Dim dynamicFilterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "EstimatedArrivalDate")
        If dynamicFilterParam Is Nothing Then
          Return String.Empty
        End If
        Return dynamicFilterParam.DynamicParameterTypeID
      End Get
      Set(value As String)
        ' The given string is stored as the dynamic parameter type id for the column, typed as
        ' DbType.DateTime.
        SetDynamicFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "EstimatedArrivalDate")
      End Set
    End Property

    Public Sub SetEstimatedArrivalDateDateRange(fromDate As Date, toDate As Date)
      ' Sets both bounds in one call, each with its own description in current-culture short-date
      ' form. fromDate later than toDate is not checked here.
      SetDateRange(ViewTableName, "EstimatedArrivalDate", fromDate, toDate, "Estimated Arrival Date >= " & fromDate.ToShortDateString(), "Estimated Arrival Date <= " & toDate.ToShortDateString())
    End Sub

    Public Property FromEstimatedArrivalDate() As Date
      Get
        ' Reads the lower bound through the overload that also takes a parameter name, here the
        ' one from GetFromParameterName, and falls back to EmptyDateValue.
        Return GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", MyBase.GetFromParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        ' The operator is fixed at ">=" and the parameter is named through GetFromParameterName,
        ' keeping this bound apart from the upper bound on the same column.
        SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, ">=", "Estimated Arrival Date >= " & value.ToShortDateString(), MyBase.GetFromParameterName("EstimatedArrivalDate"))
      End Set
    End Property

    Public Property ToEstimatedArrivalDate() As Date
      Get
        ' Reads the upper bound by the name from GetToParameterName, with EmptyDateValue as the
        ' fallback.
        Return GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", MyBase.GetToParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        ' The operator is fixed at "<="; the description shows only the date part of value.
        SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "<=", "Estimated Arrival Date <= " & value.ToShortDateString(), MyBase.GetToParameterName("EstimatedArrivalDate"))
      End Set
    End Property

#Region " Market "
    '---------------------------------------------------------------------------
    '  Market MarketId
    '---------------------------------------------------------------------------
    Public Sub SetMarketId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' Keyed on "MarketId"; the caller's description is used in place of the number.
      SetFilter(ViewTableName, "MarketId", DbType.Int32, value, arithOperator, "Market" & arithOperator & " " & description, "MarketId")
    End Sub

    Public Property MarketId(Optional arithOperator As String = "=") As Integer
      Get
        ' 0 is the fallback for the "MarketId" entry.
        Return GetFilterValue(Of Integer)(ViewTableName, "MarketId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "MarketId", DbType.Int32, value, arithOperator, "Market " & arithOperator & " " & Convert.ToString(value), "MarketId")
      End Set
    End Property

    Public ReadOnly Property Market_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        ' Builds a Market object from mSysArgs on each read and returns its combo list.
        Return (New Market(mSysArgs)).FetchListForComboControl()
      End Get
    End Property
#End Region
  End Class
End Class
