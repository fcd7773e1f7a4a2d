' Validates an Order before it is saved, decides whether it may be deleted, and removes its lines
' and despatches. It also runs read-only queries: the order view for a despatch, the order's
' versions, the marshalling report, product details and incomplete boxes. It can also find or
' create the daily automatic transfer order. Settings read through Registry.AppReg decide which
' checks run and which SQL fragments are added. Every query and every child object built here gets
' the same mSysArgs and mDbTransaction, so they all run in the caller's transaction.
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.RegistryWrappers

Partial Public Class Order
    Inherits BaseBusinessClass

#Region " Validation "

    ''' <summary>
    ''' Collects every failure instead of stopping at the first one, so an empty list means the
    ''' record is valid. It also writes to the record: MarketId, MarketerId and WebPortalUserId can
    ''' be set to -1 depending on settings. The values saved after validation can therefore differ
    ''' from what the user entered.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)

        'N.B. Order type specific validation can be found in OrderLineValidation. 
        If CustomerId = 0 OrElse (CustomerId < 0 AndAlso OrderTypeId = OrderType.OrderTypeIndex.Sale) Then
            results.Add(New ValidateRecordResult("CustomerID", "Customer must be specified."))
        End If
        If OrderTypeId = 0 Then
            results.Add(New ValidateRecordResult("OrderTypeID", "Type must be specified."))
        End If
        If String.IsNullOrEmpty(OrderNumber) Then
            results.Add(New ValidateRecordResult("OrderNumber", "Number must be specified."))
        End If
        If OrderStatusId = 0 Then
            results.Add(New ValidateRecordResult("OrderStatusID", "Status must be specified."))
        End If
        ' Constants.EmptyDateValue is the value an unset date holds, so a date equal to it counts
        ' as missing.
        If OrderDate = Constants.EmptyDateValue Then
            results.Add(New ValidateRecordResult("OrderDate", "Order Date must be specified."))
        End If
        ' Zero always fails. A negative facility fails only for Transfer and SaleAndTransfer orders.
        If FacilityId = 0 OrElse (FacilityId < 0 AndAlso (OrderTypeId = OrderType.OrderTypeIndex.Transfer OrElse OrderTypeId = OrderType.OrderTypeIndex.SaleAndTransfer)) Then
            results.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        End If

        ' Unlike customer and facility, a promotion only needs to be non-zero, so a negative
        ' PromotionId passes for every order type.
        If PromotionId = 0 Then
            results.Add(New ValidateRecordResult("PromotionId", "Promotion must be specified."))
        End If

        ' The settings are read once and reused for the market, marketer, web portal and
        ' export-field checks below.
        Dim appRegWrapper As AppRegistryWraper = Registry.AppReg(mSysArgs)
        ' With market requirements on, only Sale and SaleAndTransfer orders need a market, and it
        ' must be positive. With them off, every order type needs a market, but only 0 fails.
        If appRegWrapper.UseMarketRequirements Then
            If OrderTypeId = OrderType.OrderTypeIndex.Sale OrElse OrderTypeId = OrderType.OrderTypeIndex.SaleAndTransfer Then
                ' Example: MarketId -1 on a Sale fails here. The same value would pass in the Else
                ' branch, where only 0 is rejected.
                If MarketId <= 0 Then
                    results.Add(New ValidateRecordResult("MarketId", "Market must be specified."))
                End If
            Else
                ' For order types other than Sale and SaleAndTransfer the market is forced to -1, so any market
                ' the user picked is discarded.
                MarketId = -1
            End If
        Else
            If MarketId = 0 Then
                results.Add(New ValidateRecordResult("MarketId", "Market must be specified."))
            End If
        End If
        ' Either setting turns the check on, but it still applies only to Sale and SaleAndTransfer orders.
        ' With both off, any marketer is replaced by -1.
        If appRegWrapper.UseMarketer OrElse appRegWrapper.EnableMarketerOnTransfers Then
            ' A marketer of -1 passes this check; only an unset 0 is reported.
            If (OrderTypeId = OrderType.OrderTypeIndex.Sale OrElse OrderTypeId = OrderType.OrderTypeIndex.SaleAndTransfer) AndAlso MarketerId = 0 Then
                results.Add(New ValidateRecordResult("MarketerId", "Marketer must be specified."))
            End If
        Else
            MarketerId = -1
        End If
        ' With the web portal on, a user of 0 is reported, and any negative value is accepted.
        If appRegWrapper.EnableWebPortal Then
            If WebPortalUserId = 0 Then
                results.Add(New ValidateRecordResult("WebPortalUserId", "Web Portal User."))
            End If
        Else
            WebPortalUserId = -1
        End If

        ' The six export fields are checked independently, so an order missing all of them gets
        ' six separate results.
        If appRegWrapper.UseExportFieldsOnOrder Then
            If Me.ShipmentTypeId = 0 Then
                results.Add(New ValidateRecordResult("ShipmentTypeId", "Shipment Type must be specified."))
            End If
            If Me.PortId = 0 Then
                results.Add(New ValidateRecordResult("PortId", "Destination Port must be specified."))
            End If
            If Me.LoadPortId = 0 Then
                results.Add(New ValidateRecordResult("LoadPortId", "Load port must be specified."))
            End If
            If Me.ShippingCompanyId = 0 Then
                results.Add(New ValidateRecordResult("ShippingCompanyId", "Shipping Company must be specified."))
            End If
            If Me.VesselId = 0 Then
                results.Add(New ValidateRecordResult("VesselId", "Vessel must be specified."))
            End If
            If Me.ContainerTypeId = 0 Then
                results.Add(New ValidateRecordResult("ContainerTypeId", "Container Type must be specified."))
            End If
        End If

        appRegWrapper = Nothing

        If CurrencyId = 0 Then
            results.Add(New ValidateRecordResult("CurrencyId", "Currency must be specified."))
        End If

        ' Both zero and negative rates fail here. This differs from the Id checks, which reject
        ' only 0.
        If ExchangeRate <= 0 Then
            results.Add(New ValidateRecordResult("ExchangeRate", "Exchange Rate must be specified."))
        End If

        ' An unpriced Sale or SaleAndTransfer order is rejected as soon as any of its despatches is
        ' exported.
        If (Not Priced) And (OrderTypeId = OrderType.OrderTypeIndex.Sale OrElse OrderTypeId = OrderType.OrderTypeIndex.SaleAndTransfer) Then

            Dim args As New Order.FilterArguments
            ' A single exported despatch is enough to reject the order, no matter how many others
            ' are not exported.
            If Me.Despatches.Any(Function(d) d.Exported) Then
                results.Add(New ValidateRecordResult("Priced", "Cannot set and Order with finalised despatches to be unpriced."))
            End If
        End If

        If PaymentMethodId = 0 Then
            results.Add(New ValidateRecordResult("PaymentMethodId", "Payment Method must be specified."))
        End If

        If TraderId = 0 Then
            results.Add(New ValidateRecordResult("TraderId", "Trader must be specified."))
        End If

        ' The notification text is only required when notifications are switched on; otherwise an
        ' empty text is fine.
        If NotificationEnabled AndAlso NotificationText.Length = 0 Then
            results.Add(New ValidateRecordResult("NotificationText", "Order notifications are enabled, please specify a notification comment."))
        End If

        Return results
    End Function

    ''' <summary>
    ''' Returns Failed with ErrorMessage set when the order must not be deleted. A result carrying
    ''' only WarningMessage can still be Failed when ignoreWarnings is False. In the generic branch,
    ''' `value` is not used; the checks run on this loaded record's lines and despatches.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        ' These two client types hand the whole check to DalvaVanProvider and return at once,
        ' so the error and warning handling at the end of the method never runs for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MidlandOrders, ISystemArguments.ClientTypeIndex.SpeedIB
                ' The provider's Boolean alone decides the status here, and its messages go
                ' straight back to the caller.
                If Not mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                End If
                Return methodResult
            Case Else
                Dim despatchPackData As DespatchPack
                Dim rowData As DataTable

                Dim strClassName As String = Me.ClassNameAsWords
                despatchPackData = New DespatchPack(mSysArgs, mDbTransaction)

                Try
                    ' Counts despatch packs for each line as of Now. Any line with at least one
                    ' pack blocks the delete, and its LineNumber goes into the message.
                    For Each Item In Me.OrderLinesWithOrderedLines
                        Dim count As Integer = despatchPackData.RecordCountByDispatchedOrderLineId(CInt(Item.ID), Now)
                        If count > 0 Then
                            ' Throwing exits both loops, so only the first blocking line or
                            ' despatch is reported.
                            Throw New Exception(String.Format("Order Line {0} has been despatched.", Item.LineNumber))
                        End If
                    Next

                    ' This runs only when no line has been despatched. A despatch that returns any
                    ' allocated-pallet rows blocks the delete.
                    For Each orderDespatch In Me.Despatches
                        rowData = New DataTable
                        orderDespatch.GetAllocatedPalletsData(rowData, Nothing)
                        If rowData.Rows.Count > 0 Then
                            Throw New Exception(String.Format("Despatch {0} has been allocated.", orderDespatch.DespatchRef))
                        End If
                    Next

                Catch ex As Exception
                    ' The exception text becomes the error, and the result keeps the Failed status
                    ' it was created with.
                    methodResult.ErrorMessage = ex.Message
                End Try
        End Select

        ' Errors always win. With ignoreWarnings set, any remaining outcome becomes success.
        ' Otherwise, a warning returns the result still marked Failed, and only a result with
        ' neither errors nor warnings is marked Successful.
        If Len(methodResult.ErrorMessage) > 0 Then
            Return methodResult
        ElseIf ignoreWarnings Then
            ' A new result is returned, so any warning text gathered so far is dropped.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else
            If Len(methodResult.WarningMessage) > 0 Then
                ' The status is still Failed here, so a caller that repeats the call with
                ' ignoreWarnings True gets Successful.
                Return methodResult
            Else
                methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Return methodResult
            End If
        End If

    End Function

    ''' <summary>
    ''' Deletes the order's lines first and then its despatches, passing broadCastEvents and
    ''' ignoreWarnings through. It stops at the first result that is not Successful and returns that
    ''' result unchanged. `value` must convert to an Integer order id; if the conversion fails, the
    ''' exception is caught and wrapped below.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As System.Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            'Start by deleting any OrderLines...
            Dim orderLineData As New OrderLine(mSysArgs, mDbTransaction)
            Dim res As IMethodResult = orderLineData.DeleteRecordsByOrderId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return res
            End If

            'Delete any despatches too...
            Dim despatchData As New Despatch(mSysArgs, mDbTransaction)
            ' This only runs once every line has been deleted, because a failure above has already
            ' returned.
            res = despatchData.DeleteRecordsByOrderId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return res
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' Any exception from either step, including the CInt conversion, is returned as a
            ' failed result rather than rethrown.
            Return New MethodResult("Error deleting child records for Order", ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Builds the order number, adds a version suffix when the version is above 1, and appends the
    ''' customer's own description. For example, OrderNumber "A100", VersionNo 3 and customer "X"
    ''' give "A100-3 for X"; with VersionNo 1 it is "A100 for X".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim strDescription As New StringBuilder
            If strDescription.Length > 0 Then
                strDescription.Append(", ")
            End If
            strDescription.Append(OrderNumber)
            If VersionNo > 1 Then
                strDescription.Append("-" & VersionNo.ToString)
            End If
            ' Reads the Customer object, so the customer must be reachable from this record when
            ' the property is read.
            strDescription.Append(" for " & Customer.UniqueDescription)
            Return strDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' Returns the undeleted, non-ordered-product lines of order nOrderId, each with the quantity
    ''' already despatched on despatches other than nDespatchId. It can also add allocation columns
    ''' and a facility filter. It adds two empty Integer columns for the caller to fill with this
    ''' despatch's quantity and the remainder.
    ''' </summary>
    Public Function FetchListForOrderView(ByVal nDespatchId As Integer, ByVal nOrderId As Integer) As DataTable
        Dim db As Database = CType(mSysArgs, SystemArguments).Db

        Dim stringAllocated As String = ""
        ' Adds three columns: Allocated, AllocatedDespatched and AllocatedRemaining. Both
        ' subqueries measure by the line's unit type. Type 1 sums Pack.Weight. Type 2 multiplies
        ' the pack count by Product.FruitPerPack. Type 3 counts distinct pallets when the handling
        ' unit counts at pallet level, and packs otherwise. Any other type yields NULL, which
        ' becomes 0.
        If Registry.AppReg(mSysArgs, mDbTransaction).UseAllocatedPalletStatus Then
            stringAllocated = ", ISNULL((SELECT CASE OL.OrderUnitTypeId WHEN 1 THEN ISNULL(SUM(Pack.Weight), 0) WHEN 2 THEN ISNULL(COUNT(DespatchAllocatePackId) * (Product" & _
                              " .FruitPerPack), 0) WHEN 3 THEN ISNULL(CASE WHEN CountUnitsAtPalletLevel = 1 THEN COUNT(DISTINCT DespatchAllocatePack.PalletID) ELSE COUNT(DespatchAllocatePackId)" & _
                              " END, 0) END FROM OrderLine OL INNER JOIN DespatchAllocatePack ON OL.OrderLineID = DespatchAllocatePack.DespatchedOrderLineId INNER JOIN Pack ON" & _
                              " DespatchAllocatePack.PackID = Pack.PackID INNER JOIN Product ON DespatchAllocatePack.ProductId = Product.ProductId INNER JOIN HandlingUnit ON" & _
                              " Product.HandlingUnitId = HandlingUnit.HandlingUnitId WHERE OL.OrderLineId = OrderLine.OrderLineId GROUP BY OL.OrderUnitTypeID," & _
                              " HandlingUnit.CountUnitsAtPalletLevel, Product.FruitPerPack), 0) AS Allocated"

            ' Same measure as Allocated, but with an extra join to DespatchPack on the same line
            ' and pack. Only allocated packs that have also been despatched against that line are
            ' counted.
            stringAllocated &= ", ISNULL((SELECT CASE OL.OrderUnitTypeId WHEN 1 THEN ISNULL(SUM(Pack.Weight), 0) WHEN 2 THEN ISNULL(COUNT(DespatchAllocatePackId) * (Product .FruitPerPack), 0)" & _
                              " WHEN 3 THEN ISNULL(CASE WHEN CountUnitsAtPalletLevel = 1 THEN COUNT(DISTINCT DespatchAllocatePack.PalletID) ELSE COUNT(DespatchAllocatePackId) END, 0) END FROM OrderLine" & _
                              " OL INNER JOIN DespatchAllocatePack ON OL.OrderLineID = DespatchAllocatePack.DespatchedOrderLineId INNER JOIN Pack ON DespatchAllocatePack.PackID = Pack.PackID INNER" & _
                              " JOIN Product ON DespatchAllocatePack.ProductId = Product.ProductId INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN" & _
                              " DespatchPack ON OL.OrderLineID = DespatchPack.DispatchedOrderLineId AND Pack.PackID = DespatchPack.PackId WHERE OL.OrderLineId = OrderLine.OrderLineId GROUP BY" & _
                              " OL.OrderUnitTypeID, HandlingUnit.CountUnitsAtPalletLevel, Product.FruitPerPack), 0) AS AllocatedDespatched"

            ' A constant 0.0, so the column exists in the result whenever allocation status is in
            ' use.
            stringAllocated &= ", 0.0 AS AllocatedRemaining"

        End If

        ' The CTE sums PackToSubProduct quantities per order and product for packs on despatches
        ' other than @DespatchID; it feeds unit type 4. For other unit types, the despatched
        ' quantity counts DespatchPack rows, or distinct pallets at pallet level, again excluding
        ' @DespatchID. For example, 10 packs on 2 pallets in another despatch give 10 or 2. The
        ' filters sit in HAVING because the query is grouped to sum the CTE.
        Dim entityQuery As String = String.Format("WITH CTE_SubProductQuantity(OrderID, ProductId, Quantity) AS ( " & _
                                             "SELECT " & _
                                             "[Order].OrderID, " & _
                                             "PackToSubProduct.ProductId, " & _
                                             "SUM(PackToSubProduct.Quantity) AS Quantity " & _
                                             "FROM " & _
                                             "Despatch " & _
                                             "INNER JOIN DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId " & _
                                             "INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID " & _
                                             "INNER JOIN OrderLine ON [Order].OrderID = OrderLine.OrderID " & _
                                             "INNER JOIN PackToSubProduct ON OrderLine.ProductID = PackToSubProduct.ProductId " & _
                                             "AND DespatchPack.PackId = PackToSubProduct.PackId " & _
                                             "WHERE " & _
                                             "(OrderLine.DeletedDate > GETDATE()) AND (DespatchPack.DespatchID <> @DespatchID) " & _
                                             "GROUP BY " & _
                                             "PackToSubProduct.ProductId, " & _
                                             "[Order].OrderID " & _
                                             ") " & _
                                             "SELECT " & _
                                                "OrderLine.LineNumber, " & _
                                                "Product.ProductCode, " & _
                                                "Product.ProductDescription, " & _
                                                "OrderLine.Quantity, " & _
                                                "OrderUnitType.OrderUnitTypeCode, " & _
                                                "OrderLine.OrderID, " & _
                                                "OrderUnitType.OrderUnitTypeID, " & _
                                                "OrderLine.OrderLineID, " & _
                                                "Product.OrderProduct, " & _
                                                "Product.ProduceId, " & _
                                                "OrderLine.ProductID, " & _
                                                "OrderLine.PricePerUnit, " & _
                                                "OrderLine.Comments, " & _
                                                "Product.VarietyId, " & _
                                                "Product.GradeId, " & _
                                                "Product.HandlingUnitId, " & _
                                                "Product.PackTypeId, " & _
                                                "Product.ProductColourId, " & _
                                                "Product.ProductGroupID, " & _
                                                "Product.BrandID, " & _
                                                "Product.OrderSizeID, " & _
                                                "Product.OrderVarietyId, " & _
                                                "CASE " & _
                                                    "OrderLine.OrderUnitTypeID " & _
                                                "WHEN " & _
                                                    "4 " & _
                                                "THEN " & _
                                                    "ISNULL(SUM(CTE_SubProductQuantity.Quantity), 0) " & _
                                                "ELSE " & _
                                                    "CASE " & _
                                                    "WHEN CountUnitsAtPalletLevel = 0 THEN" & _
                                                    "(" & _
                                                        "SELECT " & _
                                                            "COUNT(*) AS 'Quantity Despatched' " & _
                                                        "FROM dbo.DespatchPack " & _
                                                        "WHERE (DispatchedOrderLineId = dbo.OrderLine.OrderLineID) AND DespatchPack.DespatchID <> @DespatchID" & _
                                                    ")" & _
                                                    "ELSE" & _
                                                    "(" & _
                                                        "SELECT " & _
                                                            "COUNT(DISTINCT dbo.DespatchPack.PalletId) AS 'Quantity Despatched' " & _
                                                        "FROM dbo.DespatchPack " & _
                                                        "WHERE (DispatchedOrderLineId = dbo.OrderLine.OrderLineID) AND DespatchPack.DespatchID <> @DespatchID" & _
                                                    ")" & _
                                                    "END " & _
                                                "END AS 'Quantity Despatched', " & _
                                                "Product.Weight AS ProductWeight " & _
                                                "{0} " & _
                                             "FROM OrderLine " & _
                                             "INNER JOIN Product ON OrderLine.ProductID = Product.ProductId " & _
                                             "INNER JOIN HandlingUnit ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId " & _
                                             "INNER JOIN OrderUnitType ON OrderLine.OrderUnitTypeID = OrderUnitType.OrderUnitTypeID " & _
                                             "LEFT OUTER JOIN CTE_SubProductQuantity ON CTE_SubProductQuantity.OrderID = OrderLine.OrderID AND CTE_SubProductQuantity.ProductId = OrderLine.ProductID " & _
                                             "GROUP BY " & _
                                                "OrderLine.LineNumber, " & _
                                                "Product.ProductCode, " & _
                                                "Product.ProductDescription, " & _
                                                "OrderLine.Quantity, " & _
                                                "OrderUnitType.OrderUnitTypeCode, " & _
                                                "OrderLine.OrderID, " & _
                                                "OrderUnitType.OrderUnitTypeID, " & _
                                                "OrderLine.OrderLineID, " & _
                                                "Product.OrderProduct, " & _
                                                "Product.ProduceId, " & _
                                                "OrderLine.ProductID, " & _
                                                "OrderLine.PricePerUnit, " & _
                                                "OrderLine.Comments, " & _
                                                "Product.VarietyId, " & _
                                                "Product.GradeId, " & _
                                                "Product.HandlingUnitId, " & _
                                                "Product.PackTypeId, " & _
                                                "Product.ProductColourId, " & _
                                                "Product.ProductGroupID, " & _
                                                "Product.BrandID, " & _
                                                "Product.OrderSizeID, " & _
                                                "Product.OrderVarietyId, " & _
                                                "HandlingUnit.CountUnitsAtPalletLevel, " & _
                                                "OrderLine.DeletedDate, " & _
                                                "Product.Weight, " & _
                                                "OrderLine.OrderUnitTypeID, " & _
                                                "OrderLine.IsOrderedProduct, " & _
                                                "OrderLine.FacilityId " & _
                                             "HAVING " & _
                                                "(OrderLine.OrderID = @OrderID) " & _
                                                "AND (Product.OrderProduct = 0) " & _
                                                "AND (OrderLine.OrderLineID > 0) " & _
                                                "AND (OrderLine.DeletedDate > GETDATE()) " & _
                                                "AND (OrderLine.IsOrderedProduct = 0) " & _
                                                "{1} " & _
                                             "ORDER BY " & _
                                             "OrderLine.OrderID ", stringAllocated, If(Registry.AppReg(mSysArgs, mDbTransaction).EnableFacilityOnOrderLine, "AND (OrderLine.FacilityId < 0 OR OrderLine.FacilityId = (SELECT Despatch.SourceFacilityId FROM Despatch WHERE Despatch.DespatchId = @DespatchID))", String.Empty))

        ' Placeholder {0} receives the allocation columns, or nothing. Placeholder {1} receives
        ' the facility filter when EnableFacilityOnOrderLine is set. That filter keeps lines with
        ' a negative FacilityId, or lines whose facility equals the despatch's source facility.
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(entityQuery)
            ' One DespatchID parameter serves every @DespatchID reference in the query, including
            ' the CTE and the facility subquery.
            db.AddInParameter(cmd, "DespatchID", DbType.Int32, nDespatchId)
            db.AddInParameter(cmd, "OrderID", DbType.Int32, nOrderId)
            Dim dtDescription As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            ' These columns are added after the query, so every row starts with no value in them.
            dtDescription.Columns.Add(New DataColumn("QuantityThisDespatch", GetType(Integer)))
            dtDescription.Columns.Add(New DataColumn("QuantityRemaining", GetType(Integer)))
            Return dtDescription
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Returns the OrderID for the given number and version, which are passed as string parameters.
    ''' The parameter names hide the class properties, so the arguments, not the loaded record's
    ''' values, are used in the filter.
    ''' </summary>
    Public Function GetOrderIdByOrderNumberandVersion(ByVal OrderNumber As String, ByVal VersionNo As String) As Integer
        Dim args As New List(Of IFilterParameter)
        Dim sql As String = "SELECT " & "OrderID" & " FROM " & TABLE_NAME

        args.Add(New FilterParameter("OrderNumber", DbType.String, OrderNumber))
        args.Add(New FilterParameter("VersionNo", DbType.String, VersionNo))
        Dim strWhere As String = Data.CreateWhereFromArrayList(args)

        Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, sql, strWhere, "")
            GetOrderIdByOrderNumberandVersion = Data.ExecuteScalar(Of Int32)(mSysArgs, mDbTransaction, cmd, 0)
        End Using

    End Function


    ''' <summary>
    ''' Returns one row per Order with the given number, with the version converted to text. Rows
    ''' are sorted by the table's VersionNo column rather than by the text alias.
    ''' </summary>
    Public Function FetchListofVersionsforOrder(ByVal szOrderNumber As String) As DataTable

        Dim sql As String = ""
        Dim sqlOrderBy As String = ""

        sql = "SELECT  convert(varchar,dbo.[Order].VersionNo) AS [VersionNo] " & _
                      "FROM dbo.[Order]"


        sqlOrderBy = " ORDER BY dbo.[Order].VersionNo ASC"

        ' ...the filters...
        Dim args As New List(Of IFilterParameter)
        args.Add(New FilterParameter("OrderNumber", DbType.String, szOrderNumber, "="))

        ' ...and a where string...
        Dim strWhere As String = Data.CreateWhereFromArrayList(args)

        ' ...load...
        Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, sql, strWhere, sqlOrderBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Builds a per-day order number from the date and facility codes, then tries to open the
    ''' Transfer order with that number at the receiving facility. If none opens, it creates and
    ''' saves a new one. Either way, this object is left holding that order. receiptTypeId 1 uses
    ''' the given destination; 2 uses the pallet facility's TransferToFacility.
    ''' </summary>
    Friend Function OpenAutoTransferOrder(ByVal pallet As Pallet,
                                          ByVal receiptTypeId As Integer,
                                          ByVal destinationFacilityCode As String,
                                          ByVal destinationFacilityId As Integer,
                                          ByRef errMsg As String) As IMethodResult
        Dim newOrderNumber As String = String.Empty
        Dim receivingFacilityId As Integer = -1

        'Get or Create the AutoLoadTransfer Order...
        Select Case receiptTypeId
            ' Example: source code "F1" and destination "F2" give "AutoLoadTransfer <dd-MM-yy> F1
            ' - F2". Values other than 1 or 2 leave the number empty and the facility at -1.
            Case 1
                newOrderNumber = "AutoLoadTransfer " & Today.ToString("dd-MM-yy") & " " & pallet.Facility.FacilityCode & " - " & destinationFacilityCode
                receivingFacilityId = destinationFacilityId
            Case 2
                newOrderNumber = "AutoTransfer " & Today.ToString("dd-MM-yy") & " " & pallet.Facility.FacilityCode & " - " & pallet.Facility.TransferToFacility.FacilityCode
                receivingFacilityId = pallet.Facility.TransferToFacilityId
        End Select

        Dim res As IMethodResult = OpenRecordByFilterArguments(New Order.FilterArguments() With {.FacilityId = receivingFacilityId,
                                                                                                 .OrderNumber = newOrderNumber,
                                                                                                 .OrderTypeId = OrderType.OrderTypeIndex.Transfer})
        ' Any unsuccessful open, not only a missing record, leads to a new order being created.
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
            AddNew()
            OrderNumber = newOrderNumber
            OrderTypeId = OrderType.OrderTypeIndex.Transfer
            FacilityId = receivingFacilityId
            AutoTransfer = True
            ' -1 passes the market checks in ValidateRecord when market requirements are off. When
            ' they are on, ValidateRecord forces it to -1 for Transfer orders anyway.
            ' ValidateRecord rejects a negative FacilityId on a Transfer order, so
            ' receivingFacilityId needs to be a real facility.
            MarketId = -1
            res = SaveRecord()
            ' The save error is copied into errMsg and returned in a new failed result.
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                errMsg = res.ErrorMessage
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, errMsg)
            End If
        End If
        Return res
    End Function

    ''' <summary>
    ''' Reads the marshalling view for one order's undeleted lines. When facility-on-order-line is
    ''' off, the three facility columns are replaced by constants, -1 and "ANY"/"Any", so the column
    ''' set stays the same either way. Rows are sorted by LineNumber through the database function
    ''' fnSortNumericAlpha rather than by its raw text.
    ''' </summary>
    Function GetOrderMarshallingDatasource(ByVal nOrderID As Integer) As DataTable
        Dim bUseFacility As Boolean = Registry.AppReg(mSysArgs, mDbTransaction).EnableFacilityOnOrderLine
        Dim fctyFieldSelect As String = String.Empty
        If bUseFacility Then
            fctyFieldSelect = "FacilityId, FacilityCode, FacilityDescription"
        Else
            fctyFieldSelect = "-1 AS FacilityId, 'ANY' AS FacilityCode, 'Any' AS FacilityDescription"
        End If
        Dim sqlString As String = "SELECT OrderID, OrderNumber, LineNumber, OrderDate, HandlingUnitTypeCode, Quantity, NoOfPacks, ProductDescription, UnitsPerPack, " &
                                       $"OrderUnitTypeID, Weight, FruitPerPack, CustomerDescription, Comment, RequiredDate, PONumber, {fctyFieldSelect}, Comments, BrandDescription FROM vw_OrderMarshallingReport "

        Dim filters As New List(Of IFilterParameter)
        filters.Add(New FilterParameter("OrderID", DbType.Int32, nOrderID))
        ' Undeleted here means a deleted date equal to Constants.EmptyDateValue.
        ' FetchListForOrderView instead tests DeletedDate > GETDATE().
        filters.Add(New FilterParameter("OrderLineDeletedDate", DbType.DateTime, Constants.EmptyDateValue))
        Dim whereClause As String = Data.CreateWhereFromArrayList(filters)

        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filters, sqlString, whereClause, " Order By [dbo].fnSortNumericAlpha(LineNumber) ")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Clears any default filter parameters first, so the record is looked up by GardeLinRequestId
    ''' alone.
    ''' </summary>
    Function OpenRecordByGardeLinRequestId(ByVal value As Integer) As IMethodResult
        Dim args As New FilterArguments()

        With args
            .ClearFilterParameters()
            .GardeLinRequestId = value
        End With

        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Returns one row per undeleted order line with its product details, so a product that appears
    ''' on two lines appears twice. The filters are qualified with the OrderLine table because
    ''' Product is joined in.
    ''' </summary>
    Public Function GetOrderProductDetails(ByVal orderId As Integer) As DataTable
        Dim sqlString As String = "SELECT dbo.OrderLine.OrderID, dbo.Product.ProductId, dbo.Product.ProductCode, dbo.Product.ProductDescription," & _
                                " dbo.OrderLine.OrderUnitTypeID, dbo.Product.ProductImage" & _
                                " FROM dbo.OrderLine INNER JOIN dbo.Product ON dbo.OrderLine.ProductID = dbo.Product.ProductId"

        Dim filters As New List(Of IFilterParameter)
        filters.Add(New FilterParameter("OrderLine", "OrderID", DbType.Int32, orderId))
        filters.Add(New FilterParameter("OrderLine", "DeletedDate", DbType.Date, Constants.EmptyDateValue))
        Dim whereClause As String = Data.CreateWhereFromArrayList(filters)

        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filters, sqlString, whereClause, "")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns each pallet with status 1 that holds packs from pack jobs on this order's lines. The
    ''' GROUP BY collapses the many packs on a pallet into one row.
    ''' </summary>
    Public Function IncompleteBoxesForOrder(ByVal orderId As Integer) As DataTable
        Dim sqlString As String = "SELECT dbo.[Order].OrderID, dbo.Pallet.PalletId, dbo.Pallet.PalletNumber" & _
                                  " FROM dbo.[Order]" & _
                                  " INNER JOIN dbo.OrderLine ON dbo.[Order].OrderID = dbo.OrderLine.OrderID" & _
                                  " INNER JOIN dbo.PackJob ON dbo.OrderLine.OrderLineID = dbo.PackJob.OrderLineID" & _
                                  " INNER JOIN dbo.Pack ON dbo.PackJob.PackJobID = dbo.Pack.PackJobID" & _
                                  " INNER JOIN dbo.Pallet ON dbo.Pack.PalletID = dbo.Pallet.PalletId"

        ' This goes in the trailing-clause argument of CreateCommand, which the other queries use
        ' for ORDER BY, so it follows the WHERE clause.
        Dim groupBy As String = " GROUP BY dbo.[Order].OrderID, dbo.Pallet.PalletNumber, dbo.Pallet.PalletId"

        Dim filters As New List(Of IFilterParameter)
        filters.Add(New FilterParameter("Pallet", "PalletStatusId", DbType.Int32, 1))
        filters.Add(New FilterParameter("dbo.[Order]", "OrderID", DbType.Int32, orderId))
        Dim whereClause As String = Data.CreateWhereFromArrayList(filters)

        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filters, sqlString, whereClause, groupBy)
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
