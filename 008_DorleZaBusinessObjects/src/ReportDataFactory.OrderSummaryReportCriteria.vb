' Builds the filter criteria for the order summary report. A nested FilterArguments subclass
' exposes one filter per view column, as a typed property and usually a Set method. The filter
' members forward to the inherited SetFilter and GetFilterValue, keyed by the view name constant
' plus a column name, so a member that writes and its partner that reads meet at the same key. Set
' methods take display text from the caller, while property setters build that text from the value
' itself. ID columns add list members and DataTable sources that need mSysArgs set first, and date
' columns add dynamic-parameter and from/to range members.
Imports Torvovia.Core
Imports System.ServiceModel
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports Torvovia.CoolstoreMap
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

#Region " OrderSummaryReport "
  Partial Public Class OrderSummaryReportCriteriaArguments
    Inherits FilterArguments
    ''' <summary>
    ''' Every filter member passes this as its first key argument, so a getter and a setter for a
    ''' column only meet when both use this constant and the same column string.
    ''' </summary>
    Public Const ViewTableName As String = "vw_OrderSummaryReport"
#Region " Customer Description "

    ''' <summary>
    ''' The optional operator only matters to the setter, since the getter never uses it, so reading
    ''' with any operator returns the same value. Example: setting "Acme" with "&gt;" passes the
    ''' operator "&gt;" and the text "Customer Description &gt; Acme".
    ''' </summary>
    Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        ' The third argument is the fallback handed to GetFilterValue, so with String.Empty an
        ' empty stored value and the fallback look the same to callers.
        Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        ' VB's & treats Nothing as an empty string, so the description is still built when value
        ' is Nothing; the last argument names the parameter after the column.
        SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
      End Set
    End Property

#End Region

#Region " Customer Code "
    ''' <summary>
    ''' Unlike the CustomerCode property setter, this takes the display text from the caller, so the
    ''' criteria can show a readable name instead of the raw code. For example,
    ''' SetCustomerCode("C7", "Corner Shop") filters on "C7" with the text "Customer Code= Corner
    ''' Shop".
    ''' </summary>
    Public Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")

    End Sub
    ''' <summary>
    ''' Uses the same view and column keys as SetCustomerCode, so this getter reads back a value
    ''' written by either member.
    ''' </summary>
    Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), "CustomerCode")
      End Set
    End Property
#End Region

#Region " Product Code "
    ''' <summary>
    ''' Follows the SetCustomerCode pattern for ProductCode: value is what gets filtered, and
    ''' description is only display text.
    ''' </summary>
    Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")

    End Sub
    Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
      End Set
    End Property
#End Region

#Region " Product Description "
    ''' <summary>
    ''' Follows the same caller-described pattern for the ProductDescription column.
    ''' </summary>
    Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")

    End Sub
    Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
      End Set
    End Property
#End Region

