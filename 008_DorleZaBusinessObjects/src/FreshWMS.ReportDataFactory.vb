' Builds filter criteria over ViewTableName for a customer plan versus actual report, with one
' typed member pair per column. Each SetX method and property setter passes the column name, a
' DbType, the value, a comparison operator and a readable caption to the inherited SetFilter.
' Getters read back through GetFilterValue, using a fallback that matches the column's type. For
' Region, Port, CustomerPlan, Programme and Produce, a plural XIds property and a SetXIds method
' store a list under the same column as the single id. The X_DataSource properties supply combo
' lists by building the matching business object from mSysArgs, and return Nothing while mSysArgs
' is unset.
Imports Torvovia.Core
Imports DorleZa.Interfaces

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

  Partial Public Class CustomerPlanVsActualCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Stores a BrandCode filter with a caption the caller supplies, so a code can be shown by its
    ''' description. The caption is the label, the operator, a space, then the description, with no
    ''' space before the operator: value "B1", description "Acme" and "=" give "Brand Code= Acme".
    ''' Every SetX method below builds its caption this way and repeats the column name as the last
    ''' argument.
    ''' </summary>
    Public Sub SetBrandCode(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "BrandCode", DbType.AnsiString, value, arithOperator, "Brand Code" & arithOperator & " " & description, "BrandCode")
    End Sub

    ''' <summary>
    ''' The operator parameter is used only by the setter. The getter reads by table and column
    ''' alone, so BrandCode("&gt;") and BrandCode("=") return the same stored value. The setter's
    ''' caption puts spaces around the operator and shows the raw value: "B1" with "&lt;&gt;" gives
    ''' "Brand Code &lt;&gt; B1".
    ''' </summary>
    Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String.Empty is the fallback handed to GetFilterValue, as it is for every String column
        ' in this class.
        Return Me.GetFilterValue(Of String)(ViewTableName, "BrandCode", String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetFilter(ViewTableName, "BrandCode", DbType.AnsiString, value, arithOperator, "Brand Code " & arithOperator & " " & Convert.ToString(value), "BrandCode")
      End Set
    End Property

    ''' <summary>
    ''' Same caption shape as SetBrandCode, labelled "Brand Description".
    ''' </summary>
    Public Sub SetBrandDescription(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "BrandDescription", DbType.AnsiString, value, arithOperator, "Brand Description" & arithOperator & " " & description, "BrandDescription")
    End Sub

    Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "BrandDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetFilter(ViewTableName, "BrandDescription", DbType.AnsiString, value, arithOperator, "Brand Description " & arithOperator & " " & Convert.ToString(value), "BrandDescription")
      End Set
    End Property

    ''' <summary>
    ''' ISOWeek is an Int32 filter whose caption label is the column name itself. Value 12 with
    ''' description "Week 12" gives "ISOWeek= Week 12".
    ''' </summary>
    Public Sub SetIsoWeek(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "ISOWeek", DbType.Int32, value, arithOperator, "ISOWeek" & arithOperator & " " & description, "ISOWeek")
    End Sub

    Public Property IsoWeek(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Integer columns pass 0 as the fallback, and 0 is also a valid Int32 filter value. For
        ' that reason the XIds getters below test GetFilterParameter for Nothing rather than
        ' looking at a value.
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "ISOWeek", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "ISOWeek", DbType.Int32, value, arithOperator, "ISOWeek " & arithOperator & " " & Convert.ToString(value), "ISOWeek")
      End Set
    End Property

    ''' <summary>
    ''' Trader, lot, order number and order status columns all follow the BrandCode pattern as
    ''' AnsiString filters.
    ''' </summary>
    Public Sub SetTraderCode(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "TraderCode", DbType.AnsiString, value, arithOperator, "Trader Code" & arithOperator & " " & description, "TraderCode")
    End Sub

    Public Property TraderCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "TraderCode", String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetFilter(ViewTableName, "TraderCode", DbType.AnsiString, value, arithOperator, "Trader Code " & arithOperator & " " & Convert.ToString(value), "TraderCode")
      End Set
    End Property

    Public Sub SetTraderDescription(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "TraderDescription", DbType.AnsiString, value, arithOperator, "Trader Description" & arithOperator & " " & description, "TraderDescription")
    End Sub

    Public Property TraderDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "TraderDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetFilter(ViewTableName, "TraderDescription", DbType.AnsiString, value, arithOperator, "Trader Description " & arithOperator & " " & Convert.ToString(value), "TraderDescription")
      End Set
    End Property

    ''' <summary>
    ''' The lot caption label has a space inside it: "L7" with description "Lot seven" gives "Lot
    ''' No= Lot seven".
    ''' </summary>
    Public Sub SetLotNo(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "LotNo", DbType.AnsiString, value, arithOperator, "Lot No" & arithOperator & " " & description, "LotNo")
    End Sub

    Public Property LotNo(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "LotNo", String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetFilter(ViewTableName, "LotNo", DbType.AnsiString, value, arithOperator, "Lot No " & arithOperator & " " & Convert.ToString(value), "LotNo")
      End Set
    End Property

    Public Sub SetOrderNumber(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
    End Sub

    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
      End Set
    End Property

    Public Sub SetOrderStatus(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "OrderStatus", DbType.AnsiString, value, arithOperator, "Order Status" & arithOperator & " " & description, "OrderStatus")
    End Sub

    Public Property OrderStatus(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "OrderStatus", String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetFilter(ViewTableName, "OrderStatus", DbType.AnsiString, value, arithOperator, "Order Status " & arithOperator & " " & Convert.ToString(value), "OrderStatus")
      End Set
    End Property

    ''' <summary>
    ''' DespatchDate is typed as String and sent as DbType.AnsiString. Any date therefore has to
    ''' arrive already formatted as text, and it reaches SetFilter unchanged.
    ''' </summary>
    Public Sub SetDespatchDate(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "DespatchDate", DbType.AnsiString, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
    End Sub

    ''' <summary>
    ''' The getter returns the stored text with String.Empty as the fallback, so no date parsing
    ''' happens here.
    ''' </summary>
    Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ViewTableName, "DespatchDate", String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetFilter(ViewTableName, "DespatchDate", DbType.AnsiString, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
      End Set
    End Property

    ''' <summary>
    ''' The planned, shipped and variance figures for units and UEs are six Int32 filters, each
    ''' taking an operator such as "&gt;" for threshold filters. For example, 100 with "&gt;" and
    ''' description "100" gives "Units Planned&gt; 100".
    ''' </summary>
    Public Sub SetUnitsPlanned(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "UnitsPlanned", DbType.Int32, value, arithOperator, "Units Planned" & arithOperator & " " & description, "UnitsPlanned")
    End Sub

    Public Property UnitsPlanned(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "UnitsPlanned", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "UnitsPlanned", DbType.Int32, value, arithOperator, "Units Planned " & arithOperator & " " & Convert.ToString(value), "UnitsPlanned")
      End Set
    End Property

    Public Sub SetUnitsShipped(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "UnitsShipped", DbType.Int32, value, arithOperator, "Units Shipped" & arithOperator & " " & description, "UnitsShipped")
    End Sub

    Public Property UnitsShipped(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "UnitsShipped", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "UnitsShipped", DbType.Int32, value, arithOperator, "Units Shipped " & arithOperator & " " & Convert.ToString(value), "UnitsShipped")
      End Set
    End Property

    ''' <summary>
    ''' Variance is filtered as a stored column like the others; nothing here derives it from the
    ''' planned and shipped values.
    ''' </summary>
    Public Sub SetUnitsVariance(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "UnitsVariance", DbType.Int32, value, arithOperator, "Units Variance" & arithOperator & " " & description, "UnitsVariance")
    End Sub

    Public Property UnitsVariance(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "UnitsVariance", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "UnitsVariance", DbType.Int32, value, arithOperator, "Units Variance " & arithOperator & " " & Convert.ToString(value), "UnitsVariance")
      End Set
    End Property

    ''' <summary>
    ''' UEs columns share the units pattern; the label keeps the "UEs" spelling as written.
    ''' </summary>
    Public Sub SetUEsPlanned(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "UEsPlanned", DbType.Int32, value, arithOperator, "UEs Planned" & arithOperator & " " & description, "UEsPlanned")
    End Sub

    Public Property UEsPlanned(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "UEsPlanned", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "UEsPlanned", DbType.Int32, value, arithOperator, "UEs Planned " & arithOperator & " " & Convert.ToString(value), "UEsPlanned")
      End Set
    End Property

    Public Sub SetUEsShipped(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "UEsShipped", DbType.Int32, value, arithOperator, "UEs Shipped" & arithOperator & " " & description, "UEsShipped")
    End Sub

    Public Property UEsShipped(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "UEsShipped", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "UEsShipped", DbType.Int32, value, arithOperator, "UEs Shipped " & arithOperator & " " & Convert.ToString(value), "UEsShipped")
      End Set
    End Property

    Public Sub SetUEsVariance(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "UEsVariance", DbType.Int32, value, arithOperator, "UEs Variance" & arithOperator & " " & description, "UEsVariance")
    End Sub

    Public Property UEsVariance(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "UEsVariance", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "UEsVariance", DbType.Int32, value, arithOperator, "UEs Variance " & arithOperator & " " & Convert.ToString(value), "UEsVariance")
      End Set
    End Property

    ''' <summary>
    ''' StockUnitEquivilant is the only Decimal column and is passed as DbType.Decimal.
    ''' </summary>
    Public Sub SetStockUnitEquivilant(value As Decimal, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "StockUnitEquivilant", DbType.Decimal, value, arithOperator, "Stock Unit Equivilant" & arithOperator & " " & description, "StockUnitEquivilant")
    End Sub

    Public Property StockUnitEquivilant(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' The fallback 0D keeps the default a Decimal, matching GetFilterValue(Of Decimal).
        Return Me.GetFilterValue(Of Decimal)(ViewTableName, "StockUnitEquivilant", 0D)
      End Get
      Set(ByVal value As Decimal)
        ' Convert.ToString(Decimal) formats with the current culture, so 1.5 can read "Stock Unit
        ' Equivilant = 1,5" where the decimal separator is a comma. Only the caption changes; the
        ' Decimal itself goes to SetFilter.
        Me.SetFilter(ViewTableName, "StockUnitEquivilant", DbType.Decimal, value, arithOperator, "Stock Unit Equivilant " & arithOperator & " " & Convert.ToString(value), "StockUnitEquivilant")
      End Set
    End Property

    ''' <summary>
    ''' The filter value is the numeric id, while the caption shows the readable description: id 4
    ''' with "North" gives "Region= North".
    ''' </summary>
    Public Sub SetRegionId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "RegionId", DbType.Int32, value, arithOperator, "Region" & arithOperator & " " & description, "RegionId")
    End Sub

    Public Property RegionId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "RegionId", 0)
      End Get
      Set(ByVal value As Integer)
        ' The setter has no name available, so its caption shows the raw id, for example "Region =
        ' 4".
        Me.SetFilter(ViewTableName, "RegionId", DbType.Int32, value, arithOperator, "Region " & arithOperator & " " & Convert.ToString(value), "RegionId")
      End Set
    End Property

    ''' <summary>
    ''' Every read builds a new Region from mSysArgs and calls FetchListForComboControl again;
    ''' nothing is cached. When mSysArgs is Nothing it returns Nothing instead of throwing, so
    ''' binding code must handle a missing table. Port, CustomerPlan, Programme, Produce and Variety
    ''' use the same shape.
    ''' </summary>
    Public ReadOnly Property Region_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Dim businessObject As New Region(mSysArgs)
          Return businessObject.FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Works on the same "RegionId" filter entry that RegionId, SetRegionId and SetRegionIds write.
    ''' </summary>
    Public Property RegionIds As List(Of Object)
      Get
        ' GetFilterParameter returns the whole parameter rather than a typed value, which lets the
        ' code inspect FieldValue's runtime type. Nothing yields a new empty list, never Nothing.
        Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "RegionId")
        If param Is Nothing Then
          Return New List(Of Object)
        Else
          Dim items As New List(Of Object)
          ' Any IList has its items copied into a new List(Of Object), so changing the returned
          ' list leaves the stored value alone. A stored {3, 7} comes back as a new {3, 7}.
          If TypeOf param.FieldValue Is IList Then
            For Each item As Object In DirectCast(param.FieldValue, IList)
              items.Add(item)
            Next
          Else
            ' A single stored value, for instance 5 from RegionId, is wrapped as the one-item list
            ' {5}.
            items.Add(param.FieldValue)
          End If
          Return items
        End If
      End Get
      Set(value As List(Of Object))
        ' Uses the five-argument SetFilter overload, with no caption and no trailing column name,
        ' and always with "=". Use SetRegionIds when a readable caption is wanted.
        Me.SetFilter(ViewTableName, "RegionId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Only values becomes the filter; codes feeds the caption alone. The caption lists codes in
    ''' the order given, whatever values holds.
    ''' </summary>
    Public Sub SetRegionIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String = String.Empty
      If codes IsNot Nothing Then
        ' String.Join converts each element with ToString, so codes {"N", "SW"} joins to "N, SW"
        ' and the caption becomes "Region = (N, SW)".
        description = String.Join(", ", codes)
        ' An empty codes list joins to "", whose Len is 0, so the caption stays empty instead of
        ' "Region = ()". Passing Nothing for codes skips the join and also leaves the caption
        ' empty.
        If Len(description) > 0 Then
          description = "Region = (" & description & ")"
        End If
      End If
      ' The operator stays "=" even for several values; how a list with "=" becomes a condition is
      ' decided inside SetFilter.
      Me.SetFilter(ViewTableName, "RegionId", DbType.Int32, values, "=", description, "RegionId")
    End Sub

    ''' <summary>
    ''' Port repeats the Region group under "PortId": an id filter captioned "Port", a combo source
    ''' and a list form.
    ''' </summary>
    Public Sub SetPortId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "PortId", DbType.Int32, value, arithOperator, "Port" & arithOperator & " " & description, "PortId")
    End Sub

    Public Property PortId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "PortId", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "PortId", DbType.Int32, value, arithOperator, "Port " & arithOperator & " " & Convert.ToString(value), "PortId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new Port from mSysArgs on each read; returns Nothing when mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property Port_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Dim businessObject As New Port(mSysArgs)
          Return businessObject.FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Same copy-out as RegionIds, so a single PortId comes back as a one-item list and a missing
    ''' filter as an empty list.
    ''' </summary>
    Public Property PortIds As List(Of Object)
      Get
        Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "PortId")
        If param Is Nothing Then
          Return New List(Of Object)
        Else
          Dim items As New List(Of Object)
          If TypeOf param.FieldValue Is IList Then
            For Each item As Object In DirectCast(param.FieldValue, IList)
              items.Add(item)
            Next
          Else
            items.Add(param.FieldValue)
          End If
          Return items
        End If
      End Get
      Set(value As List(Of Object))
        ' Sets the list with "=" and no caption, like the RegionIds setter.
        Me.SetFilter(ViewTableName, "PortId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"FEL"} produce the caption "Port = (FEL)"; an empty or Nothing codes list leaves it
    ''' empty.
    ''' </summary>
    Public Sub SetPortIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String = String.Empty
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Port = (" & description & ")"
        End If
      End If
      Me.SetFilter(ViewTableName, "PortId", DbType.Int32, values, "=", description, "PortId")
    End Sub

    ''' <summary>
    ''' CustomerPlanId follows the id pattern: id 12 with description "Winter" gives "Customer Plan=
    ''' Winter".
    ''' </summary>
    Public Sub SetCustomerPlanId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "CustomerPlanId", DbType.Int32, value, arithOperator, "Customer Plan" & arithOperator & " " & description, "CustomerPlanId")
    End Sub

    Public Property CustomerPlanId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "CustomerPlanId", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "CustomerPlanId", DbType.Int32, value, arithOperator, "Customer Plan " & arithOperator & " " & Convert.ToString(value), "CustomerPlanId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a CustomerPlan from mSysArgs on each read, or returns Nothing when mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property CustomerPlan_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Dim businessObject As New CustomerPlan(mSysArgs)
          Return businessObject.FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Reads "CustomerPlanId" through GetFilterParameter, returning an empty list, a copy of a
    ''' stored list, or a single value wrapped as one item.
    ''' </summary>
    Public Property CustomerPlanIds As List(Of Object)
      Get
        Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "CustomerPlanId")
        If param Is Nothing Then
          Return New List(Of Object)
        Else
          Dim items As New List(Of Object)
          If TypeOf param.FieldValue Is IList Then
            For Each item As Object In DirectCast(param.FieldValue, IList)
              items.Add(item)
            Next
          Else
            items.Add(param.FieldValue)
          End If
          Return items
        End If
      End Get
      Set(value As List(Of Object))
        ' No caption is passed, so prefer SetCustomerPlanIds when the filter should be described.
        Me.SetFilter(ViewTableName, "CustomerPlanId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"CP1", "CP2"} give "Customer Plan = (CP1, CP2)", while values supplies the ids
    ''' actually filtered.
    ''' </summary>
    Public Sub SetCustomerPlanIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String = String.Empty
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Customer Plan = (" & description & ")"
        End If
      End If
      Me.SetFilter(ViewTableName, "CustomerPlanId", DbType.Int32, values, "=", description, "CustomerPlanId")
    End Sub

    ''' <summary>
    ''' ProgrammeId follows the id pattern with the caption label "Programme".
    ''' </summary>
    Public Sub SetProgrammeId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "ProgrammeId", DbType.Int32, value, arithOperator, "Programme" & arithOperator & " " & description, "ProgrammeId")
    End Sub

    Public Property ProgrammeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProgrammeId", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "ProgrammeId", DbType.Int32, value, arithOperator, "Programme " & arithOperator & " " & Convert.ToString(value), "ProgrammeId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new Programme from mSysArgs per read; Nothing when mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property Programme_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Dim businessObject As New Programme(mSysArgs)
          Return businessObject.FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Same list read as RegionIds, keyed on "ProgrammeId".
    ''' </summary>
    Public Property ProgrammeIds As List(Of Object)
      Get
        Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProgrammeId")
        If param Is Nothing Then
          Return New List(Of Object)
        Else
          Dim items As New List(Of Object)
          If TypeOf param.FieldValue Is IList Then
            For Each item As Object In DirectCast(param.FieldValue, IList)
              items.Add(item)
            Next
          Else
            items.Add(param.FieldValue)
          End If
          Return items
        End If
      End Get
      Set(value As List(Of Object))
        Me.SetFilter(ViewTableName, "ProgrammeId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' The caption is "Programme = (...)" only when the joined codes are non-empty.
    ''' </summary>
    Public Sub SetProgrammeIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String = String.Empty
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Programme = (" & description & ")"
        End If
      End If
      Me.SetFilter(ViewTableName, "ProgrammeId", DbType.Int32, values, "=", description, "ProgrammeId")
    End Sub

    ''' <summary>
    ''' ProduceId follows the id pattern with the caption label "Produce".
    ''' </summary>
    Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
    End Sub

    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new Produce from mSysArgs per read; Nothing when mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property Produce_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Dim businessObject As New Produce(mSysArgs)
          Return businessObject.FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Same list read as RegionIds, keyed on "ProduceId".
    ''' </summary>
    Public Property ProduceIds As List(Of Object)
      Get
        Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProduceId")
        If param Is Nothing Then
          Return New List(Of Object)
        Else
          Dim items As New List(Of Object)
          If TypeOf param.FieldValue Is IList Then
            For Each item As Object In DirectCast(param.FieldValue, IList)
              items.Add(item)
            Next
          Else
            items.Add(param.FieldValue)
          End If
          Return items
        End If
      End Get
      Set(value As List(Of Object))
        Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' The caption is "Produce = (...)" from the joined codes, and empty when no codes are given.
    ''' </summary>
    Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String = String.Empty
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Produce = (" & description & ")"
        End If
      End If
      Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", description, "ProduceId")
    End Sub

    ''' <summary>
    ''' VarietyId has a single-id filter and a combo source, but no plural list members in this
    ''' class.
    ''' </summary>
    Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
    End Sub

    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new Variety from mSysArgs per read, or returns Nothing when mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property Variety_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Dim businessObject As New Variety(mSysArgs)
          Return businessObject.FetchListForComboControl
        End If
      End Get
    End Property

  End Class

End Class
