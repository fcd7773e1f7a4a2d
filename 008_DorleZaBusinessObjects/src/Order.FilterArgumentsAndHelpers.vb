' Adds to the Order business object its list and report queries, despatch checks and order-line
' creation, plus the nested FilterArguments class that callers use to describe which rows they
' want. Each query takes filter entries of table, column, DbType, value and operator.
' Data.CreateWhereFromArrayList builds the WHERE text from them, and FetchList or
' Data.CreateCommand pairs that text with a fixed SELECT, so every filtered column must belong to
' a table named in that SELECT. All database work runs on the record's mSysArgs and
' mDbTransaction, so the reads and the order-line saves share the caller's transaction. Option
' Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects.OrderLine
Imports DorleZa.BusinessObjects.Order

Partial Public Class Order
    Inherits BaseBusinessClass


    ''' <summary>
    ''' Returns the order list with readable column headings. A missing filter is replaced by an
    ''' empty FilterArguments so the WHERE builder always gets an object.
    ''' </summary>
    Public Function WebPortalFetchList(filterArgs As IFilterArguments) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        ' Left empty because SELECT_LIST already carries its own FROM and JOIN text.
        Const FROM_CLAUSE As String = ""

        ' Order numbers are sorted through dbo.fnSortNumericAlpha, highest first. Ties are broken
        ' by newest order date, then by ascending status id.
        Const DEFAULT_SORT_ORDER As String = "ORDER BY dbo.fnSortNumericAlpha([Order].OrderNumber) DESC, [Order].OrderDate DESC, [Order].OrderStatusId ASC "
        ' Every join is an INNER JOIN, so an order with no matching customer, status or marketer
        ' row is left out of the list. The bracketed aliases become the result's column names.
        Const SELECT_LIST As String = "SELECT [dbo].[Order].OrderID AS [ID], [dbo].[Order].OrderNumber AS [Order #], [dbo].[Order].OrderDate AS [Order Date], [dbo].[OrderStatus].OrderStatusDescription AS [Status], [dbo].[Customer].CustomerDescription AS [Customer], [dbo].[Marketer].MarketerDescription AS [Marketer], [dbo].[Order].RequiredDate AS [Required Date], [dbo].[Order].PONumber AS [Purchase Order #], [dbo].[Order].DeliveryDocketNumber AS [Delivery Docket #] FROM [dbo].[Order] " & _
            " INNER JOIN dbo.[Customer] ON [dbo].[Order].[CustomerID] = dbo.[Customer].[CustomerID]" & _
            " INNER JOIN dbo.[OrderStatus] ON [dbo].[Order].[OrderStatusID] = dbo.[OrderStatus].[OrderStatusID]" & _
            " INNER JOIN dbo.[Marketer] ON [dbo].[Order].[MarketerId] = dbo.[Marketer].[MarketerId]"

        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The WHERE text and the filter object are passed together, so FetchList can bind the
        ' values behind the generated clause.
        Return FetchList(filterArgs, SELECT_LIST, whereClause, DEFAULT_SORT_ORDER, FROM_CLAUSE)

    End Function

    ''' <summary>
    ''' Works only on the despatches already loaded on the order passed in, not on Me. It stops at
    ''' the first despatch with any pallet, and an order with no despatches gives False. Unlike
    ''' HasDespatchedPallets, it runs no query and applies no deleted-date test.
    ''' </summary>
    Public Function OrderHasDespatchedPallets(order As Order) As Boolean
        For Each d In order.Despatches
            If d.DespatchPallets.Count > 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Gives one row per despatch and pallet number, holding the earliest PackedOnDate among the
    ''' packs on that pallet. Callers narrow it with filters on Pack, Pallet, DespatchPallet,
    ''' Despatch or Order columns.
    ''' </summary>
    Public Function EarliestPackDateForOrderPallets(filterArgs As IFilterArguments) As DataTable

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Const DefaultSortOrder As String = ""
        Const SelectList As String = _
            "SELECT DespatchPallet.DespatchId, Pallet.PalletNumber, MIN(Pack.PackedOnDate) AS EarliestPackDate " & _
            "FROM Pack INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId " & _
            "INNER JOIN DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId " & _
            "INNER JOIN Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID " & _
            "INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID"
        ' Although it is named as a from clause, this constant holds the GROUP BY that makes the
        ' MIN aggregate valid. Each non-aggregated column in the SELECT appears in it.
        Const FromClause As String = "GROUP BY DespatchPallet.DespatchId, Pallet.PalletNumber, Despatch.OrderID, [Order].OrderID"

        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, SelectList, whereClause, DefaultSortOrder, FromClause)

    End Function

    ''' <summary>
    ''' Queries the database on every read. It counts DespatchPallet rows linked through Despatch to
    ''' this order (Me.ID), keeping only rows where both the despatch and the despatch-pallet
    ''' DeletedDate equal Constants.EmptyDateValue.
    ''' </summary>
    Public ReadOnly Property HasDespatchedPallets As Boolean
        Get

            Dim args As New FilterArguments
            ' The default indexed property takes the operator as its index, so this adds the
            ' condition OrderID = Me.ID.
            args("="c) = Me.ID
            ' Both tables have a column called DeletedDate, so each filter is given its own
            ' parameter name to keep the two bound values apart.
            args.FilterParameters.Add(New FilterParameter(Despatch.TABLE_NAME, Despatch.FieldNames.DeletedDate, DbType.DateTime, Constants.EmptyDateValue, "=", "DespatchDeletedDate"))
            args.FilterParameters.Add(New FilterParameter(DespatchPallet.TABLE_NAME, DespatchPallet.FieldNames.DeletedDate, DbType.DateTime, Constants.EmptyDateValue, "=", "DespatchPalletDeletedDate"))

            Const commandText As String = _
                "SELECT COUNT(DespatchPallet.DespatchPalletId) AS Expr1 " & _
                "FROM [Order] INNER JOIN " & _
                "Despatch ON [Order].OrderID = Despatch.OrderID INNER JOIN " & _
                "DespatchPallet ON Despatch.DespatchID = DespatchPallet.DespatchId"

            ' This CreateCommand overload takes the whole FilterArguments and mDb, unlike the
            ' later calls, which pass FilterParameters and mSysArgs.
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, commandText)
                ' COUNT always returns one integer, so any count above zero means at least one
                ' live pallet is on a live despatch of this order.
                Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd) > 0
            End Using

        End Get

    End Property

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Backing field for HideCancelled. Unlike the other members of this class, it is never
        ''' passed to SetFilter here, so setting it adds no condition through this code.
        ''' </summary>
        Dim _HideCancelled As Boolean

        ''' <summary>
        ''' Write-only: the whole list is stored as one filter on OrderStatusID with operator "=".
        ''' The last argument names the parameter, so the list does not share a name with the
        ''' single-value OrderStatusId filter.
        ''' </summary>
        Public WriteOnly Property OrderStatusIds As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(Order.TABLE_NAME, "OrderStatusID", DbType.Int32, value, "=", "OrderStatusIds")
            End Set
        End Property

        Public WriteOnly Property OrderNumbers As List(Of String)
            Set(value As List(Of String))
                ' Uses DbType.String, while the single-value OrderNumber property binds the same
                ' column as AnsiString.
                SetFilter(Order.TABLE_NAME, "OrderNumber", DbType.String, value, "=", "OrderNumbers")
            End Set
        End Property


        Public Property HideCancelled As Boolean
            Get
                Return _HideCancelled
            End Get
            Set(value As Boolean)
                _HideCancelled = value
            End Set
        End Property

        ''' <summary>
        ''' Default member, so args("=") = 5 sets the filter OrderID = 5. The getter ignores the
        ''' operator and returns 0 when no OrderID filter has been set.
        ''' </summary>
        Default Public Property Id(arithOperator As String) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Order.TABLE_NAME, "OrderID", 0)
            End Get
            Set(value As Integer)
                SetFilter(Order.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The properties from here on follow one pattern: the operator defaults to "=", the setter
        ''' stores a single filter on the Order table, and the getter returns the stored value or
        ''' the fallback given to GetFilterValue.
        ''' </summary>
        Public Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Order.TABLE_NAME, "CustomerID", 0)
            End Get
            Set(value As Integer)
                SetFilter(Order.TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Order.TABLE_NAME, "OrderTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(Order.TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Order.TABLE_NAME, "OrderNumber", "")
            End Get
            Set(value As String)
                ' Text columns are bound as DbType.AnsiString, which is non-Unicode text.
                SetFilter(Order.TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Order.TABLE_NAME, "PONumber", "")
            End Get
            Set(value As String)
                SetFilter(Order.TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VersionNo(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Order.TABLE_NAME, "VersionNo", 0)
            End Get
            Set(value As Integer)
                SetFilter(Order.TABLE_NAME, "VersionNo", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Order.TABLE_NAME, "OrderStatusID", 0)
            End Get
            Set(value As Integer)
                SetFilter(Order.TABLE_NAME, "OrderStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Order.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Order.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through SetDateRange, rather than the single
        ''' comparison that the DeletedDate property sets.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Order.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Order.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Order.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Order.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter on the concurrency stamp. The getter falls back to Nothing rather than to
        ''' an empty array.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(Order.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(Order.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property OrderDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Order.TABLE_NAME, "OrderDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Order.TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub OrderDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Order.TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub

        Public Property RequiredDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Order.TABLE_NAME, "RequiredDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Order.TABLE_NAME, "RequiredDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub RequiredDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Order.TABLE_NAME, "RequiredDate", fromDate, toDate)
        End Sub

        Public Property Comment(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Order.TABLE_NAME, "Comment", "")
            End Get
            Set(value As String)
                SetFilter(Order.TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Amount(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Order.TABLE_NAME, "Amount", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(Order.TABLE_NAME, "Amount", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Priced(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Order.TABLE_NAME, "Priced", False)
            End Get
            Set(value As Boolean)
                SetFilter(Order.TABLE_NAME, "Priced", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDocComment(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Order.TABLE_NAME, "DespatchDocComment", "")
            End Get
            Set(value As String)
                SetFilter(Order.TABLE_NAME, "DespatchDocComment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Order.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Order.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PromotionId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Order.TABLE_NAME, "PromotionId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Order.TABLE_NAME, "PromotionId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GardeLinRequestId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Order.TABLE_NAME, "GardeLinRequestId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Order.TABLE_NAME, "GardeLinRequestId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MarketId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Order.TABLE_NAME, "MarketId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Order.TABLE_NAME, "MarketId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Builds, per product on one order, a pallet-count text for the confirmation sub-report. The
    ''' SQL sums live order-line quantities per product, weight, units-per-pallet, unit type and
    ''' pallet type. The result is then grouped again in memory by the joined code-and-description
    ''' text.
    ''' </summary>
    Public Function GetOrderConfirmationSubReportData(orderId As Integer) As DataTable


        ' PalletQuantity starts as an empty placeholder column so it can be filled in memory
        ' below. The LEFT JOIN keeps products that have no live pallet type, and UnitsPerPallet is
        ' then DBNull.
        Const commandText As String = "SELECT [Order].OrderID, Product.ProductCode + ' - ' + Product.ProductDescription AS ProductDescription, SUM(OrderLine.Quantity) AS Quantity, Product.Weight, ProductToPalletType.UnitsPerPallet, OrderLine.OrderUnitTypeID, '' AS PalletQuantity, ProductToPalletType.ProductToPalletTypeId " & _
                                        "FROM [Order] INNER JOIN " & _
                                        "OrderLine ON [Order].OrderID = OrderLine.OrderID INNER JOIN " & _
                                        "Product ON OrderLine.ProductID = Product.ProductId LEFT OUTER JOIN " & _
                                        "ProductToPalletType ON Product.ProductId = ProductToPalletType.ProductId AND ProductToPalletType.DeletedDate = '2099-12-31'"

        Const groupBy As String = " GROUP BY [Order].OrderID, Product.ProductCode, Product.ProductDescription, Product.Weight, ProductToPalletType.UnitsPerPallet, OrderLine.OrderUnitTypeID, ProductToPalletType.ProductToPalletTypeId"

        Dim filterArgs As New FilterArguments
        ' The OrderID condition set here is the one used to build the WHERE text and the command
        ' parameters.
        filterArgs("="c) = orderId
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        ' Appended to the generated clause, which here always holds the OrderID condition, so only
        ' live order lines are summed.
        whereClause &= " AND (OrderLine.DeletedDate = '2099-12-31')"

        Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs.FilterParameters, commandText, whereClause, groupBy)
            Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            ' Rows are grouped on the code-and-description text, so a product with two live pallet
            ' types, or lines in two unit types, gives a group with more than one row.
            For Each grpByCode In dt.AsEnumerable.GroupBy(Function(r) r("ProductDescription"))
                Dim palletQty As String = "0"

                Dim anyRow As DataRow = grpByCode.First
                ' Ambiguity in the number of units per pallet
                If grpByCode.Count > 1 Then
                    ' With more than one row, there is no single units-per-pallet value to divide
                    ' by, so the group gets a message instead of a number.
                    palletQty = "Multiple Product to Pallet Types found"
                ElseIf IsDBNull(anyRow("UnitsPerPallet")) Then
                    palletQty = "No Product to Pallet Type found"
                Else
                    Dim qty As Decimal = 0
                    Dim unitsPerPallet As Decimal = anyRow.NzDec("UnitsPerPallet")

                    Select Case CType(anyRow("OrderUnitTypeId"), DorleZaConstants.OrderUnitTypeIndex)
                        Case DorleZaConstants.OrderUnitTypeIndex.WeightUnits
                            ' Weight-unit lines are turned into case counts first. For example, a
                            ' quantity of 600 with a product weight of 12 gives 50 cases.
                            qty = anyRow.NzDec("Quantity") / anyRow.NzDec("Weight")

                        Case DorleZaConstants.OrderUnitTypeIndex.CaseUnits
                            qty = anyRow.NzDec("Quantity")

                        Case Else
                            ' This message can still be replaced by the zero units-per-pallet
                            ' message below, because that check runs after the Select.
                            palletQty = "Unknown order unit type"

                    End Select

                    ' A quantity of zero leaves the text "0", and dividing is skipped.
                    If unitsPerPallet = 0 Then
                        palletQty = "Units per pallet is zero"
                    ElseIf Not qty = 0 Then
                        ' For example, 50 cases at 40 units per pallet gives 1.25. The Decimal
                        ' result is converted to text for the string column.
                        palletQty = qty / unitsPerPallet
                    End If
                End If

                ' Every row in the group gets the same text, so the rows become identical in the
                ' three columns kept below.
                For Each row As DataRow In grpByCode
                    row("PalletQuantity") = palletQty
                Next
            Next

            ' ToTable with distinct set to True keeps one row per order, description and pallet
            ' text. This collapses each group to a single line.
            Return New DataView(dt).ToTable(True, "OrderID", "ProductDescription", "PalletQuantity")
        End Using


    End Function

    ''' <summary>
    ''' Adds a zero-quantity line for a product to this order and saves it at once. It throws
    ''' ApplicationException if the product cannot be opened or the save fails, and otherwise
    ''' returns the saved line.
    ''' </summary>
    Public Function CreateOrderLine(productId As Integer, supplierId As Integer, packDate As Date) As IAllocationOrderLine
        Dim ol As New OrderLine(mSysArgs, mDbTransaction)
        Dim p As New Product(mSysArgs, mDbTransaction)
        Dim r As IMethodResult = p.OpenRecord(productId)
        If Not r.Result = IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(String.Format("Unable to open product record: {0}", r.ErrorMessage))
        End If
        r = Nothing

        ol.OrderId = Me.ID
        ol.ProductId = productId
        ' The unit type comes from the product record, which is why the product is opened before
        ' the line is filled.
        ol.OrderUnitTypeId = p.OrderUnitTypeId
        ol.Quantity = 0
        ' New lines start with DespatchId -1 and Quantity 0. The pack date is cut to its date
        ' part.
        ol.DespatchId = -1
        ol.SupplierId = supplierId
        ol.PackDate = packDate.Date
        ' The line number is taken from GetNextLineNumber before the save.
        ol.LineNumber = GetNextLineNumber()

        r = ol.SaveRecord()
        If Not r.Result = IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(String.Format("Failed to create order line for product {0} on order {1}: {2}", p.ProductCode, Me.OrderNumber, r.ErrorMessage))
        End If
        r = Nothing

        Return ol
    End Function

    ''' <summary>
    ''' Opens the given order, which need not be Me, and the product, and throws if either fails to
    ''' open. A line is found or made only when the order has OnlyShowOrderProducts set and the
    ''' product is flagged OrderProduct. Every other path returns -1.
    ''' </summary>
    Public Function CreateOrderedProductOrderLine(orderId As Integer, productId As Integer, Optional supplierId As Integer = -1, Optional packDate As Date = #12/31/2099#) As Integer

        Dim orderRecord As New Order(mSysArgs, Me.DbTransaction)
        Dim result = orderRecord.OpenRecord(orderId)
        result.ThrowIfError()

        Dim productRecord As New Product(mSysArgs, mDbTransaction)
        result = productRecord.OpenRecord(productId)
        result.ThrowIfError()

        If orderRecord.OnlyShowOrderProducts AndAlso productRecord.OrderProduct Then
            Dim c As New ProductToOrderProduct(mSysArgs, Me.DbTransaction)
            Dim filterArgs As New ProductToOrderProduct.FilterArguments
            filterArgs.ProductId("=") = productRecord.ID
            Dim table = c.FetchListWithProperties(filterArgs, {ProductToOrderProduct.ORDERPRODUCTID_FIELD})
            ' FirstOrDefault gives 0 when the product has no mapped order product, and then
            ' nothing is created. If there are several mappings, the first row returned is used.
            Dim prodId As Integer = table.AsEnumerable.Select(Function(dr) dr.NzInt("OrderProductId")).FirstOrDefault

            If prodId > 0 Then
                Dim ol As New OrderLine(mSysArgs, mDbTransaction)
                Dim orderLineFilterArgs As New OrderLine.FilterArguments
                orderLineFilterArgs.ProductId("=") = prodId
                orderLineFilterArgs.OrderId("=") = orderId
                ' If a line for the mapped order product already exists on the order, its id is
                ' returned and no new line is saved.
                If ol.OpenRecordByFilterArguments(orderLineFilterArgs).IsSuccessful Then
                    Return ol.ID
                Else
                    ol.OrderId = orderId
                    ol.ProductId = If(prodId > 0, prodId, productRecord.ID)
                    ol.OrderUnitTypeId = productRecord.OrderUnitTypeId
                    ol.Quantity = 0
                    ol.DespatchId = -1
                    ol.SupplierId = supplierId
                    ol.PackDate = packDate.Date
                    ' Ordered-product lines are numbered by GetNextOrderedProductLineNumber, not
                    ' GetNextLineNumber, and are flagged IsOrderedProduct.
                    ol.LineNumber = GetNextOrderedProductLineNumber()
                    ol.IsOrderedProduct = True

                    Dim r As IMethodResult = ol.SaveRecord()
                    r.ThrowIfError()

                    Return ol.ID
                End If
            End If
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Lists the batches despatched for one order, keyed by product and by the order line each pack
    ''' was despatched against. The order matches only while its DeletedDate is later than the
    ''' current time.
    ''' </summary>
    Public Function GetOrderBatchData(orderId As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs("="c) = orderId
        filterArgs.DeletedDate(">") = Now
        Const commandText As String = "SELECT [Order].OrderID, [Order].OrderNumber, Pack.ProductID, DespatchPack.DispatchedOrderLineId,Pack.BatchId FROM [Order] INNER JOIN Despatch ON [Order].OrderID = Despatch.OrderID INNER JOIN DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId INNER JOIN Pack ON DespatchPack.PackId = Pack.PackID"
        Dim whereDeliveryClause As String = Data.CreateWhereFromArrayList(filterArgs)
        ' Although it is named as a sort order, this constant holds a GROUP BY, so each
        ' combination of order, batch, product and despatched line appears once.
        Const defaultSortOrder As String = "GROUP BY [Order].OrderID, [Order].OrderNumber, Pack.BatchId, Pack.ProductID, DespatchPack.DispatchedOrderLineId"
        Try
            Using command As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs.FilterParameters, commandText, whereDeliveryClause, defaultSortOrder)
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Pairs orders with the application user whose id is stored in Order.EditStatus. The inner
    ''' join drops orders whose EditStatus matches no AppUserId.
    ''' </summary>
    Public Function FetchOrdersWithUser(args As IFilterArguments) As DataTable

        ' Lines are joined with vbNewLine. Any whitespace between the SQL words is enough, as long
        ' as the words do not run together.
        Dim commandText As String = "SELECT [Order].OrderID, Core.AppUser.AppUserName, Core.AppUser.AppUserId" & vbNewLine &
            "FROM [Order] INNER JOIN" & vbNewLine &
            "Core.AppUser ON [Order].EditStatus = Core.AppUser.AppUserId"

        Const defaultSortOrder As String = ""
        Dim whereDeliveryClause As String = Data.CreateWhereFromArrayList(args)

        Try
            ' The caller's filter parameters are bound as they are, so filters must name the Order
            ' or Core.AppUser tables used here.
            Using command As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args.FilterParameters, commandText, whereDeliveryClause, defaultSortOrder)

                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns order and product-group pairs for the given order ids, counting only order lines
    ''' whose DeletedDate equals Constants.EmptyDateValue. There is no DISTINCT or GROUP BY, so an
    ''' order with three lines in one group yields three identical rows.
    ''' </summary>
    Public Function FetchOrderedProductGroups(orderIds As List(Of Integer)) As DataTable
        Const commandText As String = "SELECT OrderLine.OrderID, ProductGroup.ProductGroupID " & vbTab & _
            "FROM OrderLine INNER JOIN " & vbTab & _
                "Product ON OrderLine.ProductID = Product.ProductId INNER JOIN " & vbTab & _
                "ProductGroup ON Product.ProductGroupID = ProductGroup.ProductGroupID"

        Dim args As New List(Of IFilterParameter)

        ' One filter holds the whole id list. It uses the bracketed schema-qualified name for
        ' OrderLine, while the SELECT text writes OrderLine without brackets.
        args.Add(New FilterParameter("[dbo].[OrderLine]", "OrderID", DbType.Int32, orderIds))
        args.Add(New FilterParameter("[dbo].[OrderLine]", "DeletedDate", DbType.Date, Constants.EmptyDateValue))
        Dim whereClause As String = Data.CreateWhereFromArrayList(args)

        Const defaultSortOrder As String = ""

        Try
            Using command As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, commandText, whereClause, defaultSortOrder)

                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
            End Using
        Catch ex As Exception
            Throw ex
        End Try


    End Function

End Class