#Region " Order "
    ''' <summary>
    ''' Integer columns follow the string pattern but pass DbType.Int32, so the declared parameter
    ''' type matches the Integer value handed to SetFilter.
    ''' </summary>
    Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")

    End Sub
    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' An unset OrderID reads as 0, the fallback passed here, so this getter cannot tell a
        ' stored 0 from no filter.
        Return GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
      End Set
    End Property

    ''' <summary>
    ''' Supplies rows for picking orders. It returns Nothing instead of throwing while mSysArgs is
    ''' unset, so anything binding to it must handle a missing table.
    ''' </summary>
    Public ReadOnly Property Order_DataSource() As DataTable

      Get
        If IsNothing(mSysArgs) Then
          Return Nothing
        Else
          ' A new Order is built and FetchListForComboControl is called on every read; nothing is
          ' cached here, so repeated reads repeat the fetch.
          Return (New Order(mSysArgs)).FetchListForComboControl
        End If
      End Get

    End Property

    ''' <summary>
    ''' Multi-value view of the OrderID filter. It always returns a new List(Of Object): empty when
    ''' no parameter exists, the items of a stored IList, or the single stored value wrapped in a
    ''' one-item list.
    ''' </summary>
    Public Property OrderIds() As List(Of Object)

      Get

        ' Reads the whole FilterParameter rather than a typed value, because the stored FieldValue
        ' may be a list written by the setter or SetOrderIds, or a single Integer written by
        ' OrderId.
        Dim OrderIdReportParam As FilterParameter = GetFilterParameter(ViewTableName, "OrderID")

        If OrderIdReportParam Is Nothing Then
          Return New List(Of Object)
        End If

        ' Copying into a new list means that adding or removing items in the returned list does
        ' not change the stored filter value.
        Dim ReportParamValues As New List(Of Object)

        ' Example: a stored {3, 7} yields [3, 7] and a stored scalar 5 yields [5]. A String is not
        ' an IList, so it is wrapped rather than split into characters.
        If TypeOf (OrderIdReportParam.FieldValue) Is IList Then

          For Each pv As Object In CType(OrderIdReportParam.FieldValue, IList)
            ReportParamValues.Add(pv)
          Next

        Else

          ReportParamValues.Add(OrderIdReportParam.FieldValue)

        End If

        Return ReportParamValues

      End Get
      Set(ByVal value As List(Of Object))
        ' Passes the whole list with "=" through the shorter SetFilter overload, with no
        ' description or parameter name; SetOrderIds is the member that attaches display text.
        SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
      End Set

    End Property

    ''' <summary>
    ''' Writes the same OrderID filter as the OrderIds setter, but takes a separate codes list so
    ''' the display text can show readable codes instead of raw IDs.
    ''' </summary>
    Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

      Dim strCodes As String
      If codes Is Nothing Then
        strCodes = String.Empty
      Else
        ' String.Join calls ToString on each item. An empty codes list joins to "", so, as with
        ' Nothing, no description is produced. Example: codes {"A1", "B2"} give "Order = (A1,
        ' B2)".
        strCodes = String.Join(", ", codes)
        If Len(strCodes) > 0 Then
          strCodes = "Order = (" & strCodes & ")"
        End If
      End If

      ' The list itself becomes the filter value, which the OrderIds getter later unpacks through
      ' its IList branch.
      SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", strCodes, "OrderID")

    End Sub

#End Region

#Region " Order Number "
    ''' <summary>
    ''' OrderNumber is filtered as DbType.String. For example, SetOrderNumber("123", "Order 123",
    ''' "&lt;&gt;") gives the text "Order Number&lt;&gt; Order 123".
    ''' </summary>
    Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")

    End Sub
    ''' <summary>
    ''' Reads back whatever OrderNumber value either this setter or SetOrderNumber wrote, with
    ''' String.Empty as the fallback.
    ''' </summary>
    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
      End Set
    End Property
#End Region

#Region " PO Number "
    ''' <summary>
    ''' PO number filter on the "PONumber" column. Its display text uses the column spelling rather
    ''' than spaced words.
    ''' </summary>
    Public Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")

    End Sub
    Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PONumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber " & arithOperator & " " & Convert.ToString(value), "PONumber")
      End Set
    End Property
#End Region

#Region " Version No "
    ''' <summary>
    ''' VersionNo is an Integer filter with DbType.Int32. Its getter falls back to 0 when nothing is
    ''' stored.
    ''' </summary>
    Public Sub SetVersionNo(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "VersionNo", DbType.Int32, value, arithOperator, "Version No" & arithOperator & " " & description, "VersionNo")

    End Sub
    Public Property VersionNo(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "VersionNo", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "VersionNo", DbType.Int32, value, arithOperator, "Version No " & arithOperator & " " & Convert.ToString(value), "VersionNo")
      End Set
    End Property
#End Region

#Region " Order Date "
    ''' <summary>
    ''' Single-value date filter with DbType.DateTime. The caller's description replaces the
    ''' Convert.ToString text the property setter would build, which follows the current culture.
    ''' </summary>
    Public Sub SetOrderDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date" & arithOperator & " " & description, "OrderDate")

    End Sub
    Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Nothing passed as the fallback for a Date becomes Date.MinValue. The range getters below
        ' fall back to Constants.EmptyDateValue instead.
        Return GetFilterValue(Of Date)(ViewTableName, "OrderDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date " & arithOperator & " " & Convert.ToString(value), "OrderDate")
      End Set
    End Property

    ''' <summary>
    ''' Tells whether OrderDate holds a dynamic parameter, the kind written by the
    ''' OrderDateDynamicParameterTypeID setter.
    ''' </summary>
    Public Function HasDynamicOrderDate() As Boolean
      Return Me.HasDynamicParameter(ViewTableName, "OrderDate")
    End Function

    Public Property OrderDateDynamicParameterTypeID() As String
      Get
        Dim p As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "OrderDate")
        ' No dynamic parameter gives String.Empty, so an empty ID is how callers see that none is
        ' set.
        If p Is Nothing Then
          Return String.Empty
        Else
          Return p.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        ' The setter passes only a type ID string with DbType.DateTime; no concrete date value is
        ' supplied here.
        SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "OrderDate")
      End Set
    End Property

    ''' <summary>
    ''' Sets both bounds in one call through SetDateRange. The two display texts use
    ''' ToShortDateString, which drops the time part, although the full Date values are still
    ''' passed.
    ''' </summary>
    Public Sub SetOrderDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)

      Me.SetDateRange(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderDate", fromDate, toDate, "Order Date >= " & fromDate.ToShortDateString(), "Order Date <= " & toDate.ToShortDateString())

    End Sub

    ''' <summary>
    ''' The lower bound is read by the parameter name from GetFromParameterName("OrderDate") rather
    ''' than by "OrderDate". That name is what tells the two bounds apart on the same column, and an
    ''' unset bound reads as Constants.EmptyDateValue.
    ''' </summary>
    Public Property FromOrderDate() As Date
      Get
        Return GetFilterValue(Of Date)(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderDate", GetFromParameterName("OrderDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        ' Uses ">=" so the lower bound includes the given moment. The text is "Order Date >= "
        ' plus the culture's short date for value.
        SetFilter(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderDate", DbType.DateTime, value, ">=", "Order Date >= " & value.ToShortDateString(), GetFromParameterName("OrderDate"))
      End Set
    End Property

    ''' <summary>
    ''' Upper-bound mirror of FromOrderDate: "&lt;=" under the name from GetToParameterName, so
    ''' together the two give an inclusive range.
    ''' </summary>
    Public Property ToOrderDate() As Date
      Get
        Return GetFilterValue(Of Date)(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderDate", GetToParameterName("OrderDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderDate", DbType.DateTime, value, "<=", "Order Date <= " & value.ToShortDateString(), GetToParameterName("OrderDate"))
      End Set
    End Property
#End Region

#Region " Required Date "
    ''' <summary>
    ''' RequiredDate repeats the OrderDate pattern: a single value, a dynamic parameter and from/to
    ''' bounds, all on the "RequiredDate" column.
    ''' </summary>
    Public Sub SetRequiredDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date" & arithOperator & " " & description, "RequiredDate")

    End Sub
    Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' An unset single RequiredDate reads as Date.MinValue, not Constants.EmptyDateValue.
        Return GetFilterValue(Of Date)(ViewTableName, "RequiredDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date " & arithOperator & " " & Convert.ToString(value), "RequiredDate")
      End Set
    End Property

    ''' <summary>
    ''' Tells whether RequiredDate holds a dynamic parameter written through
    ''' RequiredDateDynamicParameterTypeID.
    ''' </summary>
    Public Function HasDynamicRequiredDate() As Boolean
      Return Me.HasDynamicParameter(ViewTableName, "RequiredDate")
    End Function

    ''' <summary>
    ''' Returns String.Empty when RequiredDate has no dynamic parameter.
    ''' </summary>
    Public Property RequiredDateDynamicParameterTypeID() As String
      Get
        Dim p As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "RequiredDate")
        If p Is Nothing Then
          Return String.Empty
        Else
          Return p.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, "RequiredDate")
      End Set
    End Property

    ''' <summary>
    ''' Both RequiredDate bounds in one call, with short-date display texts.
    ''' </summary>
    Public Sub SetRequiredDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)

      Me.SetDateRange(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "RequiredDate", fromDate, toDate, "Required Date >= " & fromDate.ToShortDateString(), "Required Date <= " & toDate.ToShortDateString())

    End Sub

    ''' <summary>
    ''' RequiredDate lower bound, keyed by the name from GetFromParameterName so it stays apart from
    ''' the upper bound.
    ''' </summary>
    Public Property FromRequiredDate() As Date
      Get
        Return GetFilterValue(Of Date)(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "RequiredDate", GetFromParameterName("RequiredDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "RequiredDate", DbType.DateTime, value, ">=", "Required Date >= " & value.ToShortDateString(), GetFromParameterName("RequiredDate"))
      End Set
    End Property

    ''' <summary>
    ''' RequiredDate upper bound, keyed by the name from GetToParameterName, with
    ''' Constants.EmptyDateValue as the fallback.
    ''' </summary>
    Public Property ToRequiredDate() As Date
      Get
        Return GetFilterValue(Of Date)(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "RequiredDate", GetToParameterName("RequiredDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "RequiredDate", DbType.DateTime, value, "<=", "Required Date <= " & value.ToShortDateString(), GetToParameterName("RequiredDate"))
      End Set
    End Property
#End Region

#Region " Comment "
    ''' <summary>
    ''' The operator string is passed to SetFilter without any check here, as in every Set method in
    ''' this class.
    ''' </summary>
    Public Sub SetComment(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "Comment", DbType.String, value, arithOperator, "Comment" & arithOperator & " " & description, "Comment")

    End Sub
    Public Property Comment(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "Comment", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "Comment", DbType.String, value, arithOperator, "Comment " & arithOperator & " " & Convert.ToString(value), "Comment")
      End Set
    End Property
#End Region

#Region " Order Line "
    ''' <summary>
    ''' Order line ID filter. An unset OrderLineID reads as 0.
    ''' </summary>
    Public Sub SetOrderLineId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "OrderLineID", DbType.Int32, value, arithOperator, "Order Line" & arithOperator & " " & description, "OrderLineID")

    End Sub
    Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "OrderLineID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "OrderLineID", DbType.Int32, value, arithOperator, "Order Line " & arithOperator & " " & Convert.ToString(value), "OrderLineID")
      End Set
    End Property

