' Builds typed filter criteria for two report views: the despatch container report and the
' in-transit report. Each nested class inherits the base filter store and keys every entry by its
' view name plus a column name. Each property is therefore a thin wrapper that writes through
' SetFilter and reads back through GetFilterValue or GetFilterParameter. Single-value setters
' store a value, an operator and a readable description, and multi-value setters store a list
' under the same column key. The _DataSource properties supply pick lists from business objects
' once mSysArgs is set, and the in-transit class adds a date column that can hold a plain value, a
' from/to range or a dynamic parameter.
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
  Implements Torvovia.Core.IReportDataFactory

  Partial Public Class DespatchContainerReportCriteriaArguments
    Inherits Torvovia.Core.FilterArguments

    ''' <summary>
    ''' Every filter in this class is registered under this view name. The column literals used with
    ''' it must match the view's spelling, e.g. "DespatchID" and "CustomerID" with capital ID but
    ''' "MarketId" with a lower-case d.
    ''' </summary>
    Public Const ViewTableName As String = "vw_DespatchContainerReport"
    ' table filter fields 

    Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "DespatchRef", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Assigning "DR1" through DespatchRef("<>") stores the description "Despatch Ref <> DR1".
        ' The last argument is the parameter name the value is stored under, in the same position
        ' where FromDespatchDate passes GetFromParameterName.
        SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
      End Set
    End Property
    ''' <summary>
    ''' Column-name constants for the view. Several of them, such as OrderNumber and
    ''' ContainerNumber, have no filter property in this class, and their spelling must match the
    ''' literals used in the filter calls.
    ''' </summary>
    Public Class FieldNames
      Public Const OrderId As String = "OrderID"
      Public Const OrderNumber As String = "OrderNumber"
      Public Const CustomerDescription As String = "CustomerDescription"
      Public Const MarketerDescription As String = "MarketerDescription"
      Public Const OrderDate As String = "OrderDate"
      Public Const DespatchDate As String = "DespatchDate"
      Public Const EstDepartureDate As String = "EstDepartureDate"
      Public Const MarketDescription As String = "MarketDescription"
      Public Const VesselVoyage As String = "VesselVoyage"
      Public Const LoadPort As String = "LoadPort"
      Public Const DischargePort As String = "DischargePort"
      Public Const BookingRefNo As String = "BookingRefNo"
      Public Const ContainerNumber As String = "ContainerNumber"
      Public Const SealNumber As String = "SealNumber"
      Public Const DespatchRef As String = "DespatchRef"
      Public Const DespatchId As String = "DespatchID"
      Public Const MarketId As String = "MarketId"
      Public Const MarketerId As String = "MarketerId"
      Public Const CustomerId As String = "CustomerID"
      Public Const LoadPortId As String = "LoadPortId"
      Public Const DischargePortId As String = "DischargePortId"
      Public Const CustomerCode As String = "CustomerCode"
      Public Const MarketerCode As String = "MarketerCode"
    End Class
