' Supplies the data-access side of order lines: constructors, filtered list and count helpers, the
' in-memory row schema, the SQL list query and a summary recalculation. Each helper packs a
' DeletedDate lower bound and one equality test into a FilterArguments, then hands it to a shared
' list, combo or count method, so deleted-date filtering is applied the same way everywhere.
' FetchList turns those filters into one grouped query that adds dispatched totals, allocation and
' an optional last-price column chosen by registry settings. RecordData and mDataTableInit define
' how a single row is held and how it is classed as new or deleted.
' RecalculateOrderedProductLineSummary rolls child-line amounts into their parent line inside the
' caller's transaction.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects.RadQueryBuilder

Partial Public Class OrderLine
    Inherits Torvovia.Core.BaseBusinessClass
    Implements DorleZa.Interfaces.IAllocationOrderLine

#Region " Class Constants "

    ''' <summary>
    ''' Qualified table name; FetchList uses it as the table part of the OrderLineID filter
    ''' parameter it may add, so that condition is written against this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OrderLine]"

#End Region
#Region " Non-Generated Properties "

    ''' <summary>
    ''' Keeps rows with this OrderedProductOrderLineId whose DeletedDate is on or after deletedDate,
    ''' returned in combo-box form; Shadows hides any inherited member of this name instead of
    ''' overriding it, so a call through a base-class reference reaches the base version.
    ''' </summary>
    Public Shadows Function FetchListForComboControlByOrderedProductOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderedProductOrderLineId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The By-FacilityId helpers here share one filter (FacilityId equal to value, DeletedDate on
    ''' or after deletedDate) and differ only in what they return: a query, a DataTable, a typed
    ''' list or a combo DataTable.
    ''' </summary>
    Public Function OrderLinesByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of OrderLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return Me.OrderLines(filterArgs)
    End Function
    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsOrderLinesByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of OrderLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return Me.ListAsOrderLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Each RecordCountBy helper follows the same pattern: a DeletedDate lower bound plus one
    ''' equality on the named column. The count comes from MyBase, so any RecordCount override in
    ''' this class is bypassed.
    ''' </summary>
    Public Shadows Function RecordCountByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

    Public Shadows Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

    Public Shadows Function RecordCountByOrderUnitTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderUnitTypeId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Only the deleted-date bound is applied here, so this counts every line whose DeletedDate is
    ''' on or after value, whatever its order, product or facility.
    ''' </summary>
    Public Shadows Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

    Public Shadows Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function
    Public Shadows Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

    Public Shadows Function RecordCountBySubCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubCustomerId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

    Public Shadows Function RecordCountByOrderedProductOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderedProductOrderLineId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

    Public Shadows Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructor"
    ''' <summary>
    ''' All four constructors forward to the base. The overloads taking a DbTransaction let a new
    ''' instance run its commands inside an existing transaction, which
    ''' RecalculateOrderedProductLineSummary relies on.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region " Base Overrides "


    ''' <summary>
    ''' Extends the base setup with two class-specific settings; UsesDeletedDate is switched on to
    ''' match the DeletedDate column that mDataTableInit defines and that every filter helper here
    ''' bounds.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Column list for loading one record straight from the table, with no joins, in contrast to
    ''' the joined and grouped query that FetchList builds for lists.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  OrderLineID, LineNumber, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GSTApplicable, IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, IsOrderedProduct, Comments, FacilityId, ExternalLineId, POLineQuantity FROM [dbo].[OrderLine]"
    End Function

    ' For a DBTable to be created by the program, it is imperative that the
    ' column names in the table are named with each word capitalised (i.e. not
    ' IDENTIFIER, or validated_on), as this gives unambiguity when an underscore "_"
    ' appears i.e. "PART_1", "OTHER_PART"
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Reading converts the current row to a dictionary keyed by column; writing goes the
            ' other way and then re-derives the record's state flags from the new values.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates the backing row first when none exists, so a dictionary can be assigned to a
            ' freshly constructed object.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' An OrderLineID of 0 marks a record not yet stored: 0 gives mbIsNew True and 42 gives
            ' False. The CType throws if the column holds DBNull.
            Me.mbIsNew = (CType(mDataRow.Item("OrderLineID"), Integer) = 0)
            ' A line counts as deleted when DeletedDate holds anything other than the empty-date
            ' marker; new rows default to that marker, so they start as not deleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema of one order line. Foreign-key columns default to -1, amounts
    ''' and quantities to 0, and DeletedDate and PackDate to the empty-date marker, so a new row
    ''' references nothing and is not flagged deleted.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        ' IDENTIFIER "ID" NEEDS TO BE IN EVERY DATATABLE
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn("OrderLineID", GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            ' The display-text column takes its name from the shared DISPLAY_FIELDNAME constant
            ' and starts as an empty string.
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            dc = New DataColumn("OrderID", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("ProductID", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("Quantity", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("OrderUnitTypeID", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("PricePerUnit", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(System.DateTime))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)
            ' CreatedDateTime has no default, so a new row holds DBNull here until a value is
            ' assigned.
            dc = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
            dc = New DataColumn("Amount", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("DespatchId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("GSTApplicable", GetType(System.Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)
            dc = New DataColumn("IndicativePricePerUnit", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("SupplierId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("PackDate", GetType(System.DateTime))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("RequestLineId", GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("SubCustomerId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("OrderedProductOrderLineId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("IsOrderedProduct", GetType(System.Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)
            dc = New DataColumn("Comments", GetType(System.String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            dc = New DataColumn("FacilityId", GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("ExternalLineId", GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("POLineQuantity", GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
        End With
    End Sub

    ''' <summary>
    ''' Builds the list query from an optional last-price CTE, a guaranteed OrderLineID filter, the
    ''' joined and grouped select and the WHERE text from filterArgs, then hands every part to the
    ''' base overload. A Nothing filterArgs is replaced by an empty one, so callers may pass no
    ''' filters at all.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim strSelect As String
        Dim strGroupBy As String

        'used to handle the last price
        Dim cte_lastPrice As String = ""
        Dim lastPriceColumn As String = ""
        Dim lastPriceJoin As String = ""
        Dim lastPriceOrderBy As String = ""

        Dim appRegWrapper = Registry.AppReg(Me.mSysArgs)
        ' The three last-price fragments stay empty unless the registry turns the feature on; the
        ' interpolations further down then produce a query with no such column, CTE or join.
        If appRegWrapper.ShowLastOrderPriceOnOrderLine Then
            lastPriceColumn = ", LastPrice.LastPrice"

            ' Chooses which date decides the most recent other price: OrderDate when pricing
            ' follows the order date, otherwise RequiredDate.
            If appRegWrapper.PriceBasedOnOrderDate Then
                lastPriceOrderBy = "ORDER BY OrderDate DESC"
            Else
                lastPriceOrderBy = "ORDER BY RequiredDate DESC"
            End If

            cte_lastPrice = $", cte_LastPrice AS (SELECT OrderLineID, " &
                            $"ISNULL((SELECT TOP (1) OLine.PricePerUnit{vbCrLf}" &
                            $"FROM dbo.OrderLine AS OLine INNER JOIN{vbCrLf}" &
                            $"dbo.[Order] AS Ord ON OLine.OrderID = Ord.OrderID{vbCrLf}" &
                            $"{vbTab}{vbTab}{vbTab}{vbTab}    WHERE Oline.ProductID = OLine2.ProductID AND ord.CustomerID = Ord2.CustomerID AND OLine.OrderLineID <> Oline2.OrderLineID{vbCrLf}" &
                            $"{lastPriceOrderBy}),0)  AS LastPrice{vbCrLf}" &
                            $"{vbTab}{vbTab}{vbTab}{vbTab}    FROM OrderLine OLine2 INNER JOIN{vbCrLf}" &
                            $"{vbTab}{vbTab}{vbTab}{vbTab}    dbo.[Order] AS Ord2 ON OLine2.OrderID = Ord2.OrderID)"

            ' Joins each listed line to its computed price by OrderLineID; the CTE covers every
            ' line joined to its order, so this inner join drops only lines without a matching
            ' order.
            lastPriceJoin = $"INNER JOIN cte_LastPrice AS LastPrice ON LastPrice.OrderlineID = OrderLine.OrderLineID"


        End If

        appRegWrapper = Nothing

        ' Adds an OrderLineID <> -1 condition unless the caller already filters on that column.
        ' This changes the caller's own filterArgs object, and the Any check stops a second call
        ' with the same object from adding it twice.
        If Not filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = "OrderLineID") Then
            filterArgs.FilterParameters.Add(New FilterParameter(TABLE_NAME, "OrderLineID", DbType.Int32, -1, "<>"))
        End If

        ' Only the empty argument is handled. VB treats a Nothing string as equal to "", so
        ' Nothing takes the same branch, and any other value throws.
        Select Case filterArgs.OptionalStringArgument
            Case "" ' Standard OrderLine
                strSelect = "SELECT [dbo].[OrderLine].OrderLineID AS [ID], [dbo].[OrderLine].LineNumber AS [Line Number], [dbo].[Order].OrderID, [dbo].[Order].OrderNumber AS [Order], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[OrderLine].Quantity AS [Quantity], [dbo].[OrderUnitType].OrderUnitTypeID, [dbo].[OrderUnitType].OrderUnitTypeCode AS [Order Unit Type], [dbo].[OrderLine].PricePerUnit AS [Price Per Unit], [dbo].[OrderLine].DeletedDate AS [Deleted Date], [dbo].[OrderLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[OrderLine].Amount AS [Amount], [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch], [dbo].[OrderLine].GSTApplicable AS [GSTApplicable], [dbo].[OrderLine].IndicativePricePerUnit AS [Indicative Price Per Unit], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier], [dbo].[OrderLine].PackDate AS [Pack Date], [dbo].[CustomerToSubCustomer].CustomerToSubCustomerId, [dbo].[CustomerToSubCustomer].SubCustomerDescription AS [Sub Customer], OrderLine_0.OrderLineID AS OrderedProductOrderLineId, OrderLine_0.LineNumber AS [Ordered Product], [dbo].[OrderLine].IsOrderedProduct AS [Is Ordered Product], [dbo].[OrderLine].Comments AS [Comments], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityCode AS [Facility], [dbo].[OrderLine].ExternalLineId AS [External Line] FROM [dbo].[OrderLine]  INNER JOIN dbo.[Order] ON [dbo].[OrderLine].[OrderID] = dbo.[Order].[OrderID] INNER JOIN dbo.[Product] ON [dbo].[OrderLine].[ProductID] = dbo.[Product].[ProductId] INNER JOIN dbo.[OrderUnitType] ON [dbo].[OrderLine].[OrderUnitTypeID] = dbo.[OrderUnitType].[OrderUnitTypeID] INNER JOIN dbo.[Despatch] ON [dbo].[OrderLine].[DespatchId] = dbo.[Despatch].[DespatchID] INNER JOIN dbo.[Supplier] ON [dbo].[OrderLine].[SupplierId] = dbo.[Supplier].[SupplierId] LEFT OUTER JOIN dbo.[CustomerToSubCustomer] ON [dbo].[OrderLine].[SubCustomerId] = dbo.[CustomerToSubCustomer].[CustomerToSubCustomerId] INNER JOIN dbo.[OrderLine] ON [dbo].[OrderLine].[OrderedProductOrderLineId] = dbo.[OrderLine].[OrderLineID] INNER JOIN dbo.[Facility] ON [dbo].[OrderLine].[FacilityId] = dbo.[Facility].[FacilityId]"
                strGroupBy = ""
                ' CTE_SubProductQuantity totals PackToSubProduct quantities per order, product and
                ' sub-customer for dispatched packs; the main select joins each line to its
                ' dispatched packs, allocation view and lookups. Dispatched depends on
                ' OrderUnitTypeId: 1 sums pack weights, 2 multiplies the dispatched pack count by
                ' FruitPerPack, 3 counts distinct pallets when CountUnitsAtPalletLevel is 1 and
                ' packs otherwise, and 4 sums the CTE quantity; any other value gives NULL. For
                ' example, type 2 with 4 packs and FruitPerPack 12 gives 48.
                strSelect = $"
					WITH CTE_SubProductQuantity(OrderID, ProductId, Quantity, SubCustomerId) AS (
						SELECT
							Order_1.OrderID,
							PackToSubProduct.ProductId,
							SUM(PackToSubProduct.Quantity) AS Quantity,
							PackToSubProduct.SubCustomerId
						FROM
							Despatch
							INNER JOIN DespatchPack AS DespatchPack_2 ON Despatch.DespatchID = DespatchPack_2.DespatchId
							INNER JOIN [Order] AS Order_1 ON Despatch.OrderID = Order_1.OrderID
							INNER JOIN OrderLine AS Orderline_2 ON Order_1.OrderID = Orderline_2.OrderID
							INNER JOIN PackToSubProduct ON Orderline_2.ProductID = PackToSubProduct.ProductId
							AND DespatchPack_2.PackId = PackToSubProduct.PackId
							AND Orderline_2.SubCustomerId = PackToSubProduct.SubCustomerId
						WHERE
							(
								Orderline_2.DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102)
							)
						GROUP BY
							PackToSubProduct.ProductId,
							PackToSubProduct.SubCustomerId,
							Order_1.OrderID
					) {cte_lastPrice}
					SELECT
						OrderLine.OrderLineID AS ID,
						OrderLine.LineNumber AS [Line Number],
						OrderLine.OrderID,
						[Order].OrderNumber AS [Order],
						OrderLine.ProductID,
						Product.ProductCode + ' - ' + Product.ProductDescription AS Product,
						OrderLine.OrderUnitTypeID,
						OrderUnitType.OrderUnitTypeCode AS [Order Unit Type],
						OrderLine.GSTApplicable AS [GST Applicable],
						OrderLine.Quantity,
						OrderLine.Comments,
						COUNT(DespatchPack_1.DespatchPackId) AS [Units Dispatched],
						OrderLine.PricePerUnit AS [Price Per Unit],
						OrderLine.DeletedDate AS [Deleted Date],
						OrderLine.ConcurTimeStamp AS [Concur Time Stamp],
						OrderLine.Amount,
						Despatch_1.DespatchID,
						Despatch_1.DespatchRef AS Despatch,
						CASE orderline.OrderUnitTypeId WHEN 1 THEN ISNULL(SUM(Pack.Weight), 0) WHEN 2 THEN ISNULL(
							COUNT(DespatchPack_1.DespatchPackId) * (Product.FruitPerPack),
							0
						) WHEN 3 THEN ISNULL(
							CASE WHEN CountUnitsAtPalletLevel = 1 THEN COUNT(DISTINCT DespatchPack_1.PalletID) ELSE COUNT(DespatchPackId) END,
							0
						) WHEN 4 THEN ISNULL(SUM(CTE_SubProductQuantity_1.Quantity), 0) END AS Dispatched,
						OrderLine.IndicativePricePerUnit AS [Indicative Price Per Unit],
						ISNULL(vw_AllocatedProduct.Allocated, 0) AS Allocated,
						0.00 AS PricePerKg,
						OrderLine.SubCustomerId,
						CustomerToSubCustomer.SubCustomerCode,
						CustomerToSubCustomer.SubCustomerDescription,
