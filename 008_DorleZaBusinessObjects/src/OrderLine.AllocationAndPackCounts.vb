' Gives an order line row-backed properties, pack counts, validation, list queries and line
' numbering. ID, OrderUnitTypeId, ProductId, Quantity and PricePerUnit read and write mDataRow
' directly. The Quantity and PricePerUnit setters recompute Amount through CalculateAmount, so
' Amount always follows the latest quantity or price assigned through them. The pack-count methods
' run SQL against DespatchPack or DespatchAllocatePack through the shared Data helpers. When a
' product's handling unit has CountUnitsAtPalletLevel = 1, they count distinct pallets instead of
' pack rows. Most queries pass mSysArgs and mDbTransaction, so they run inside whatever
' transaction this instance was given.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports DorleZa.Enumerations
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap
Imports System.Text

Partial Public Class OrderLine
  Inherits BaseBusinessClass
  Implements IAllocationOrderLine

  ''' <summary>
  ''' Selects OrderLineId and PalletIndicatorCode for every pallet indicator on lines of the given
  ''' order, joined through OrderLine and PalletIndicator. It then hands the result to
  ''' Util.AddCsvColumnsToDataTableUsingGrouping. That helper matches OrderLineId in the indicator
  ''' rows against relatedColumnName in the target table and fills newColumnName from
  ''' PalletIndicatorCode.
  ''' </summary>
  Public Shared Function AddOrderLinePalletIndicatorsToDataTable(sysArgs As ISystemArguments, table As DataTable, orderId As Integer, relatedColumnName As String, Optional newColumnName As String = "PalletIndicators") As DataTable
    Dim keyColumnName As String = "OrderLineId"
    Dim query = RadQueryBuilderUtils.BuildQuery(New OrderLinePalletIndicator(sysArgs)).Select(Of OrderLinePalletIndicator)({"OrderLineId", "PalletIndicatorId"}).Select(Of PalletIndicator)({"PalletIndicatorCode"}).InnerJoin(Of OrderLinePalletIndicator)(New OrderLine(), "", "").InnerJoin(Of OrderLinePalletIndicator)(New PalletIndicator(), "", "")
    Dim fArgs = New OrderLine.FilterArguments()
    fArgs.OrderId("=") = orderId
    Dim indicatorTable As DataTable = query.Execute(fArgs, False, False)
    Return Util.AddCsvColumnsToDataTableUsingGrouping(table, relatedColumnName, newColumnName, indicatorTable, keyColumnName, "PalletIndicatorCode")
  End Function

  Public Overrides Property ID As Object Implements IAllocationOrderLine.ID
    Get
      ' A DBNull key reads as 0, so callers and the Id filters further down always get a numeric
      ' value.
      If IsDBNull(mDataRow("OrderLineID")) Then
        Return 0
      Else
        Return mDataRow("OrderLineID")
      End If
    End Get
    Set(value As Object)
      ' Both Nothing and DBNull clear the key to DBNull; any other value is stored as given.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("OrderLineID") = DBNull.Value
        Return
      End If
      mDataRow("OrderLineID") = value
    End Set
  End Property

  Public Property OrderUnitTypeId As Integer Implements IAllocationOrderLine.OrderUnitTypeId
    Get
      ' CInt raises an exception on DBNull, so the column must hold a value before it is read;
      ' ValidateRecord depends on this through its OrderUnitTypeId check.
      Return CInt(mDataRow("OrderUnitTypeID"))
    End Get
    Set(value As Integer)
      mDataRow("OrderUnitTypeID") = value
    End Set
  End Property

  Public Property ProductId As Integer
    Get
      Return CInt(mDataRow("ProductID"))
    End Get
    Set(value As Integer)
      mDataRow("ProductID") = value
    End Set
  End Property

  ''' <summary>
  ''' Explicit interface member that returns the class's own Product, typed as IAllocationProduct
  ''' for allocation code.
  ''' </summary>
  Private ReadOnly Property IAllocationOrderLine_Product As IAllocationProduct Implements IAllocationOrderLine.Product
    Get
      Return Me.Product
    End Get
  End Property

  ''' <summary>
  ''' Lists the DespatchPack records whose dispatched order line is this line, passing the current
  ''' time to the lookup.
  ''' </summary>
  Public Function DispatchedPacks() As List(Of DespatchPack)
    Dim desPack = New DespatchPack(mSysArgs)
    Return desPack.ListAsDespatchPacksByDispatchedOrderLineId(ID, Now())
  End Function

  ''' <summary>
  ''' Counts plain rows with no pallet-level rule: DespatchPack rows for this line plus
  ''' DespatchAllocatePack rows for this line. For example, 3 despatched and 2 allocated packs give
  ''' 5.
  ''' </summary>
  Public Function DespatchedPackCount() As Integer
    Dim desPack = New DespatchPack(mSysArgs, mDbTransaction)
    Dim desPackArgs = New DespatchPack.FilterArguments()
    desPackArgs.DispatchedOrderLineId("=") = ID
    Dim packCount As Integer = desPack.RecordCount(desPackArgs)
    Dim allocatePack = New DespatchAllocatePack(mSysArgs, mDbTransaction)
    Dim allocatePackArgs = New DespatchAllocatePack.FilterArguments()
    allocatePackArgs.DespatchedOrderLineId("=") = ID
    Return packCount + allocatePack.RecordCount(allocatePackArgs)
  End Function

  ''' <summary>
  ''' Batch form of the dispatched count, keyed by order line id. An empty input list returns an
  ''' empty dictionary without querying.
  ''' </summary>
  Public Function GetDispatchedPackCount(orderLineIds As List(Of Integer)) As Dictionary(Of Integer, Integer)
    If orderLineIds.Count = 0 Then Return New Dictionary(Of Integer, Integer)

    Dim pArgs = New OrderLine.FilterArguments()
    pArgs.Ids("=") = orderLineIds

    ' The CASE counts distinct pallets for pallet-level handling units and individual DespatchPack
    ' rows otherwise. Lines with no despatched packs are dropped by the inner joins and never
    ' appear as keys.
    Dim sSQL As String = "SELECT OrderLine.OrderLineId, CASE WHEN CountUnitsAtPalletLevel = 1 THEN COUNT(DISTINCT PalletID) ELSE COUNT(DespatchPackId) END AS PackCount" &
        " FROM OrderLine" &
        " INNER JOIN DespatchPack ON OrderLine.OrderLineID = DespatchPack.DispatchedOrderLineId" &
        " INNER JOIN Product ON Product.ProductId = DespatchPack.ProductId" &
        " INNER JOIN HandlingUnit ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId"

    ' Grouping by CountUnitsAtPalletLevel gives two rows for a line whose packs mix pallet-level
    ' and unit-level products. The read loop adds those rows together.
    Dim sGroupBy As String = "GROUP BY OrderLine.OrderLineID, HandlingUnit.CountUnitsAtPalletLevel"

    Dim sWhere As String = Data.CreateWhereFromArrayList(pArgs)
    Dim packCounts = New Dictionary(Of Integer, Integer)
    Using dbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, pArgs, sSQL, sWhere, "", sGroupBy)
      Dim reader As DbDataReader = Data.ExecuteReader(mSysArgs, mDbTransaction, dbCommand)
      While reader.Read()
        Dim lineId As Integer = reader.GetInt32(reader.GetOrdinal("OrderLineId"))
        If packCounts.ContainsKey(lineId) Then
          packCounts(lineId) += reader.GetInt32(reader.GetOrdinal("PackCount"))
        Else
          packCounts.Add(lineId, reader.GetInt32(reader.GetOrdinal("PackCount")))
        End If
      End While
      ' The reader is closed before the Using block disposes the command.
      reader.Close()
      reader = Nothing
    End Using
    Return packCounts
  End Function

  ''' <summary>
  ''' Same shape as the batch dispatched count, but reads DespatchAllocatePack through
  ''' DespatchedOrderLineId. It returns an empty dictionary for an empty list and has no entry for
  ''' lines with no allocated packs.
  ''' </summary>
  Public Function GetAllocatedPackCount(orderLineIds As List(Of Integer)) As Dictionary(Of Integer, Integer)
    If orderLineIds.Count = 0 Then Return New Dictionary(Of Integer, Integer)

    Dim pArgs = New OrderLine.FilterArguments()
    pArgs.Ids("=") = orderLineIds

    Dim sSQL As String = "SELECT OrderLine.OrderLineId, CASE WHEN CountUnitsAtPalletLevel = 1 THEN COUNT(DISTINCT PalletID) ELSE COUNT(DespatchAllocatePackId) END AS PackCount" &
        " FROM OrderLine" &
        " INNER JOIN DespatchAllocatePack ON OrderLine.OrderLineID = DespatchAllocatePack.DespatchedOrderLineId" &
        " INNER JOIN Product ON Product.ProductId = DespatchAllocatePack.ProductId" &
        " INNER JOIN HandlingUnit ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId"

    Dim sGroupBy As String = "GROUP BY OrderLine.OrderLineID, HandlingUnit.CountUnitsAtPalletLevel"

    Dim sWhere As String = Data.CreateWhereFromArrayList(pArgs)
    Dim packCounts = New Dictionary(Of Integer, Integer)
    Using dbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, pArgs, sSQL, sWhere, "", sGroupBy)
      Dim reader As DbDataReader = Data.ExecuteReader(mSysArgs, mDbTransaction, dbCommand)
      While reader.Read()
        Dim lineId As Integer = reader.GetInt32(reader.GetOrdinal("OrderLineId"))
        ' Adds together the separate pallet-level and unit-level rows for the same line, exactly
        ' as in the dispatched version.
        If packCounts.ContainsKey(lineId) Then
          packCounts(lineId) += reader.GetInt32(reader.GetOrdinal("PackCount"))
        Else
          packCounts.Add(lineId, reader.GetInt32(reader.GetOrdinal("PackCount")))
        End If
      End While
      reader.Close()
      reader = Nothing
    End Using
    Return packCounts
  End Function

  ''' <summary>
  ''' Single-line dispatched count for this line's ID. An empty result sums to 0.
  ''' </summary>
  Public Function GetDispatchedPackCount() As Integer
    Dim pArgs = New OrderLine.FilterArguments()
    pArgs.Id("=") = ID

    Dim sSQL As String = "SELECT CASE WHEN CountUnitsAtPalletLevel = 1 THEN COUNT(DISTINCT PalletID) ELSE COUNT(DespatchPackId) END AS PackCount" &
        " FROM OrderLine" &
        " INNER JOIN DespatchPack ON OrderLine.OrderLineID = DespatchPack.DispatchedOrderLineId" &
        " INNER JOIN Product ON Product.ProductId = DespatchPack.ProductId" &
        " INNER JOIN HandlingUnit ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId"

    ' Unlike the batch version, this also groups by ProductId, so distinct pallets are counted per
    ' product. A pallet holding packs of two pallet-level products counts 2 here but 1 in the
    ' batch method.
    Dim sGroupBy As String = "GROUP BY OrderLine.OrderLineID, DespatchPack.ProductId, HandlingUnit.CountUnitsAtPalletLevel"

    Dim sWhere As String = Data.CreateWhereFromArrayList(pArgs)
    Using dbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, pArgs, sSQL, sWhere, "", sGroupBy)
      Dim dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
      Return dataTable.AsEnumerable.Sum(Function(row) row.NzInt("PackCount"))
    End Using
  End Function

  ''' <summary>
  ''' Lines with OrderUnitTypeID = 4 use the sub-product quantities; all other lines use the
  ''' per-product pack count from the second CTE. The WHERE built from this ID applies to the outer
  ''' SELECT.
  ''' </summary>
  Public Function GetDespatchSubProductCount() As Integer Implements IAllocationOrderLine.GetDespatchSubProductCount
    Dim pArgs = New OrderLine.FilterArguments()
    pArgs.Id("=") = ID

    ' The sub-product CTE joins OrderLine by ProductID and Order, not by DispatchedOrderLineId. It
    ' therefore sums PackToSubProduct.Quantity over every despatched pack of this line's product
    ' on any despatch of the same order.
    Dim sSQL As String =
      " WITH CTE_SubProductQuantity (OrderLineID, PackCount) AS ( " &
      " " & vbTab & "SELECT        OrderLine.OrderLineID, SUM(PackToSubProduct.Quantity) AS PackCount" &
      " " & vbTab & "FROM Product INNER JOIN" &
      " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " PackToSubProduct ON Product.ProductId = PackToSubProduct.ProductId INNER JOIN" &
      " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OrderLine ON Product.ProductId = OrderLine.ProductID INNER JOIN" &
      " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " Pack ON PackToSubProduct.PackId = Pack.PackID INNER JOIN" &
      " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " DespatchPack ON Pack.PackID = DespatchPack.PackId INNER JOIN" &
      " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " Despatch ON DespatchPack.DespatchId = Despatch.DespatchID INNER JOIN" &
      " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " [Order] ON OrderLine.OrderID = [Order].OrderID AND Despatch.OrderID = [Order].OrderID" &
      " " & vbTab & "GROUP BY OrderLine.OrderLineID" &
      " )" &
      " , CTE_ProductQuantity (OrderLineID, PackCount) AS ( " &
      " " & vbTab & "SELECT        OrderLine.OrderLineID, CASE WHEN CountUnitsAtPalletLevel = 1 THEN COUNT(DISTINCT PalletID) ELSE COUNT(DespatchPackId) END AS PackCount" &
      " " & vbTab & "FROM OrderLine INNER JOIN" &
      " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " DespatchPack ON OrderLine.OrderLineID = DespatchPack.DispatchedOrderLineId INNER JOIN" &
      " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " Product ON Product.ProductId = DespatchPack.ProductId INNER JOIN" &
      " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " HandlingUnit ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId" &
      " " & vbTab & "GROUP BY OrderLine.OrderLineID, DespatchPack.ProductId, HandlingUnit.CountUnitsAtPalletLevel" &
      " )" &
      " SELECT OrderLine.OrderLineID, CASE WHEN OrderLine.OrderUnitTypeID = 4 THEN CTE_SubProductQuantity.PackCount ELSE CTE_ProductQuantity.PackCount END AS PackCount" &
      " FROM OrderLine" &
      " LEFT OUTER JOIN CTE_SubProductQuantity ON CTE_SubProductQuantity.OrderLineID = OrderLine.OrderLineID" &
      " LEFT OUTER JOIN CTE_ProductQuantity ON CTE_ProductQuantity.OrderLineID = OrderLine.OrderLineID"

    ' No outer grouping is needed because both CTEs already aggregate. CTE_ProductQuantity can
    ' still return one row per product for a line, and the Sum below adds those rows.
    Dim sGroupBy As String = ""

    Dim sWhere As String = Data.CreateWhereFromArrayList(pArgs)
    Using dbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, pArgs, sSQL, sWhere, "", sGroupBy)
      Dim dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
      ' A line with no match in the chosen CTE gets a NULL PackCount from the left joins.
      Return dataTable.AsEnumerable.Sum(Function(row) row.NzInt("PackCount"))
    End Using
  End Function

  ''' <summary>
  ''' Delegates to Product.GetProductIdClosure, passing this line and the options, on the same
  ''' transaction.
  ''' </summary>
  Public Function GetProductIdClosure(options As IOrderAllocationOptions) As IEnumerable(Of Integer) Implements IAllocationOrderLine.GetProductIdClosure
    Return New Product(mSysArgs, mDbTransaction).GetProductIdClosure(Me, options)
  End Function

  ''' <summary>
  ''' For each field, copies the default value from a new OrderLine's empty row into the grid row,
  ''' using the field's mapped column name. Fields whose mapped column is not in the grid table are
  ''' skipped.
  ''' </summary>
  Public Sub InitDataRowForGridEdit(ByRef dataRow As DataRow)
    Dim newOrderLine = New OrderLine(mSysArgs)
    Dim defaultDataRow = newOrderLine.mDataTable.NewRow
    For Each sFieldName In FieldNames.ToArray
      Dim dataRowFieldName = GetDataRowMapFieldName(sFieldName)
      'We don't want to store the ProductId into this column, we just want a column to group by in the StockForAllocation query.
      If dataRowFieldName = "ProductId" Then Continue For
      If dataRow.Table.Columns.Contains(dataRowFieldName) Then
        dataRow(dataRowFieldName) = defaultDataRow(sFieldName)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Collects every failure instead of stopping at the first one; an empty list means the record
  ''' passed.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

    Dim oResults = New List(Of IValidateRecordResult)

    If OrderId = 0 Then
      oResults.Add(New ValidateRecordResult("OrderID", "Order must be specified."))
    End If
    ' ProductId and OrderUnitTypeId must be positive, while OrderId, SupplierId and FacilityId are
    ' only rejected when exactly 0.
    If ProductId <= 0 Then
      oResults.Add(New ValidateRecordResult("ProductID", "Product must be specified."))
    End If
    If OrderUnitTypeId <= 0 Then
      oResults.Add(New ValidateRecordResult("OrderUnitTypeID", "Order Unit Type must be specified."))
    End If
    If Quantity < 0 Then
      oResults.Add(New ValidateRecordResult("Quantity", "Quantity must be non negative."))
    End If
    If SupplierId = 0 Then
      oResults.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))
    End If
    If FacilityId = 0 Then
      oResults.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
    End If

    ' A sub customer is required only when the UseSubCustomer setting is on.
    If Registry.AppReg(mSysArgs).UseSubCustomer AndAlso SubCustomerId = 0 Then
      oResults.Add(New ValidateRecordResult("SubCustomerId", "Sub Customer must be specified."))
    End If

    ' The ordered-product link is checked only when ValidateOrderProduct is set and
    ' UseOrderProductsV2 is on; both must hold.
    If ValidateOrderProduct AndAlso Registry.AppReg(mSysArgs).UseOrderProductsV2 AndAlso OrderedProductOrderLineId <= 0 Then
      oResults.Add(New ValidateRecordResult("OrderedProductOrderLineId", "Order product line must be specified."))
    End If

    Return oResults

  End Function
  ''' <summary>
  ''' Filters vw_DespatchesForOrderLine on OrderLineID and returns DespatchID and DespatchRef sorted
  ''' by DespatchRef.
  ''' </summary>
  Public Function GetDespatchForOrderLine(ByVal nOrderLine As Integer) As DataTable
    'Used to populate a combobox with Despatches for the supplied order line
    Dim args = New List(Of IFilterParameter)
    args.Add(New FilterParameter("OrderLineID", DbType.Int32, nOrderLine))
    Dim sFROMWHERE As String = "Select DespatchID, DespatchRef FROM vw_DespatchesForOrderLine"
    Dim sWhere As String = CreateWhereFromArrayList(args)
    Using dbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, args,
             sFROMWHERE, sWhere, " Order BY DespatchRef")
      Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
  End Function

  ''' <summary>
  ''' Returns the order's lines, with product and produce descriptions, whose DeletedDate is on or
  ''' after the given date. The inner joins drop lines without a matching Product or Produce.
  ''' </summary>
  Public Function FetchListForComboControlByDeletedDateOrderID(ByVal value As Date, ByVal nOrderId As Integer) As DataTable
    Dim args = New List(Of IFilterParameter)
    args.Add(New FilterParameter("vw_Orderline", "DeletedDate", DbType.Date, value, ">="))
    args.Add(New FilterParameter("OrderID", DbType.Int32, nOrderId))
    Dim sFROMWHERE As String = ""
    Dim sSort As String = ""
    sFROMWHERE = "Select vw_Orderline.OrderLineID As ID, " &
                  "vw_Orderline.LineNumber As Line, " &
                  "vw_Orderline.ProductCode As Code, " &
                  "vw_Orderline.ProductDescription As Description, " &
                  "Produce.ProduceDescription As Produce, " &
                  "vw_Orderline.Quantity, " &
                  "vw_Orderline.OrderUnitTypeCode As Unit, " &
                  "vw_Orderline.OrderID, " &
                  "vw_Orderline.DeletedDate, " &
                  "Product.ProduceId, " &
                  "Product.ProductId " &
                  "FROM vw_Orderline " &
                  "INNER JOIN Product On vw_Orderline.ProductID = Product.ProductId " &
                  "INNER JOIN Produce On Product.ProduceId = Produce.ProduceId"

    ' Sorts by dbo.fnSortNumericAlpha(LineNumber) rather than by the raw LineNumber text.
    sSort = " ORDER BY dbo.fnSortNumericAlpha(LineNumber) ASC"
    Dim sWhere As String = CreateWhereFromArrayList(args)
    Using dbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, args, sFROMWHERE, sWhere, sSort)
      Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
  End Function

  ''' <summary>
  ''' The caller supplies all filters. The left join keeps lines with no order unit type, but the
  ''' inner join drops lines with no matching product.
  ''' </summary>
  Public Function FetchListforOrderlistPicklist(args As List(Of IFilterParameter)) As DataTable

    Dim sSQL As String = "Select dbo.OrderLine.OrderLineID, " &
            "dbo.OrderLine.LineNumber, " &
            "dbo.OrderLine.OrderID, " &
            "dbo.Product.ProductCode + ' - ' + dbo.Product.ProductDescription AS Product, " &
            "dbo.OrderLine.Quantity, " &
            "dbo.OrderLine.PricePerUnit, " &
            "dbo.OrderUnitType.OrderUnitTypeCode AS [Order Unit Type], " &
            "dbo.OrderLine.Amount FROM dbo.OrderLine " &
            "LEFT OUTER JOIN dbo.OrderUnitType ON dbo.OrderLine.OrderUnitTypeID = dbo.OrderUnitType.OrderUnitTypeID " &
            "INNER JOIN dbo.Product ON dbo.OrderLine.ProductID = dbo.Product.ProductId "

    Dim sWhere As String = CreateWhereFromArrayList(args)
    Using dbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, args, sSQL, sWhere, "")
      Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

  End Function

  ''' <summary>
  ''' Builds a text of the form order description - line number - product description, e.g. "ORD1 -
  ''' 3 - ABC". It reads the Order and Product properties.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim description = New StringBuilder
      Dim sTempString = Order.UniqueDescription & " - " & LineNumber & " - " & Product.UniqueDescription
      description.Append(sTempString)
      Return description.ToString
    End Get
  End Property

  Public Property Quantity As Decimal Implements IAllocationOrderLine.Quantity
    Get
      Return CDec(mDataRow("Quantity"))
    End Get
    Set(value As Decimal)
      ' Setting Quantity recomputes Amount straight away.
      mDataRow("Quantity") = value
      CalculateAmount()
    End Set
  End Property

  <DisplayName("Price Per Unit")>
  <RadPropertyKey("[dbo].[OrderLine]", "PricePerUnit")>
  <StringLength(12)>
  Property PricePerUnit As Decimal
    Get
      Return CDec(mDataRow("PricePerUnit"))
    End Get
    Set(value As Decimal)
      ' Setting PricePerUnit also recomputes Amount.
      mDataRow("PricePerUnit") = value
      CalculateAmount()
    End Set
  End Property

  ''' <summary>
  ''' Rounds to 2 places with halves away from zero. For example, 2.5 × 0.01 = 0.025 becomes 0.03,
  ''' and 3 × 1.245 = 3.735 becomes 3.74.
  ''' </summary>
  Public Sub CalculateAmount()
    Amount = Math.Round(Quantity * PricePerUnit, 2, MidpointRounding.AwayFromZero)
  End Sub

  ''' <summary>
  ''' Loads OrderLine objects from filterArgs. Any filter parameter this method adds is appended to
  ''' the caller's filterArgs, so a reused object keeps it.
  ''' </summary>
  Public Function ListAsOrderLines(filterArgs As IFilterArguments, Optional includeOrdered As Boolean = False) As List(Of OrderLine)

    Dim result As New List(Of OrderLine)
    Dim dataTable As DataTable

    Dim query = "SELECT  OrderLineID, LineNumber, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GSTApplicable, IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, IsOrderedProduct, Comments, FacilityId, ExternalLineId, POLineQuantity FROM [dbo].[OrderLine]"
    Dim searchCriteria As String = String.Empty
    'add a order line type filter if the user has not specified an order product line type filter
    'this is only to handle a large migrated set of order lines
    If includeOrdered = False Then
      'Only bring back products that are not ordered products
      If filterArgs.FilterParameters.Where(Function(fp) fp.FieldName = "IsOrderedProduct").Count = 0 Then
        ' Added only when the caller has no IsOrderedProduct filter, so by default only lines that
        ' are not ordered products come back.
        filterArgs.FilterParameters.Add(New FilterParameter(TableName, "IsOrderedProduct", DbType.Int32, False))
      End If
    Else
      'include order product lines, so that roll up lines can be used to credit purchases
      'on the grower's invoice from the lines sold
      If Registry.AppReg(mSysArgs).UseOrderProducts = True Then
        ' With UseOrderProducts on, results are limited to products flagged OrderProduct, and the
        ' query switches to a Product join with table-qualified columns. With the setting off and
        ' includeOrdered True, no filter is added and the default query returns both kinds of
        ' line.
        filterArgs.FilterParameters.Add(New FilterParameter(Me.Product.TableName, "OrderProduct", DbType.Int32, True))
        query = "SELECT        OrderLine.OrderLineID, OrderLine.LineNumber, OrderLine.OrderID, OrderLine.ProductID, OrderLine.Quantity, OrderLine.OrderUnitTypeID, OrderLine.PricePerUnit, OrderLine.DeletedDate, OrderLine.CreatedDateTime," & vbCrLf &
          "OrderLine.ConcurTimeStamp, OrderLine.Amount, OrderLine.DespatchId, OrderLine.GSTApplicable, OrderLine.IndicativePricePerUnit, OrderLine.SupplierId, OrderLine.PackDate, OrderLine.RequestLineId," & vbCrLf &
          "OrderLine.SubCustomerId, OrderLine.OrderedProductOrderLineId, OrderLine.IsOrderedProduct, Product.OrderProduct" & vbCrLf &
          "FROM        OrderLine INNER JOIN" & vbCrLf &
          "Product ON OrderLine.ProductID = Product.ProductId"
      End If

    End If

    ' searchCriteria stays empty, so the filter parameters in filterArgs are the only restriction.
    Using module1 As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, query, searchCriteria)
      dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, module1)
    End Using
    For Each dataRow As DataRow In dataTable.Rows
      Dim orderLine = New OrderLine(mSysArgs, mDbTransaction)
      ' Each row opens a new OrderLine that shares this instance's transaction.
      orderLine.OpenRecordByDataRow(dataRow)
      result.Add(orderLine)
    Next
    Return result
  End Function

  Public Function GetNextOrderLineNumber() As Integer
    If OrderId <= 0 Then Return 0
    Try
      If Order.OrderLines.Count = 0 Then Return 1
      Return Order.OrderLines.Select(Function(ol) CInt(ol.LineNumber)).Max + 1
    Catch ex As Exception
      Return 0
    End Try
  End Function

  Public Function GetNextActualOrderLineNumber(orderId As Integer) As Integer
    Dim sSql As String = "SELECT MAX(CAST([dbo].[OrderLine].LineNumber AS INT)) FROM [dbo].[OrderLine]"
    Dim fArgs = New OrderLine.FilterArguments()
    fArgs.OrderId("=") = orderId
    fArgs.IsOrderedProduct("=") = False
    Using module1 As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, fArgs, sSql)
      Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, module1, 0) + 1
    End Using
  End Function
End Class