#End Region

#Region " Line Number "
    ''' <summary>
    ''' LineNumber is passed as a String with DbType.String, not as a number.
    ''' </summary>
    Public Sub SetLineNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "LineNumber", DbType.String, value, arithOperator, "Line Number" & arithOperator & " " & description, "LineNumber")

    End Sub
    Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "LineNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "LineNumber", DbType.String, value, arithOperator, "Line Number " & arithOperator & " " & Convert.ToString(value), "LineNumber")
      End Set
    End Property
#End Region

#Region " Quantity "
    ''' <summary>
    ''' Quantity uses DbType.Decimal, and the Decimal value goes to SetFilter unchanged.
    ''' </summary>
    Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")

    End Sub
    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' The Integer literal 0 widens to Decimal for the generic fallback.
        Return GetFilterValue(Of Decimal)(ViewTableName, "Quantity", 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
      End Set
    End Property
#End Region

#Region " Price Per Unit "
    ''' <summary>
    ''' PricePerUnit is a Decimal filter and follows the Quantity pattern.
    ''' </summary>
    Public Sub SetPricePerUnit(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "PricePerUnit", DbType.Decimal, value, arithOperator, "Price Per Unit" & arithOperator & " " & description, "PricePerUnit")

    End Sub
    Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "PricePerUnit", 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(ViewTableName, "PricePerUnit", DbType.Decimal, value, arithOperator, "Price Per Unit " & arithOperator & " " & Convert.ToString(value), "PricePerUnit")
      End Set
    End Property
#End Region

#Region " Order Line Deleted Date "
    ''' <summary>
    ''' Deleted-date filter for order lines, with the same single, dynamic and range members as
    ''' OrderDate.
    ''' </summary>
    Public Sub SetOrderLineDeletedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "OrderLineDeletedDate", DbType.DateTime, value, arithOperator, "Order Line Deleted Date" & arithOperator & " " & description, "OrderLineDeletedDate")

    End Sub
    Public Property OrderLineDeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' An unset single OrderLineDeletedDate reads as Date.MinValue.
        Return GetFilterValue(Of Date)(ViewTableName, "OrderLineDeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "OrderLineDeletedDate", DbType.DateTime, value, arithOperator, "Order Line Deleted Date " & arithOperator & " " & Convert.ToString(value), "OrderLineDeletedDate")
      End Set
    End Property

    ''' <summary>
    ''' Tells whether OrderLineDeletedDate holds a dynamic parameter.
    ''' </summary>
    Public Function HasDynamicOrderLineDeletedDate() As Boolean
      Return Me.HasDynamicParameter(ViewTableName, "OrderLineDeletedDate")
    End Function

    ''' <summary>
    ''' String.Empty means no dynamic parameter is set for OrderLineDeletedDate.
    ''' </summary>
    Public Property OrderLineDeletedDateDynamicParameterTypeID() As String
      Get
        Dim p As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "OrderLineDeletedDate")
        If p Is Nothing Then
          Return String.Empty
        Else
          Return p.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, "OrderLineDeletedDate", DbType.DateTime, value, "OrderLineDeletedDate")
      End Set
    End Property

    ''' <summary>
    ''' Sets both OrderLineDeletedDate bounds with short-date display texts.
    ''' </summary>
    Public Sub SetOrderLineDeletedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)

      Me.SetDateRange(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderLineDeletedDate", fromDate, toDate, "Order Line Deleted Date >= " & fromDate.ToShortDateString(), "Order Line Deleted Date <= " & toDate.ToShortDateString())

    End Sub

    ''' <summary>
    ''' OrderLineDeletedDate lower bound, read by the from-parameter name with
    ''' Constants.EmptyDateValue as the fallback.
    ''' </summary>
    Public Property FromOrderLineDeletedDate() As Date
      Get
        Return GetFilterValue(Of Date)(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderLineDeletedDate", GetFromParameterName("OrderLineDeletedDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderLineDeletedDate", DbType.DateTime, value, ">=", "Order Line Deleted Date >= " & value.ToShortDateString(), GetFromParameterName("OrderLineDeletedDate"))
      End Set
    End Property

    ''' <summary>
    ''' OrderLineDeletedDate upper bound, read by the to-parameter name.
    ''' </summary>
    Public Property ToOrderLineDeletedDate() As Date
      Get
        Return GetFilterValue(Of Date)(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderLineDeletedDate", GetToParameterName("OrderLineDeletedDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ReportDataFactory.OrderSummaryReportCriteriaArguments.ViewTableName, "OrderLineDeletedDate", DbType.DateTime, value, "<=", "Order Line Deleted Date <= " & value.ToShortDateString(), GetToParameterName("OrderLineDeletedDate"))
      End Set
    End Property
#End Region

#Region " Amount "
    ''' <summary>
    ''' Amount is a Decimal filter that falls back to 0 when unset.
    ''' </summary>
    Public Sub SetAmount(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "Amount", DbType.Decimal, value, arithOperator, "Amount" & arithOperator & " " & description, "Amount")

    End Sub
    Public Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "Amount", 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(ViewTableName, "Amount", DbType.Decimal, value, arithOperator, "Amount " & arithOperator & " " & Convert.ToString(value), "Amount")
      End Set
    End Property
#End Region

#Region " Order Status "
    ''' <summary>
    ''' Single-status filter. Picking several statuses goes through OrderStatusIds or
    ''' SetOrderStatusIds on the same column key.
    ''' </summary>
    Public Sub SetOrderStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "OrderStatusID", DbType.Int32, value, arithOperator, "Order Status" & arithOperator & " " & description, "OrderStatusID")

    End Sub
    Public Property OrderStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "OrderStatusID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "OrderStatusID", DbType.Int32, value, arithOperator, "Order Status " & arithOperator & " " & Convert.ToString(value), "OrderStatusID")
      End Set
    End Property

    ''' <summary>
    ''' Status rows for picking a value. It returns Nothing until mSysArgs is set, and builds a new
    ''' OrderStatus on every read.
    ''' </summary>
    Public ReadOnly Property OrderStatus_DataSource() As DataTable

      Get
        If IsNothing(mSysArgs) Then
          Return Nothing
        Else
          Return (New OrderStatus(mSysArgs)).FetchListForComboControl
        End If
      End Get

    End Property

    ''' <summary>
    ''' Same unpacking as OrderIds: a new list that is empty, copied from a stored IList, or holds a
    ''' single wrapped value.
    ''' </summary>
    Public Property OrderStatusIds() As List(Of Object)

      Get

        Dim OrderStatusIdReportParam As FilterParameter = GetFilterParameter(ViewTableName, "OrderStatusID")

        If OrderStatusIdReportParam Is Nothing Then
          Return New List(Of Object)
        End If

        Dim ReportParamValues As New List(Of Object)

        ' A list stored by SetOrderStatusIds is copied item by item; a single Integer from
        ' OrderStatusId ends up as a one-item list.
        If TypeOf (OrderStatusIdReportParam.FieldValue) Is IList Then

          For Each pv As Object In CType(OrderStatusIdReportParam.FieldValue, IList)
            ReportParamValues.Add(pv)
          Next

        Else

          ReportParamValues.Add(OrderStatusIdReportParam.FieldValue)

        End If

        Return ReportParamValues

      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "OrderStatusID", DbType.Int32, value, "=")
      End Set

    End Property

    ''' <summary>
    ''' Example: codes {"Open", "Held"} give "Order Status = (Open, Held)". Nothing or an empty list
    ''' leaves the text empty.
    ''' </summary>
    Public Sub SetOrderStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

      Dim strCodes As String
      If codes Is Nothing Then
        strCodes = String.Empty
      Else
        strCodes = String.Join(", ", codes)
        If Len(strCodes) > 0 Then
          strCodes = "Order Status = (" & strCodes & ")"
        End If
      End If

      SetFilter(ViewTableName, "OrderStatusID", DbType.Int32, values, "=", strCodes, "OrderStatusID")

    End Sub

