' Builds a customer plan versus actual report table by combining planned rows with order and
' despatch rows, and defines a filter argument class for an inwards pallet list. Filters whose
' field name contains "Order" are split off from the caller's arguments. The rest filter the plan
' view, and the split-off ones, renamed, filter the order despatch view. Each despatch row gets a
' condition text from its pallet's indicators and ISO week and year values. Rows are then
' collapsed per order grouping and merged into the plan table. The nested criteria class stores
' each filter through inherited SetFilter and GetFilterValue calls keyed on one view name.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

  ''' <summary>
  ''' Runs three queries in a fixed order, and each depends on the one before. The args object is
  ''' changed in place: on return its filter list holds only the rewritten order filters, not the
  ''' ones the caller passed in.
  ''' </summary>
  Public Shared Function GetCustomerPlanVsActualDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As CustomerPlanVsActualCriteriaArguments) As DataTable
    ' Condition and ISOYear are selected as empty strings so that the loop below can fill them.
    ' The real year date comes back under the alias ISOYearDate.
    Dim sql As String = "SELECT ProgrammeGroup, RegionCode, RegionDescription, PortCode, PortDescription, LocationCode, LocationDescription, SupplierCode, SupplierDescription, DeliveryAddress, '' as Condition, '' as ISOYear, ISOYear as ISOYearDate, CustomerPlanCode, CustomerPlanDescription, CustomerGroupCode, CustomerGroupDescription, Customer, CustomerName, PlanType, StartDate, EndDate, Active, Version, ProgrammeCode, ProgrammeDescription, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, GrowingMethodCode, GrowingMethodDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, ColourCode, ColourDescription, BrandCode, BrandDescription, Cast(ISOWeek as int) as ISOWeek, TraderCode, TraderDescription, LotNo, OrderNumber, OrderStatus, DespatchDate, UnitsPlanned, UnitsShipped, UnitsVariance, UEsPlanned, UEsShipped, UEsVariance, StockUnitEquivilant FROM dbo.vw_CustomerPlanVsActualCustomerPlan"
    Dim orderArgsList As New List(Of IFilterParameter)
    'Clear Order conditions as the individual views have their own
    For idx As Integer = args.FilterParameters.Count - 1 To 0 Step -1
      ' This is a substring test, so any field with "Order" anywhere in its name is moved. Walking
      ' the indexes downward lets RemoveAt run without shifting entries that have not been visited
      ' yet. As a result, orderArgsList holds the moved filters in reverse order.
      If args.FilterParameters(idx).FieldName.Contains("Order") Then
        orderArgsList.Add(args.FilterParameters(idx))
        args.FilterParameters.RemoveAt(idx)
      End If
    Next

    Dim orderBy As String = ""
    Dim groupBy As String = ""
    ' Built after the order filters are removed, so only the remaining filters reach the plan view
    ' query.
    Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)

    Dim customerPlanDs As DataTable
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, sql, where, orderBy, groupBy)
      customerPlanDs = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, cmd)
    End Using

    ' Code to update ISO Year.
    For Each dr As DataRow In customerPlanDs.Rows
      ' Converts the year date into the ISO year value held in the text column.
      dr("ISOYear") = ISODate.ToISOYear(dr.NzDate("ISOYearDate"))
      dr("DespatchDate") = DBNull.Value
      ' Planned and variance units are scaled by the stock unit equivalent, but UEsShipped is left
      ' as read. For example, 10 planned units with an equivalent of 1.5 become 15.
      dr("UEsPlanned") = dr.NzDec("UEsPlanned") * dr.NzDec("StockUnitEquivilant")
      dr("UEsVariance") = dr.NzDec("UEsVariance") * dr.NzDec("StockUnitEquivilant")
    Next
    ' The helper date column is dropped once ISOYear has been filled, so it does not appear in the
    ' returned table.
    customerPlanDs.Columns.Remove("ISOYearDate")

    ' This query returns the same report columns, plus UnitsOrdered, UEsOrdered and PalletId.
    ' ISOWeek starts as 0 and the week date is kept as ISOWeekDate, to be converted per row later.
    sql = "SELECT ProgrammeGroup, RegionCode, RegionDescription, PortCode, PortDescription, LocationCode, LocationDescription, SupplierCode, SupplierDescription, DeliveryAddress, Condition, '' as ISOYear, ISOYear as ISOYearDate, CustomerPlanCode, CustomerPlanDescription, CustomerGroupCode, CustomerGroupDescription, Customer, " &
            "CustomerName, PlanType, StartDate, EndDate, Active, Version, ProgrammeCode, ProgrammeDescription, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, GrowingMethodCode, GrowingMethodDescription, " &
            "HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, ColourCode, ColourDescription, BrandCode, BrandDescription, 0 as ISOWeek, ISOWeek as ISOWeekDate, " &
            "TraderCode, TraderDescription, LotNo, OrderNumber, OrderStatus, UnitsOrdered, UEsOrdered, DespatchDate, UnitsPlanned, UnitsShipped, UnitsVariance, UEsPlanned, UEsShipped, UEsVariance, StockUnitEquivilant, PalletId " &
            "FROM dbo.vw_CustomerPlanVsActualOrderDespatch"

    args.FilterParameters.Clear()
    For Each orderArgs As IFilterParameter In orderArgsList

      ' Cuts the first five characters, the length of "Order", by position. For example,
      ' "OrderDespatchDate" becomes "DespatchDate". The filter is also pointed at the despatch
      ' view's table name.
      orderArgs.FieldName = orderArgs.FieldName.Remove(0, 5)
      orderArgs.TableName = "vw_CustomerPlanVsActualOrderDespatch"
      args.FilterParameters.Add(orderArgs)
    Next
    ' The WHERE clause is rebuilt from args, which now holds only the renamed order filters.
    where = Torvovia.Core.Data.CreateWhereFromArrayList(args)

    Dim orderDespatchDs As DataTable
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, sql, where, orderBy, groupBy)
      orderDespatchDs = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, cmd)
    End Using

    ' Gathers every despatch row's PalletId, duplicates included, and joins them into a comma
    ' list. For example, pallets 3, 7 and 3 give "3, 7, 3".
    Dim palletIds As List(Of Integer) = (From x As DataRow In orderDespatchDs Select x.NzInt("PalletId")).ToList
    Dim palletList As String = ""
    For Each palletId As Integer In palletIds
      If Not palletList = "" Then palletList += ", "
      palletList += palletId.ToString
    Next

    sql = "SELECT Pallet.PalletId, PalletIndicatorType.PalletIndicatorTypeId, PalletIndicatorType.PalletIndicatorTypeCode + '-' + PalletIndicator.PalletIndicatorCode AS Value FROM Pallet INNER JOIN PalletToPalletIndicator ON Pallet.PalletId = PalletToPalletIndicator.PalletId " &
          "INNER JOIN PalletIndicator ON PalletToPalletIndicator.PalletIndicatorId = PalletIndicator.PalletIndicatorId INNER JOIN PalletIndicatorType ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId"

    ' With an empty list there is no PalletId restriction, so every pallet carrying the configured
    ' indicator type is returned.
    If Not palletList = "" Then
      where = String.Format(" Where Pallet.PalletId in ({0}) AND PalletIndicatorType.PalletIndicatorTypeId = {1}", palletList, Registry.AppReg(sysArgs).ImportPalletConditionPalletIndicatorType)
    Else
      where = String.Format(" Where PalletIndicatorType.PalletIndicatorTypeId = {0}", Registry.AppReg(sysArgs).ImportPalletConditionPalletIndicatorType)
    End If

    Dim palletIndicators As DataTable
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, sql, where, orderBy, groupBy)
      palletIndicators = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, cmd)
    End Using

    ' Rows are edited in place, because newdr refers to the same DataRow as dr.
    For Each dr As DataRow In orderDespatchDs.Rows
      Dim newdr As DataRow
      ' Picks the indicator rows that belong to this row's pallet. Their "type-code" Value strings
      ' supply the condition text.
      Dim thesePallets As IEnumerable(Of DataRow) = If(palletIndicators Is Nothing, Nothing, From r As DataRow In palletIndicators.AsEnumerable Where r.NzInt("PalletId") = dr.NzInt("PalletId"))
      Dim theseValues As IEnumerable(Of String) = If(thesePallets Is Nothing, Nothing, From r As DataRow In thesePallets Select r.NzStr("Value"))

      newdr = dr
      ' Takes the first matching indicator value, or an empty string when the pallet has none.
      newdr("Condition") = If(theseValues.Count > 0, theseValues?.First(), "")
      ' Fills the week and year text columns from their date aliases. Despatch rows carry no plan
      ' period, so StartDate and EndDate are blanked.
      newdr("ISOWeek") = ISODate.ToISOWeek(newdr.NzDate("ISOWeekDate"), True).ToString
      newdr("ISOYear") = ISODate.ToISOYear(newdr.NzDate("ISOYearDate")).ToString
      newdr("StartDate") = DBNull.Value
      newdr("EndDate") = DBNull.Value
    Next

    orderDespatchDs.Columns.Remove("ISOWeekDate")
    orderDespatchDs.Columns.Remove("ISOYearDate")

    ' Collapsing happens after the per-row fields are set, so each group keeps the Condition and
    ' ISO values of its first row.
    orderDespatchDs = FlattenOrderDespatchData(orderDespatchDs)

    ' DataTable.Merge adds columns that exist only in the despatch table, such as UnitsOrdered and
    ' UEsOrdered, to the plan table. The plan table is returned holding both row sets.
    customerPlanDs.Merge(orderDespatchDs)

    Return customerPlanDs

  End Function

  ''' <summary>
  ''' Groups despatch rows that share the keyed codes, order number and despatch date, and returns
  ''' one row per group. Because PalletId is removed first, rows that differed only by pallet fall
  ''' into the same group.
  ''' </summary>
  Private Shared Function FlattenOrderDespatchData(ByVal dt As DataTable) As DataTable

    ' Code to update duplicates
    dt.Columns.Remove("PalletId")
    ' Fields marked Key make the anonymous type compare by value, so rows with equal field values
    ' land in the same group.
    Dim distinctList = dt.AsEnumerable.GroupBy(Function(x) New With {Key .RegionCode = x.NzStr("RegionCode"), Key .FacilityCode = x.NzStr("FacilityCode"), Key .SupplierCode = x.NzStr("SupplierCode"), Key .CareOf = x.NzStr("CareOf"), Key .CustomerGroupCode = x.NzStr("CustomerGroupCode"),
                                                           Key .ProgrammeCode = x.NzStr("ProgrammeCode"), Key .ProduceCode = x.NzStr("ProduceCode"), Key .VarietyCode = x.NzStr("VarietyCode"), Key .GrowingMethodCode = x.NzStr("GrowingMethodCode"),
                                                           Key .HandlingUnitCode = x.NzStr("HandlingUnitCode"), Key .PackTypeCode = x.NzStr("PackTypeCode"), Key .ProductSizeCode = x.NzStr("ProductSizeCode"), Key .GradeCode = x.NzStr("GradeCode"),
                                                           Key .ProductColourCode = x.NzStr("ProductColourCode"), Key .BrandCode = x.NzStr("BrandCode"), Key .TraderCode = x.NzStr("TraderCode"), Key .OrderNumber = x.NzStr("OrderNumber"), Key .DespatchDate = x.NzDate("DespatchDate")})
    ' Clone copies the columns only, with no rows, so each group can be added as a single row.
    Dim flatData As DataTable = dt.Clone

    For Each item In distinctList
      ' The group sums are written into the group's first row, which changes dt as well. For
      ' example, shipped units of 4 and 6 give 10. Columns that are not summed, such as
      ' UnitsPlanned and LotNo, come from that first row.
      item.ElementAtOrDefault(0)("UnitsShipped") = item.Sum(Function(x) x.NzDec("UnitsShipped"))
      item.ElementAtOrDefault(0)("UnitsVariance") = item.Sum(Function(x) x.NzDec("UnitsVariance"))
      item.ElementAtOrDefault(0)("UEsShipped") = item.Sum(Function(x) x.NzDec("UEsShipped"))
      item.ElementAtOrDefault(0)("UEsVariance") = item.Sum(Function(x) x.NzDec("UEsVariance"))
      item.ElementAtOrDefault(0)("UnitsOrdered") = item.Sum(Function(x) x.NzDec("UnitsOrdered"))
      item.ElementAtOrDefault(0)("UEsOrdered") = item.Sum(Function(x) x.NzDec("UEsOrdered"))
      flatData.Rows.Add(item.ElementAtOrDefault(0).ItemArray)
    Next

    Return flatData

  End Function

  Partial Public Class InwardsPalletListReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Every filter in this class is stored against this view name.
    ''' </summary>
    Public Const ViewTableName As String = "vw_CustomBinList"

    Sub New()
    End Sub

    ''' <summary>
    ''' Builds criteria from existing filter arguments through the base loader.
    ''' </summary>
    Sub New(ByVal args As FilterArguments)
      MyBase.LoadFromBaseArgs(args)
    End Sub