OrderedProductOrderLine.OrderLineId AS OrderedProductOrderLineId,
						OrderedProduct.ProductId AS OrderProductId,
						OrderedProduct.ProductCode AS OrderProductCode,
						OrderLine.IsOrderedProduct,
CAST(Product.OrderProduct AS BIT) AS IsOrderProduct,
OrderLine.FacilityId,
OrderLine.POLineQuantity
{lastPriceColumn}
					FROM
						HandlingUnit
						INNER JOIN Product
						INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId
						RIGHT OUTER JOIN Despatch AS Despatch_2
						INNER JOIN [Order] ON Despatch_2.OrderID = [Order].OrderID
						LEFT OUTER JOIN Pack
						INNER JOIN DespatchPack AS DespatchPack_1 ON DespatchPack_1.PackId = Pack.PackID ON Despatch_2.DespatchID = DespatchPack_1.DespatchId
						RIGHT OUTER JOIN CTE_SubProductQuantity AS CTE_SubProductQuantity_1
						RIGHT OUTER JOIN OrderLine AS OrderedProductOrderLine
						INNER JOIN CustomerToSubCustomer
						INNER JOIN OrderLine ON CustomerToSubCustomer.CustomerToSubCustomerId = OrderLine.SubCustomerId ON OrderedProductOrderLine.OrderLineID = OrderLine.OrderedProductOrderLineId
						INNER JOIN Product AS OrderedProduct ON OrderedProductOrderLine.ProductID = OrderedProduct.ProductId ON CTE_SubProductQuantity_1.SubCustomerId = OrderLine.SubCustomerId
						AND CTE_SubProductQuantity_1.OrderID = OrderLine.OrderID
						AND CTE_SubProductQuantity_1.ProductId = OrderLine.ProductID
						LEFT OUTER JOIN vw_AllocatedProduct ON OrderLine.OrderLineID = vw_AllocatedProduct.OrderLineID ON DespatchPack_1.DispatchedOrderLineId = OrderLine.OrderLineID
						AND [Order].OrderID = OrderLine.OrderID
						AND DespatchPack_1.DeletedDate = OrderLine.DeletedDate ON Product.ProductId = OrderLine.ProductID
						LEFT OUTER JOIN OrderUnitType ON OrderLine.OrderUnitTypeID = OrderUnitType.OrderUnitTypeID
						LEFT OUTER JOIN Despatch AS Despatch_1 ON OrderLine.DespatchId = Despatch_1.DespatchID
{lastPriceJoin}"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built after the OrderLineID condition was added, so that condition
        ' always appears in it.
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Every non-aggregated select column, including LastPrice when it is enabled, must be
        ' listed here for the COUNT and SUM aggregates to form valid SQL; a column added to the
        ' select has to be added here too.
        strGroupBy = $" GROUP BY OrderLine.OrderLineID
			, orderline.LineNumber
			, orderline.OrderID
			, [Order].OrderNumber
			, orderline.ProductID
			, Product.ProductCode
			, Product.ProductDescription
			, orderline.Quantity
			, orderline.Comments
			, orderline.OrderUnitTypeID
			, OrderUnitType.OrderUnitTypeCode
			, orderline.PricePerUnit
			, orderline.DeletedDate
			, orderline.Amount
			, Despatch_1.DespatchRef
			, Despatch_1.DespatchID
			, orderline.GSTApplicable
			, orderline.ConcurTimeStamp
			, Produce.RequiresInwardsWeights
			, Product.FruitPerPack
			, Product.Weight
			, HandlingUnit.CountUnitsAtPalletLevel
			, orderline.IndicativePricePerUnit
			, orderline.SubCustomerId
			, CustomerToSubCustomer.SubCustomerCode
			, CustomerToSubCustomer.SubCustomerDescription
			, OrderedProduct.ProductId
			, OrderLine.IsOrderedProduct
