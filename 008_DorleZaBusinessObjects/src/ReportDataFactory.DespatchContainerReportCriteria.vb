' Typed filter criteria for two reports: nested classes under ReportDataFactory wrap the generic
' filter store inherited from FilterArguments, so each report column is set through a property or
' Set method instead of a raw field-name string. Every setter hands SetFilter, SetDateRange or
' SetDynamicFilter the view table name, the column name, a DbType, a value and, for most, an
' operator and a readable caption. Scalar getters read back through GetFilterValue keyed by table
' and column, returning a type default when nothing is stored. Date columns offer a single
' compared value, a from/to pair, a one-call range setter and a dynamic parameter type, while the
' despatch-container criteria also hold a list of order IDs for multi-select filtering.
Imports DorleZa.DapperObjects.Interfaces
Imports Torvovia.Interfaces
Imports Dapper
Imports DorleZa.DapperObjects
Imports sysGlobalSettings = DorleZa.BusinessObjects.My.Settings
Imports System.ServiceModel
Imports Torvovia.Core
Imports DorleZa.BusinessObjectBase
Imports DorleZa.BusinessObjects.Util
Imports System.Data.OleDb
Imports Torvovia.Utils
Imports Torvovia.CoolstoreMap
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

  Partial Public Class PackrunScheduleReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Getter and setter both key the filter on ViewTableName plus the TippedQuantity column. The
    ''' arithOperator argument only shapes what the setter stores, because the getter never uses it
    ''' and returns 0 when nothing is set. Example: TippedQuantity("&gt;") = 40 passes operator
    ''' "&gt;" and the caption "Tipped Quantity &gt; 40".
    ''' </summary>
    Public Property TippedQuantity(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, FieldNames.TippedQuantity, 0)
      End Get
      Set(ByVal value As Int32)
        ' The last argument is the parameter name. Scalar setters reuse the column name here,
        ' while the From/To properties below pass names from GetFromParameterName and
        ' GetToParameterName for the same column.
        SetFilter(ViewTableName, FieldNames.TippedQuantity, DbType.Int32, value, arithOperator, "Tipped Quantity " & arithOperator & " " & Convert.ToString(value), FieldNames.TippedQuantity)
      End Set
    End Property
    ''' <summary>
    ''' Variant for callers that already have caption text: the supplied description follows the
    ''' operator in place of Convert.ToString(value), while the value itself is stored unchanged.
    ''' </summary>
    Public Sub SetStartDateTime(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator, "Start Date Time" & arithOperator & " " & description, FieldNames.StartDateTime)
    End Sub
    ''' <summary>
    ''' Returns DateTime.MinValue when unset, whereas the From/To getters return
    ''' Constants.EmptyDateValue. A caller testing for "no filter" must compare against the sentinel
    ''' that belongs to the property it reads.
    ''' </summary>
    Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.StartDateTime, DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        ' Convert.ToString on a DateTime formats with the current culture and keeps the time part,
        ' unlike the range captions, which use ToShortDateString.
        SetFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator, "Start Date Time " & arithOperator & " " & Convert.ToString(value), FieldNames.StartDateTime)
      End Set
    End Property
    ''' <summary>
    ''' Tells whether StartDateTime is driven by a dynamic parameter rather than a fixed value;
    ''' StartDateTimeDynamicParameterTypeID gives which kind.
    ''' </summary>
    Public Function HasDynamicStartDateTime() As Boolean
      Return HasDynamicParameter(ViewTableName, FieldNames.StartDateTime)
    End Function
    ''' <summary>
    ''' An absent dynamic filter reads as String.Empty, so callers can treat an empty result as "not
    ''' dynamic".
    ''' </summary>
    Public Property StartDateTimeDynamicParameterTypeID() As String
      Get
        Dim mDynamicFilter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.StartDateTime)
        If mDynamicFilter Is Nothing Then Return String.Empty
        Return mDynamicFilter.DynamicParameterTypeID
      End Get
      Set(ByVal value As String)
        ' Always registers the dynamic filter as DbType.DateTime with the column name as parameter
        ' name; only the type ID is supplied, no fixed date.
        SetDynamicFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, FieldNames.StartDateTime)
      End Set
    End Property
    ''' <summary>
    ''' Sets both bounds in one call. The captions keep only the date part (ToShortDateString,
    ''' current culture), yet fromDate and toDate reach SetDateRange with their time components
    ''' intact, so a toDate at midnight still bounds the range at that instant.
    ''' </summary>
    Public Sub SetStartDateTimeDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(ViewTableName, FieldNames.StartDateTime, fromDate, toDate, "Start Date Time >= " & fromDate.ToShortDateString, "Start Date Time <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Lower bound with the operator fixed at "&gt;="; setter and getter use the same
    ''' GetFromParameterName name, so the value written here is the one read back. Unset reads as
    ''' Constants.EmptyDateValue.
    ''' </summary>
    Public Property FromStartDateTime() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.StartDateTime, GetFromParameterName(FieldNames.StartDateTime), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, ">=", "Start Date Time >= " & value.ToShortDateString, GetFromParameterName(FieldNames.StartDateTime))
      End Set
    End Property
    ''' <summary>
    ''' Upper-bound counterpart using "&lt;=" and GetToParameterName, so each bound on the one
    ''' StartDateTime column is addressed by its own parameter name.
    ''' </summary>
    Public Property ToStartDateTime() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.StartDateTime, GetToParameterName(FieldNames.StartDateTime), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, "<=", "Start Date Time <= " & value.ToShortDateString, GetToParameterName(FieldNames.StartDateTime))
      End Set
    End Property
    ''' <summary>
    ''' Same caller-supplied-caption pattern as SetStartDateTime, applied to the EndDateTime column.
    ''' </summary>
    Public Sub SetEndDateTime(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator, "End Date Time" & arithOperator & " " & description, FieldNames.EndDateTime)
    End Sub
    ''' <summary>
    ''' Mirrors StartDateTime: DateTime.MinValue when unset, and the getter ignores arithOperator.
    ''' </summary>
    Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.EndDateTime, DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator, "End Date Time " & arithOperator & " " & Convert.ToString(value), FieldNames.EndDateTime)
      End Set
    End Property
    ''' <summary>
    ''' Dynamic-parameter check for EndDateTime, keyed on the same table and column as the
    ''' fixed-value filter.
    ''' </summary>
    Public Function HasDynamicEndDateTime() As Boolean
      Return HasDynamicParameter(ViewTableName, FieldNames.EndDateTime)
    End Function
    ''' <summary>
    ''' String.Empty when EndDateTime has no dynamic filter; the setter always uses DbType.DateTime.
    ''' </summary>
    Public Property EndDateTimeDynamicParameterTypeID() As String
      Get
        Dim mDynamicFilter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.EndDateTime)
        If mDynamicFilter Is Nothing Then Return String.Empty
        Return mDynamicFilter.DynamicParameterTypeID
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, FieldNames.EndDateTime)
      End Set
    End Property
    ''' <summary>
    ''' Both EndDateTime bounds in one call, with date-only captions but full DateTime values.
    ''' </summary>
    Public Sub SetEndDateTimeDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(ViewTableName, FieldNames.EndDateTime, fromDate, toDate, "End Date Time >= " & fromDate.ToShortDateString, "End Date Time <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' "&gt;=" bound for EndDateTime under the GetFromParameterName name; Constants.EmptyDateValue
    ''' when unset.
    ''' </summary>
    Public Property FromEndDateTime() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.EndDateTime, GetFromParameterName(FieldNames.EndDateTime), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, ">=", "End Date Time >= " & value.ToShortDateString, GetFromParameterName(FieldNames.EndDateTime))
      End Set
    End Property
    ''' <summary>
    ''' "&lt;=" bound for EndDateTime under the GetToParameterName name; Constants.EmptyDateValue
    ''' when unset.
    ''' </summary>
    Public Property ToEndDateTime() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.EndDateTime, GetToParameterName(FieldNames.EndDateTime), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, "<=", "End Date Time <= " & value.ToShortDateString, GetToParameterName(FieldNames.EndDateTime))
      End Set
    End Property
    ''' <summary>
    ''' String filters pass DbType.String and the value untouched; no trimming or case folding
    ''' happens in this class.
    ''' </summary>
    Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
    End Sub
    ''' <summary>
    ''' Returns String.Empty when no SupplierCode filter exists, so an explicitly stored empty
    ''' string cannot be told apart from "not filtered" through this getter.
    ''' </summary>
    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierCode, String.Empty)
      End Get
      Set(ByVal value As String)
        ' VB's & treats Nothing as empty text, so a Nothing value still yields a caption, ending
        ' in the operator and a space.
        SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierCode)
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for ProduceDescription; same DbType.String handling as SupplierCode.
    ''' </summary>
    Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, FieldNames.ProduceDescription)
    End Sub
    ''' <summary>
    ''' String.Empty when unset; the arithOperator argument plays no part in the read.
    ''' </summary>
    Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProduceDescription, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceDescription)
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for RegradePackrunCode, keyed on the column's string value from
    ''' FieldNames.
    ''' </summary>
    Public Sub SetRegradePackrunCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.RegradePackrunCode, DbType.String, value, arithOperator, "Regrade Packrun Code" & arithOperator & " " & description, FieldNames.RegradePackrunCode)
    End Sub
    ''' <summary>
    ''' String.Empty when unset, as with the other string criteria.
    ''' </summary>
    Public Property RegradePackrunCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.RegradePackrunCode, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.RegradePackrunCode, DbType.String, value, arithOperator, "Regrade Packrun Code " & arithOperator & " " & Convert.ToString(value), FieldNames.RegradePackrunCode)
      End Set
    End Property
    ''' <summary>
    ''' Column names of the packrun schedule view; the members above pass these string values as
    ''' both field key and parameter name. The value, not the constant's identifier, reaches the
    ''' filter store, e.g. PackrunTypeId holds "PackrunTypeID".
    ''' </summary>
    Public Class FieldNames
      Public Const PackrunId = "PackrunId"
      Public Const ProduceId = "ProduceId"
      Public Const PackrunTypeId = "PackrunTypeID"
      Public Const RegradePackrunId = "RegradePackrunId"
      Public Const PackrunCode = "PackrunCode"
      Public Const SupplierDescription = "SupplierDescription"
      Public Const TippedQuantity = "TippedQuantity"
      Public Const StartDateTime = "StartDateTime"
      Public Const EndDateTime = "EndDateTime"
      Public Const SupplierCode = "SupplierCode"
      Public Const ProduceDescription = "ProduceDescription"
      Public Const RegradePackrunCode = "RegradePackrunCode"
    End Class
  End Class
  Partial Public Class DespatchContainerReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Adds nothing beyond the base constructor; filters are added afterwards through the setters.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Lets a generic FilterArguments built elsewhere be read and changed through the typed members
    ''' below, by handing it to LoadFromBaseArgs.
    ''' </summary>
    Public Sub New(args As FilterArguments)
      LoadFromBaseArgs(args)
    End Sub

    ''' <summary>
    ''' This class writes column names as inline literals instead of a FieldNames class. Every
    ''' OrderID member must use exactly "OrderID" for both field and parameter name, or it would
    ''' address a different filter entry.
    ''' </summary>
    Public Sub SetOrderId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
    End Sub
    ''' <summary>
    ''' DisplayName supplies the "Order" label and UIHint names the "MultiSelectOrders" editor
    ''' template; RadPropertyKey repeats ViewTableName and "OrderID", which must stay equal to the
    ''' strings the accessors use.
    ''' </summary>
    <RadListFilter(True, 0)>
    <DisplayName("Order")>
    <RadPropertyKey(ViewTableName, "OrderID")>
    <UIHint("MultiSelectOrders")>
    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' Reads a single Int32, 0 when unset. Multi-select values written by OrderIds or
        ' SetOrderIds share this same OrderID entry and are read through OrderIds instead.
        Return GetFilterValue(Of Int32)(ViewTableName, "OrderID", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
      End Set
    End Property
    ''' <summary>
    ''' Lookup rows for the order picker. Without mSysArgs it returns Nothing rather than throwing;
    ''' otherwise each read builds a new Order and calls FetchListForComboControl again, so repeated
    ''' binding repeats the fetch.
    ''' </summary>
    Public ReadOnly Property Order_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Order(mSysArgs).FetchListForComboControl()
      End Get
    End Property
    ''' <summary>
    ''' Normalises whatever is stored under OrderID into a fresh list: no filter gives an empty
    ''' list, a list value is copied item by item, and a scalar becomes a one-element list. Example:
    ''' a stored 42 reads as {42}; a stored {3, 7} reads as a new {3, 7}.
    ''' </summary>
    Public Property OrderIds As List(Of Object)
      Get
        Dim mfilter As FilterParameter = GetFilterParameter(ViewTableName, "OrderID")
        If mfilter Is Nothing Then Return New List(Of Object)
        Dim mList As New List(Of Object)
        ' Testing the non-generic IList lets arrays and any List(Of T) flatten the same way, not
        ' only List(Of Object).
        If TypeOf mfilter.FieldValue Is System.Collections.IList Then
          For Each itm In CType(mfilter.FieldValue, System.Collections.IList)
            mList.Add(itm)
          Next
        Else
          mList.Add(mfilter.FieldValue)
        End If
        Return mList
      End Get
      Set(value As List(Of Object))
        ' Stores the whole list as one value with "=" and DbType.Int32 through the shorter
        ' SetFilter overload, which takes no caption; SetOrderIds is the variant that also builds
        ' readable text.
        SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' values are the order IDs that filter the report; codes are their display labels and feed
    ''' only the caption. The two lists are not checked against each other for length or order.
    ''' </summary>
    Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim mReadable As String
      If codes IsNot Nothing Then
        ' String.Join calls ToString on each code. Example: codes {"A1", "B2"} give "Order = (A1,
        ' B2)"; an empty codes list joins to "" and leaves the caption empty, the same result as
        ' passing Nothing.
        mReadable = String.Join(", ", codes)
        If Len(mReadable) > 0 Then mReadable = "Order = (" & mReadable & ")"
      Else
        mReadable = String.Empty
      End If
      ' values is passed even when Nothing or empty; this method does not guard it, and the
      ' caption may be empty while the filter is still written.
      SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", mReadable, "OrderID")
    End Sub
    ''' <summary>
    ''' OrderNumber is a separate string column from OrderID, so both filters can be set at once.
    ''' </summary>
    Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
    End Sub
    ''' <summary>
    ''' String.Empty when unset; the getter ignores arithOperator.
    ''' </summary>
    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for CustomerDescription, stored as DbType.String.
    ''' </summary>
    Public Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
    End Sub
    ''' <summary>
    ''' String.Empty when unset; reading with a different operator returns the same stored value.
    ''' </summary>
    Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for MarketerDescription, keyed on the literal "MarketerDescription".
    ''' </summary>
    Public Sub SetMarketerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "MarketerDescription", DbType.String, value, arithOperator, "Marketer Description" & arithOperator & " " & description, "MarketerDescription")
    End Sub
    ''' <summary>
    ''' String.Empty when unset, like the other string criteria in this class.
    ''' </summary>
    Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "MarketerDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "MarketerDescription", DbType.String, value, arithOperator, "Marketer Description " & arithOperator & " " & Convert.ToString(value), "MarketerDescription")
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for OrderDate; the description replaces the formatted date in the
    ''' caption.
    ''' </summary>
    Public Sub SetOrderDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date" & arithOperator & " " & description, "OrderDate")
    End Sub
    ''' <summary>
    ''' DateTime.MinValue when unset, not Constants.EmptyDateValue as FromOrderDate and ToOrderDate
    ''' return.
    ''' </summary>
    Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date " & arithOperator & " " & Convert.ToString(value), "OrderDate")
      End Set
    End Property
    ''' <summary>
    ''' Dynamic-parameter check for OrderDate, sharing the "OrderDate" key with the fixed-value
    ''' filter.
    ''' </summary>
    Public Function HasDynamicOrderDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "OrderDate")
    End Function
    ''' <summary>
    ''' String.Empty when OrderDate has no dynamic filter; the setter registers DbType.DateTime.
    ''' </summary>
    Public Property OrderDateDynamicParameterTypeID() As String
      Get
        Dim mDynamicFilter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "OrderDate")
        If mDynamicFilter Is Nothing Then Return String.Empty
        Return mDynamicFilter.DynamicParameterTypeID
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "OrderDate")
      End Set
    End Property
    ''' <summary>
    ''' Both OrderDate bounds in one call; captions show short dates only, values keep their time.
    ''' </summary>
    Public Sub SetOrderDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(ViewTableName, "OrderDate", fromDate, toDate, "Order Date >= " & fromDate.ToShortDateString, "Order Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' "&gt;=" bound under the GetFromParameterName("OrderDate") name, read back with the same
    ''' name.
    ''' </summary>
    Public Property FromOrderDate() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", GetFromParameterName("OrderDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, ">=", "Order Date >= " & value.ToShortDateString, GetFromParameterName("OrderDate"))
      End Set
    End Property
    ''' <summary>
    ''' "&lt;=" bound under the GetToParameterName("OrderDate") name; Constants.EmptyDateValue when
    ''' unset.
    ''' </summary>
    Public Property ToOrderDate() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", GetToParameterName("OrderDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "<=", "Order Date <= " & value.ToShortDateString, GetToParameterName("OrderDate"))
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for DespatchDate, following the OrderDate pattern.
    ''' </summary>
    Public Sub SetDespatchDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
    End Sub
    ''' <summary>
    ''' DateTime.MinValue when unset; the getter ignores arithOperator.
    ''' </summary>
    Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, "DespatchDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
      End Set
    End Property
    ''' <summary>
    ''' Dynamic-parameter check for DespatchDate.
    ''' </summary>
    Public Function HasDynamicDespatchDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "DespatchDate")
    End Function
    ''' <summary>
    ''' String.Empty when DespatchDate has no dynamic filter.
    ''' </summary>
    Public Property DespatchDateDynamicParameterTypeID() As String
      Get
        Dim mDynamicFilter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
        If mDynamicFilter Is Nothing Then Return String.Empty
        Return mDynamicFilter.DynamicParameterTypeID
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
      End Set
    End Property
    ''' <summary>
    ''' Both DespatchDate bounds in one call, with date-only captions.
    ''' </summary>
    Public Sub SetDespatchDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' "&gt;=" bound for DespatchDate; Constants.EmptyDateValue when unset.
    ''' </summary>
    Public Property FromDespatchDate() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
      End Set
    End Property
    ''' <summary>
    ''' "&lt;=" bound for DespatchDate under its own parameter name.
    ''' </summary>
    Public Property ToDespatchDate() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for EstDepartureDate.
    ''' </summary>
    Public Sub SetEstDepartureDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, arithOperator, "Est Departure Date" & arithOperator & " " & description, "EstDepartureDate")
    End Sub
    ''' <summary>
    ''' DateTime.MinValue when unset, same as the other single-value date getters.
    ''' </summary>
    Public Property EstDepartureDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, "EstDepartureDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, arithOperator, "Est Departure Date " & arithOperator & " " & Convert.ToString(value), "EstDepartureDate")
      End Set
    End Property
    ''' <summary>
    ''' Dynamic-parameter check for EstDepartureDate.
    ''' </summary>
    Public Function HasDynamicEstDepartureDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "EstDepartureDate")
    End Function
    ''' <summary>
    ''' String.Empty when EstDepartureDate has no dynamic filter; the setter always uses
    ''' DbType.DateTime.
    ''' </summary>
    Public Property EstDepartureDateDynamicParameterTypeID() As String
      Get
        Dim mDynamicFilter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "EstDepartureDate")
        If mDynamicFilter Is Nothing Then Return String.Empty
        Return mDynamicFilter.DynamicParameterTypeID
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, "EstDepartureDate")
      End Set
    End Property
    ''' <summary>
    ''' Both EstDepartureDate bounds in one call through SetDateRange.
    ''' </summary>
    Public Sub SetEstDepartureDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(ViewTableName, "EstDepartureDate", fromDate, toDate, "Est Departure Date >= " & fromDate.ToShortDateString, "Est Departure Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' "&gt;=" bound for EstDepartureDate, read and written under the same GetFromParameterName
    ''' name.
    ''' </summary>
    Public Property FromEstDepartureDate() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, "EstDepartureDate", GetFromParameterName("EstDepartureDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, ">=", "Est Departure Date >= " & value.ToShortDateString, GetFromParameterName("EstDepartureDate"))
      End Set
    End Property
    ''' <summary>
    ''' "&lt;=" bound for EstDepartureDate, read and written under the same GetToParameterName name.
    ''' </summary>
    Public Property ToEstDepartureDate() As DateTime
      Get
        Return GetFilterValue(Of DateTime)(ViewTableName, "EstDepartureDate", GetToParameterName("EstDepartureDate"), Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, "<=", "Est Departure Date <= " & value.ToShortDateString, GetToParameterName("EstDepartureDate"))
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for MarketDescription, a different column from MarketerDescription
    ''' despite the similar name.
    ''' </summary>
    Public Sub SetMarketDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "MarketDescription", DbType.String, value, arithOperator, "Market Description" & arithOperator & " " & description, "MarketDescription")
    End Sub
    ''' <summary>
    ''' String.Empty when unset.
    ''' </summary>
    Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "MarketDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "MarketDescription", DbType.String, value, arithOperator, "Market Description " & arithOperator & " " & Convert.ToString(value), "MarketDescription")
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for VesselVoyage, stored as DbType.String.
    ''' </summary>
    Public Sub SetVesselVoyage(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "VesselVoyage", DbType.String, value, arithOperator, "Vessel Voyage" & arithOperator & " " & description, "VesselVoyage")
    End Sub
    ''' <summary>
    ''' String.Empty when unset; the value is returned exactly as stored.
    ''' </summary>
    Public Property VesselVoyage(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "VesselVoyage", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "VesselVoyage", DbType.String, value, arithOperator, "Vessel Voyage " & arithOperator & " " & Convert.ToString(value), "VesselVoyage")
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for LoadPort.
    ''' </summary>
    Public Sub SetLoadPort(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "LoadPort", DbType.String, value, arithOperator, "Load Port" & arithOperator & " " & description, "LoadPort")
    End Sub
    ''' <summary>
    ''' String.Empty when unset.
    ''' </summary>
    Public Property LoadPort(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "LoadPort", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "LoadPort", DbType.String, value, arithOperator, "Load Port " & arithOperator & " " & Convert.ToString(value), "LoadPort")
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for DischargePort.
    ''' </summary>
    Public Sub SetDischargePort(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "DischargePort", DbType.String, value, arithOperator, "Discharge Port" & arithOperator & " " & description, "DischargePort")
    End Sub
    ''' <summary>
    ''' String.Empty when unset.
    ''' </summary>
    Public Property DischargePort(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "DischargePort", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "DischargePort", DbType.String, value, arithOperator, "Discharge Port " & arithOperator & " " & Convert.ToString(value), "DischargePort")
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for BookingRefNo.
    ''' </summary>
    Public Sub SetBookingRefNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "BookingRefNo", DbType.String, value, arithOperator, "Booking Ref No" & arithOperator & " " & description, "BookingRefNo")
    End Sub
    ''' <summary>
    ''' String.Empty when unset.
    ''' </summary>
    Public Property BookingRefNo(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "BookingRefNo", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "BookingRefNo", DbType.String, value, arithOperator, "Booking Ref No " & arithOperator & " " & Convert.ToString(value), "BookingRefNo")
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for ContainerNumber.
    ''' </summary>
    Public Sub SetContainerNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ContainerNumber", DbType.String, value, arithOperator, "Container Number" & arithOperator & " " & description, "ContainerNumber")
    End Sub
    ''' <summary>
    ''' String.Empty when unset.
    ''' </summary>
    Public Property ContainerNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ContainerNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ContainerNumber", DbType.String, value, arithOperator, "Container Number " & arithOperator & " " & Convert.ToString(value), "ContainerNumber")
      End Set
    End Property
    ''' <summary>
    ''' Caption-supplied setter for SealNumber.
    ''' </summary>
    Public Sub SetSealNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SealNumber", DbType.String, value, arithOperator, "Seal Number" & arithOperator & " " & description, "SealNumber")
    End Sub
    ''' <summary>
    ''' String.Empty when unset.
    ''' </summary>
    Public Property SealNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SealNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "SealNumber", DbType.String, value, arithOperator, "Seal Number " & arithOperator & " " & Convert.ToString(value), "SealNumber")
      End Set
    End Property
    ''' <summary>
    ''' DespatchRef can be set here with a caller-supplied caption, but this class has no matching
    ''' property to read it back.
    ''' </summary>
    Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
    End Sub
  End Class
End Class