#Region "Tipped Date"

    ''' <summary>
    ''' Unlike the TippedDate setter, this takes the display text as an argument. It also stores the
    ''' filter under the parameter name "TippedDate".
    ''' </summary>
    Public Sub SetTippedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "TippedDate", DbType.DateTime, value, arithOperator, "Tipped Date" + arithOperator + " " + description, "TippedDate")
    End Sub

    ''' <summary>
    ''' The attributes tie the property to the view column and name a date range editor for the UI.
    ''' </summary>
    <System.ComponentModel.DisplayName("Tipped Date")>
    <RadPropertyKey(ViewTableName, "TippedDate")>
    <System.ComponentModel.DataAnnotations.UIHint("rsDateRangeControl")>
    <RadListFilter(True, 0)>
    Public Property TippedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Returns Date.MinValue when no TippedDate filter is stored. The arithOperator argument is
        ' used only by the setter.
        Return GetFilterValue(ViewTableName, "TippedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "TippedDate", DbType.DateTime, value, arithOperator, "Tipped Date " & arithOperator + " " & System.Convert.ToString(value), "TippedDate")
      End Set
    End Property

    ''' <summary>
    ''' Reports whether TippedDate holds a dynamic parameter rather than a fixed value.
    ''' </summary>
    Public Function HasDynamicTippedDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "TippedDate")
    End Function

    Public Property TippedDateDynamicParameterTypeID() As String
      Get
        ' The getter returns an empty string when no dynamic parameter is set.
        Dim dyn = GetDynamicFilterParameter(ViewTableName, "TippedDate")
        If dyn Is Nothing Then
          Return String.Empty
        Else
          Return dyn.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, "TippedDate", DbType.DateTime, value, "TippedDate")
      End Set
    End Property

    ''' <summary>
    ''' Sets the lower and upper bounds in one call, each with its own display text.
    ''' </summary>
    Public Sub SetTippedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ViewTableName, "TippedDate", fromDate, toDate, "Tipped Date >= " & fromDate.ToShortDateString, "Tipped Date <= " & toDate.ToShortDateString)
    End Sub

    Public Property FromTippedDate() As Date
      Get
        ' From and To read separate parameter names on the same column, so both bounds can be set
        ' at once. An unset bound returns EmptyDateValue, not Date.MinValue.
        Return GetFilterValue(ViewTableName, "TippedDate", GetFromParameterName("TippedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "TippedDate", DbType.DateTime, value, ">=", "Tipped Date >= " & value.ToShortDateString, GetFromParameterName("TippedDate"))
      End Set
    End Property

    Public Property ToTippedDate() As Date
      Get
        Return GetFilterValue(ViewTableName, "TippedDate", GetToParameterName("TippedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "TippedDate", DbType.DateTime, value, "<=", "Tipped Date <= " & value.ToShortDateString, GetToParameterName("TippedDate"))
      End Set
    End Property
#End Region

#Region "Product Status"

    Public Sub SetProductStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductStatusId", DbType.Int32, value, arithOperator, "Product Status" + arithOperator + " " + description, "ProductStatusId")
    End Sub

    Public Property ProductStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no filter is stored, and the ID getters below follow the same pattern.
        Return GetFilterValue(ViewTableName, "ProductStatusId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "ProductStatusId", DbType.Int32, value, arithOperator, "Product Status " & arithOperator + " " & System.Convert.ToString(value), "ProductStatusId")
      End Set
    End Property

    Public ReadOnly Property ProductStatus_DataSource As DataTable
      Get
        ' Returns Nothing until mSysArgs is set. Otherwise each read runs a new fetch of the combo
        ' list.
        If mSysArgs Is Nothing Then
          ProductStatus_DataSource = Nothing
        Else
          ProductStatus_DataSource = New ProductStatus(mSysArgs).FetchListForComboControl
        End If
      End Get
    End Property

#End Region

#Region "Product"

    Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" + arithOperator + " " + description, "ProductId")
    End Sub

    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "ProductId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator + " " & System.Convert.ToString(value), "ProductId")
      End Set
    End Property

    Public ReadOnly Property Product_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Product_DataSource = Nothing
        Else
          Product_DataSource = New Product(mSysArgs).FetchListForComboControl
        End If
      End Get
    End Property

#End Region

#Region "Produce"

    Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" + arithOperator + " " + description, "ProduceId")
    End Sub

    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "ProduceId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator + " " & System.Convert.ToString(value), "ProduceId")
      End Set
    End Property

    Public ReadOnly Property Produce_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Produce_DataSource = Nothing
        Else
          Produce_DataSource = New Produce(mSysArgs).FetchListForComboControl
        End If
      End Get
    End Property

#End Region

#Region "Variety"

    Public Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" + arithOperator + " " + description, "VarietyId")
    End Sub

    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "VarietyId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator + " " & System.Convert.ToString(value), "VarietyId")
      End Set
    End Property

    Public ReadOnly Property Variety_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Variety_DataSource = Nothing
        Else
          Variety_DataSource = New Variety(mSysArgs).FetchListForComboControl
        End If
      End Get
    End Property

#End Region

#Region "Product Colour"

    Public Sub SetProductColourId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour" + arithOperator + " " + description, "ProductColourId")
    End Sub

    Public Property ProductColourId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "ProductColourId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour " & arithOperator + " " & System.Convert.ToString(value), "ProductColourId")
      End Set
    End Property

    Public ReadOnly Property ProductColour_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          ProductColour_DataSource = Nothing
        Else
          ProductColour_DataSource = New ProductColour(mSysArgs).FetchListForComboControl
        End If
      End Get
    End Property

#End Region

#Region "Picking Method"

    Public Sub SetPickingMethodId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method" + arithOperator + " " + description, "PickingMethodId")
    End Sub

    ''' <summary>
    ''' This filter has no companion data source property, unlike the ID filters above it.
    ''' </summary>
    Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "PickingMethodId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method " & arithOperator + " " & System.Convert.ToString(value), "PickingMethodId")
      End Set
    End Property

#End Region

  End Class

End Class