, OrderedProductOrderLine.OrderLineId
			, OrderedProduct.ProductCode
, Product.OrderProduct
, OrderLine.FacilityId
,OrderLine.POLineQuantity
, vw_AllocatedProduct.Allocated{lastPriceColumn}"

        ' Passes the select, WHERE, ordering and grouping to the base overload as separate parts.
        Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strGroupBy)

    End Function

    ''' <summary>
    ''' Explicit interface implementation that reads and writes the class's own FacilityId, so
    ''' callers typed as IAllocationOrderLine see the same value.
    ''' </summary>
    Private Property IAllocationOrderLine_FacilityId As Integer Implements IAllocationOrderLine.FacilityId
        Get
            Return FacilityId
        End Get
        Set(value As Integer)
            FacilityId = value
        End Set
    End Property

    ''' <summary>
    ''' Requires IsOrderedProduct to be False, which leaves out ordered-product lines; the two
    ''' variants below keep those lines and pass True to ListAsOrderLines.
    ''' </summary>
    Public Function ListAsOrderLinesByOrderId(ByVal value As Integer, deletedDate As Date) As List(Of OrderLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId("=") = value
        filterArgs.IsOrderedProduct("=") = False
        Return Me.ListAsOrderLines(filterArgs)
    End Function

    Public Function ListAsOrderLinesWithOrderedByOrderId(ByVal value As Integer, deletedDate As Date) As List(Of OrderLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId("=") = value
        Return Me.ListAsOrderLines(filterArgs, True)
    End Function

    ''' <summary>
    ''' The IsOrderedProduct True filter is added only when UseOrderProductsV2 is set; otherwise
    ''' this returns the same lines as ListAsOrderLinesWithOrderedByOrderId.
    ''' </summary>
    Public Function ListAsOrderedLinesByOrderId(ByVal value As Integer, deletedDate As Date) As List(Of OrderLine)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderId("=") = value
            If Registry.AppReg(Me.mSysArgs).UseOrderProductsV2 Then .IsOrderedProduct("=") = True
        End With
        Return Me.ListAsOrderLines(filterArgs, True)
    End Function

    ''' <summary>
    ''' Recomputes a summary line from the lines that point to it: it sums their Amount onto the
    ''' summary line, derives PricePerUnit from the summary line's own Quantity and saves. A failed
    ''' open or save result is returned unchanged.
    ''' </summary>
    Public Function RecalculateOrderedProductLineSummary(ByVal orderedProductLineId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments

        filterArgs.OrderedProductOrderLineId("=") = orderedProductLineId
        filterArgs.IsOrderedProduct("=") = False

        ' Reads only the child lines, those whose OrderedProductOrderLineId is the summary id and
        ' that are not ordered products themselves, through a new OrderLine bound to the same
        ' transaction so the read runs within it.
        Dim lineTable As DataTable = RadQueryBuilderUtils.BuildQuery(New OrderLine(mSysArgs, mDbTransaction)).
            Select(Of OrderLine)({"OrderLineID", "Amount", "Quantity", "OrderedProductOrderLineId"}).
            Execute(filterArgs, False, False)

        Dim summaryLine As New OrderLine(Me.mSysArgs, Me.mDbTransaction)
        ' The summary line is opened through its own instance in the same transaction, so the save
        ' below joins the caller's work.
        Dim result As IMethodResult = summaryLine.OpenRecord(orderedProductLineId)

        If Not result.IsSuccessful Then
            Return result
        End If

        With summaryLine
            ' Sums each child's Amount through NzDec; children of 10.00 and 15.50 give 25.50, and
            ' with no children LINQ's Sum gives 0.
            .Amount = lineTable.AsEnumerable().Sum(Function(dr) dr.NzDec("Amount"))

            ' Quantity is not recalculated, so the price follows the summary line's stored
            ' Quantity, which must be non-zero: 25.50 over 5 gives 5.10.
            .PricePerUnit = .Amount / .Quantity

            result = .SaveRecord

            If Not result.IsSuccessful Then Return result

        End With

        ' A new success result is returned here instead of the save result.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

#End Region

End Class