#Region "Despatch Id Selector Property"
    ''' <summary>
    ''' Stores one ID together with a caller-supplied description. The label is joined to the
    ''' operator with no space, so SetDespatchId(12, "D-12") records "Despatch= D-12".
    ''' </summary>
    Public Sub SetDespatchId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
    End Sub

    ''' <summary>
    ''' Reading ignores arithOperator and yields 0 when no DespatchID filter is stored, so a stored
    ''' 0 cannot be told apart from no filter. Assigning puts the raw ID in the description, e.g.
    ''' DespatchId("&gt;") = 12 gives "Despatch &gt; 12".
    ''' </summary>
    Public Property DespatchId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "DespatchID", 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
      End Set
    End Property
    ''' <summary>
    ''' Returns Nothing until mSysArgs is set, because the Despatch business object is built from
    ''' it. Otherwise each read creates a new object and fetches a fresh combo list, with nothing
    ''' cached.
    ''' </summary>
    Public ReadOnly Property Despatch_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Despatch(mSysArgs).FetchListForComboControl
      End Get
    End Property
    ''' <summary>
    ''' Looks the entry up by the same view and column keys the setters use. A stored list is copied
    ''' item by item, a single value becomes a one-item list, and a missing entry gives an empty
    ''' list, so callers never receive Nothing. E.g. a stored 7 returns {7}, and a stored list {3,
    ''' 4} returns {3, 4}.
    ''' </summary>
    Public Property DespatchIds() As List(Of Object)
      Get
        ' Get criteria
        Dim criteria = GetFilterParameter(ViewTableName, "DespatchID")
        If criteria Is Nothing Then Return New List(Of Object)
        Dim wrk As New List(Of Object)
        ' A String does not implement IList, so a stored text value takes the single-item branch
        ' instead of being split into characters.
        If TypeOf criteria.FieldValue Is IList Then
          For Each itm In DirectCast(criteria.FieldValue, IList)
            wrk.Add(itm)
          Next
        Else
          wrk.Add(criteria.FieldValue)
        End If
        Return wrk
      End Get
      Set(value As List(Of Object))
        ' Uses the shorter SetFilter overload with no description or parameter name.
        ' SetDespatchIds stores the same kind of list together with a readable description.
        SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' values is what gets filtered on, while codes only feeds the description; the two lists are
    ''' not checked against each other. E.g. codes {"A1", "B2"} gives "Despatch = (A1, B2)", and
    ''' Nothing gives an empty description.
    ''' </summary>
    Public Sub SetDespatchIds(values As List(Of Object), codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        displayValue = String.Join(", ", codes)
        ' Prevents "Despatch = ()" when the join is empty, that is, for an empty codes list or a
        ' single item that renders as empty text.
        If Len(displayValue) > 0 Then displayValue = "Despatch = (" & displayValue & ")"
      Else
        displayValue = String.Empty
      End If
      SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", displayValue, "DespatchID")
    End Sub
#End Region
#Region "Market Selector Property"
    ''' <summary>
    ''' Repeats the Despatch pattern on the MarketId key. The Marketer, Customer, LoadPort and
    ''' DischargePort regions below do the same with their own column and label.
    ''' </summary>
    Public Sub SetMarketId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "MarketId", DbType.Int32, value, arithOperator, "Market" & arithOperator & " " & description, "MarketId")
    End Sub

    Public Property MarketId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "MarketId", 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ViewTableName, "MarketId", DbType.Int32, value, arithOperator, "Market " & arithOperator & " " & Convert.ToString(value), "MarketId")
      End Set
    End Property
    ''' <summary>
    ''' Market pick list from the Market business object; Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property Market_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Market(mSysArgs).FetchListForComboControl
      End Get
    End Property
    ''' <summary>
    ''' Same list conversion as DespatchIds, applied to the MarketId entry.
    ''' </summary>
    Public Property MarketIds() As List(Of Object)
      Get
        ' Get criteria
        Dim criteria = GetFilterParameter(ViewTableName, "MarketId")
        If criteria Is Nothing Then Return New List(Of Object)
        Dim wrk As New List(Of Object)
        If TypeOf criteria.FieldValue Is IList Then
          For Each itm In DirectCast(criteria.FieldValue, IList)
            wrk.Add(itm)
          Next
        Else
          wrk.Add(criteria.FieldValue)
        End If
        Return wrk
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "MarketId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' E.g. codes {"EU"} gives "Market = (EU)", while values holds the IDs actually stored as the
    ''' filter.
    ''' </summary>
    Public Sub SetMarketIds(values As List(Of Object), codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then displayValue = "Market = (" & displayValue & ")"
      Else
        displayValue = String.Empty
      End If
      SetFilter(ViewTableName, "MarketId", DbType.Int32, values, "=", displayValue, "MarketId")
    End Sub
#End Region
#Region "Marketer Selector Property"
    Public Sub SetMarketerId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer" & arithOperator & " " & description, "MarketerId")
    End Sub

    ''' <summary>
    ''' Reads 0 both when no MarketerId filter exists and when the stored ID is 0.
    ''' </summary>
    Public Property MarketerId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "MarketerId", 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer " & arithOperator & " " & Convert.ToString(value), "MarketerId")
      End Set
    End Property
    Public ReadOnly Property Marketer_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Marketer(mSysArgs).FetchListForComboControl
      End Get
    End Property
    Public Property MarketerIds() As List(Of Object)
      Get
        ' Get criteria
        Dim criteria = GetFilterParameter(ViewTableName, "MarketerId")
        If criteria Is Nothing Then Return New List(Of Object)
        Dim wrk As New List(Of Object)
        If TypeOf criteria.FieldValue Is IList Then
          For Each itm In DirectCast(criteria.FieldValue, IList)
            wrk.Add(itm)
          Next
        Else
          wrk.Add(criteria.FieldValue)
        End If
        Return wrk
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, "=")
      End Set
    End Property
    Public Sub SetMarketerIds(values As List(Of Object), codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then displayValue = "Marketer = (" & displayValue & ")"
      Else
        displayValue = String.Empty
      End If
      SetFilter(ViewTableName, "MarketerId", DbType.Int32, values, "=", displayValue, "MarketerId")
    End Sub
#End Region
#Region "Customer Selector Property"
    Public Sub SetCustomerId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' The key is CustomerID with capital ID, matching FieldNames.CustomerId. The same literal is
      ' repeated in every Customer member, so a rename must change all of them together.
      Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
    End Sub

    Public Property CustomerId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "CustomerID")
      End Set
    End Property
    Public ReadOnly Property Customer_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Customer(mSysArgs).FetchListForComboControl
      End Get
    End Property
    Public Property CustomerIds() As List(Of Object)
      Get
        ' Get criteria
        Dim criteria = GetFilterParameter(ViewTableName, "CustomerID")
        If criteria Is Nothing Then Return New List(Of Object)
        Dim wrk As New List(Of Object)
        If TypeOf criteria.FieldValue Is IList Then
          For Each itm In DirectCast(criteria.FieldValue, IList)
            wrk.Add(itm)
          Next
        Else
          wrk.Add(criteria.FieldValue)
        End If
        Return wrk
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
      End Set
    End Property
    Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then displayValue = "Customer = (" & displayValue & ")"
      Else
        displayValue = String.Empty
      End If
      SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", displayValue, "CustomerID")
    End Sub
#End Region
#Region "LoadPort Selector Property"
    Public Sub SetLoadPortId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "LoadPortId", DbType.Int32, value, arithOperator, "Load Port" & arithOperator & " " & description, "LoadPortId")
    End Sub

    Public Property LoadPortId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "LoadPortId", 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ViewTableName, "LoadPortId", DbType.Int32, value, arithOperator, "Load Port " & arithOperator & " " & Convert.ToString(value), "LoadPortId")
      End Set
    End Property
    ''' <summary>
    ''' Load and discharge port lists both come from Port.FetchListForComboControl, so the two
    ''' pickers offer the same list.
    ''' </summary>
    Public ReadOnly Property LoadPort_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Port(mSysArgs).FetchListForComboControl
      End Get
    End Property
    Public Property LoadPortIds() As List(Of Object)
      Get
        ' Get criteria
        Dim criteria = GetFilterParameter(ViewTableName, "LoadPortId")
        If criteria Is Nothing Then Return New List(Of Object)
        Dim wrk As New List(Of Object)
        If TypeOf criteria.FieldValue Is IList Then
          For Each itm In DirectCast(criteria.FieldValue, IList)
            wrk.Add(itm)
          Next
        Else
          wrk.Add(criteria.FieldValue)
        End If
        Return wrk
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "LoadPortId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' E.g. codes {"P1", "P2"} gives "Load Port = (P1, P2)".
    ''' </summary>
    Public Sub SetLoadPortIds(values As List(Of Object), codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then displayValue = "Load Port = (" & displayValue & ")"
      Else
        displayValue = String.Empty
      End If
      SetFilter(ViewTableName, "LoadPortId", DbType.Int32, values, "=", displayValue, "LoadPortId")
    End Sub
#End Region
#Region "DischargePort Selector Property"
    Public Sub SetDischargePortId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "DischargePortId", DbType.Int32, value, arithOperator, "Discharge Port" & arithOperator & " " & description, "DischargePortId")
    End Sub

    Public Property DischargePortId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "DischargePortId", 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ViewTableName, "DischargePortId", DbType.Int32, value, arithOperator, "Discharge Port " & arithOperator & " " & Convert.ToString(value), "DischargePortId")
      End Set
    End Property
    ''' <summary>
    ''' Same Port list as LoadPort_DataSource, fetched anew on each read.
    ''' </summary>
    Public ReadOnly Property DischargePort_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Port(mSysArgs).FetchListForComboControl
      End Get
    End Property
    Public Property DischargePortIds() As List(Of Object)
      Get
        ' Get criteria
        Dim criteria = GetFilterParameter(ViewTableName, "DischargePortId")
        If criteria Is Nothing Then Return New List(Of Object)
        Dim wrk As New List(Of Object)
        If TypeOf criteria.FieldValue Is IList Then
          For Each itm In DirectCast(criteria.FieldValue, IList)
            wrk.Add(itm)
          Next
        Else
          wrk.Add(criteria.FieldValue)
        End If
        Return wrk
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "DischargePortId", DbType.Int32, value, "=")
      End Set
    End Property
    Public Sub SetDischargePortIds(values As List(Of Object), codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then displayValue = "Discharge Port = (" & displayValue & ")"
      Else
        displayValue = String.Empty
      End If
      SetFilter(ViewTableName, "DischargePortId", DbType.Int32, values, "=", displayValue, "DischargePortId")
    End Sub
#End Region

    ''' <summary>
    ''' Customer code filter stored as DbType.String. Unlike the ID filters, it reads back
    ''' String.Empty rather than 0 when unset.
    ''' </summary>
    Public Sub SetCustomerCode(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")
    End Sub

    Public Property CustomerCode(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), "CustomerCode")
      End Set
    End Property
    ''' <summary>
    ''' Marketer code counterpart of SetCustomerCode, with the same no-space label before the
    ''' operator.
    ''' </summary>
    Public Sub SetMarketerCode(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "MarketerCode", DbType.String, value, arithOperator, "Marketer Code" & arithOperator & " " & description, "MarketerCode")
    End Sub
    Public Property MarketerCode(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "MarketerCode", String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ViewTableName, "MarketerCode", DbType.String, value, arithOperator, "Marketer Code " & arithOperator & " " & Convert.ToString(value), "MarketerCode")
      End Set
    End Property
  End Class ' DespatchContainerReportCriteriaArguments

  Partial Public Class InTransitReportCriteriaArguments
    Inherits Torvovia.Core.FilterArguments

    ''' <summary>
    ''' In-transit view key. The RadPropertyKey attribute on DespatchId repeats this value as a
    ''' literal instead of referencing the constant, so the two must change together.
    ''' </summary>
    Public Const ViewTableName As String = "vw_InTransitReport"
    ' table filter fields 
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Runs the parameterless base construction and then passes args to LoadFromBaseArgs, so the
    ''' typed properties below read whatever entries that call brings in. The parameterless
    ''' constructor above leaves the store as the base class creates it.
    ''' </summary>
    Public Sub New(args As Torvovia.Core.FilterArguments)
      MyBase.New()
      LoadFromBaseArgs(args)
    End Sub
#Region "Despatch Id Selector Property"
    Public Sub SetDespatchId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
    End Sub

    ''' <summary>
    ''' These attributes carry metadata only. The RadPropertyKey view and column literals duplicate
    ''' ViewTableName and the "DespatchID" key used in the accessors.
    ''' </summary>
    <RadListFilter(True, 0)>
    <ComponentModel.DisplayName("Despatch")>
    <UIHint("MultiSelectDespatchs")>
    <RadPropertyKey("vw_InTransitReport", "DespatchID")>
    Public Property DespatchId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "DespatchID", 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
      End Set
    End Property
    Public ReadOnly Property Despatch_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Despatch(mSysArgs).FetchListForComboControl
      End Get
    End Property
    Public Property DespatchIds() As List(Of Object)
      Get
        ' Get criteria
        Dim criteria = GetFilterParameter(ViewTableName, "DespatchID")
        If criteria Is Nothing Then Return New List(Of Object)
        Dim wrk As New List(Of Object)
        If TypeOf criteria.FieldValue Is IList Then
          For Each itm In DirectCast(criteria.FieldValue, IList)
            wrk.Add(itm)
          Next
        Else
          wrk.Add(criteria.FieldValue)
        End If
        Return wrk
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
      End Set
    End Property
    Public Sub SetDespatchIds(values As List(Of Object), codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then displayValue = "Despatch = (" & displayValue & ")"
      Else
        displayValue = String.Empty
      End If
      SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", displayValue, "DespatchID")
    End Sub
#End Region

    ''' <summary>
    ''' Unlike the container class, this class takes a separate description for DespatchRef,
    ''' labelled with no space before the operator.
    ''' </summary>
    Public Sub SetDespatchRef(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
    End Sub
    Public Property DespatchRef(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "DespatchRef", String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
      End Set
    End Property
    Public Sub SetDespatchDate(value As Date, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
    End Sub

    ''' <summary>
    ''' Reads Date.MinValue when no plain filter is stored, while FromDespatchDate and
    ''' ToDespatchDate fall back to Constants.EmptyDateValue. Code that checks for an unset date
    ''' must compare against the matching default.
    ''' </summary>
    Public Property DespatchDate(Optional arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Date.MinValue)
      End Get
      Set(value As Date)
        ' Convert.ToString on a Date formats with the current culture, so the description text
        ' depends on the machine's settings.
        Me.SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
      End Set
    End Property

    ''' <summary>
    ''' True when a dynamic parameter is recorded for DespatchDate instead of a fixed date.
    ''' </summary>
    Public Function HasDynamicDespatchDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "DespatchDate")
    End Function

    ''' <summary>
    ''' The getter returns String.Empty when no dynamic entry exists, otherwise that entry's
    ''' DynamicParameterTypeID. The setter records the type ID against the DespatchDate column as
    ''' DateTime.
    ''' </summary>
    Public Property DespatchDateDynamicParameterTypeID() As String
      Get
        Dim criteria = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
        If criteria Is Nothing Then Return String.Empty
        Return criteria.DynamicParameterTypeID
      End Get
      Set(value As String)
        SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
      End Set
    End Property

    ''' <summary>
    ''' Writes both range ends in one call, each with its own ToShortDateString description such as
    ''' "Despatch Date &gt;= " followed by fromDate. Nothing checks that fromDate precedes toDate.
    ''' </summary>
    Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' The lower bound is stored under GetFromParameterName("DespatchDate"), so it sits beside the
    ''' upper bound on the same column. It always uses "&gt;=", and no operator can be passed.
    ''' </summary>
    Public Property FromDespatchDate() As Date
      Get
        ' This overload also matches on parameter name, which keeps the lower bound separate from
        ' the plain DespatchDate value and from the upper bound.
        Return Me.GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        Me.SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
      End Set
    End Property
    ''' <summary>
    ''' Upper-bound counterpart, stored under GetToParameterName("DespatchDate") with "&lt;=".
    ''' </summary>
    Public Property ToDespatchDate() As Date
      Get
        Return Me.GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        Me.SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
      End Set
    End Property
#Region "Order Id Selector Property"
    ''' <summary>
    ''' Order ID filter following the Despatch pattern. There is no SetOrderIds here, so a list
    ''' assigned through OrderIds carries no description.
    ''' </summary>
    Public Sub SetOrderId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
    End Sub

    Public Property OrderId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
      End Set
    End Property
    ''' <summary>
    ''' Order pick list; Nothing until mSysArgs is set.
    ''' </summary>
    Public ReadOnly Property Order_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Order(mSysArgs).FetchListForComboControl
      End Get
    End Property
    ''' <summary>
    ''' Same list conversion as DespatchIds on the OrderID entry, giving an empty list rather than
    ''' Nothing when no order filter exists.
    ''' </summary>
    Public Property OrderIds() As List(Of Object)
      Get
        ' Get criteria
        Dim criteria = GetFilterParameter(ViewTableName, "OrderID")
        If criteria Is Nothing Then Return New List(Of Object)
        Dim wrk As New List(Of Object)
        If TypeOf criteria.FieldValue Is IList Then
          For Each itm In DirectCast(criteria.FieldValue, IList)
            wrk.Add(itm)
          Next
        Else
          wrk.Add(criteria.FieldValue)
        End If
        Return wrk
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
      End Set
    End Property
#End Region


  End Class ' InTransitReportCriteriaArguments
End Class ' ReportDataFactory