#End Region

#Region " Transport Company "
    ''' <summary>
    ''' This column key is spelled "TransportCompanyId", so every member that reads or writes it
    ''' must use that exact spelling to meet.
    ''' </summary>
    Public Sub SetTransportCompanyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, arithOperator, "Transport Company" & arithOperator & " " & description, "TransportCompanyId")

    End Sub
    Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "TransportCompanyId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, arithOperator, "Transport Company" & arithOperator & " " & Convert.ToString(value), "TransportCompanyId")
      End Set
    End Property

    ''' <summary>
    ''' Transport company rows for picking a value. It returns Nothing while mSysArgs is unset and
    ''' refetches on each read.
    ''' </summary>
    Public ReadOnly Property TransportCompanyId_DataSource() As DataTable

      Get
        If IsNothing(mSysArgs) Then
          Return Nothing
        Else
          Return (New TransportCompany(mSysArgs)).FetchListForComboControl
        End If
      End Get

    End Property

    ''' <summary>
    ''' Same list unpacking as OrderIds, for the TransportCompanyId key.
    ''' </summary>
    Public Property TransportCompanyIds() As List(Of Object)

      Get

        Dim TransportCompanyIdReportParam As FilterParameter = GetFilterParameter(ViewTableName, "TransportCompanyId")

        If TransportCompanyIdReportParam Is Nothing Then
          Return New List(Of Object)
        End If

        Dim ReportParamValues As New List(Of Object)

        If TypeOf (TransportCompanyIdReportParam.FieldValue) Is IList Then

          For Each pv As Object In CType(TransportCompanyIdReportParam.FieldValue, IList)
            ReportParamValues.Add(pv)
          Next

        Else

          ReportParamValues.Add(TransportCompanyIdReportParam.FieldValue)

        End If

        Return ReportParamValues

      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, "=")
      End Set

    End Property

    ''' <summary>
    ''' Writes the list as an "=" filter and builds "Transport Company = (...)" from the codes.
    ''' Empty or missing codes give no text.
    ''' </summary>
    Public Sub SetTransportCompanyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

      Dim strCodes As String
      If codes Is Nothing Then
        strCodes = String.Empty
      Else
        strCodes = String.Join(", ", codes)
        If Len(strCodes) > 0 Then
          strCodes = "Transport Company = (" & strCodes & ")"
        End If
      End If

      SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, values, "=", strCodes, "TransportCompanyId")

    End Sub

#End Region

#Region " Order Type "
    ''' <summary>
    ''' Single order-type filter. Unlike the other ID columns, it has no multi-value list members
    ''' here.
    ''' </summary>
    Public Sub SetOrderTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, arithOperator, "Order Type" & arithOperator & " " & description, "OrderTypeID")

    End Sub
    Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "OrderTypeID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, arithOperator, "Order Type " & arithOperator & " " & Convert.ToString(value), "OrderTypeID")
      End Set
    End Property

    ''' <summary>
    ''' Order type rows for picking a value. It returns Nothing until mSysArgs is set.
    ''' </summary>
    Public ReadOnly Property OrderType_DataSource() As DataTable

      Get
        If IsNothing(mSysArgs) Then
          Return Nothing
        Else
          Return (New OrderType(mSysArgs)).FetchListForComboControl
        End If
      End Get

    End Property

#End Region

  End Class
#End Region

End Class
