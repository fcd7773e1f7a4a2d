' Defines the columns and defaults of the single in-memory order row and adds order-level database
' helpers around it. The helpers read through the object's shared system arguments and current
' transaction: they look up a credit limit, list product lines for a master purchase order, count
' orders by number, reprice order lines from a grid table and load order details.
' CreateNewSaleOrder is shared and opens its own connection and transaction, so the order and its
' first despatch are saved together or not at all. Database validation adds error entries to the
' list it is given rather than throwing.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data

Partial Public Class Order
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Rebuilds mDataTable from scratch with one typed column per order field. Most Int32 id
    ''' columns default to -1 and OrderID to 0, strings to empty, flags to False, and most dates to
    ''' Constants.EmptyDateValue, so a new row never holds DBNull in those columns.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim col As DataColumn
        mDataTable = New DataTable()
        With mDataTable
            col = New DataColumn("OrderID", GetType(Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("CustomerID", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("OrderTypeID", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("OrderNumber", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("PONumber", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("VersionNo", GetType(Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("OrderStatusID", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' CreatedDateTime has no default, so a newly added row holds DBNull here until a value
            ' is set or loaded.
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("OrderDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("RequiredDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("Comment", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("Amount", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("Priced", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("DespatchDocComment", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("FacilityId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PromotionId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("GardeLinRequestId", GetType(Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("MarketId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("MarketerId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PaymentTerms", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeliveryDocketNumber", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("Trade", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("AutoTransfer", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("ExportPermitNumber", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("CustomOrderNumber", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("CurrencyId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ExchangeRate", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("WebPortalUserId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PortId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ShipmentTypeId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ImportedFromFile", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            ' Column named by the DISPLAY_FIELDNAME constant rather than by a literal.
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)


            col = New DataColumn("LoadPortId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ShippingCompanyId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("VesselId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Voyage", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("GardeLinConnectionId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("BookingRefNo", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("InspectionDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("OrderInspected", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("ContainerTypeId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ContainerReleaseNo", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("CutOff", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("DocumentCutOff", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("TemperatureSetting", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("VentSetting", GetType(Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("HumiditySetting", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("WaybillNumber", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("PaymentMethodId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("FeederShipmentBookingRefNo", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("FeederShipmentShippingCompany", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("FeederShipmentVesselName", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("FeederShipmentVoyage", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("TraderId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("NotificationEnabled", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("NotificationText", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("ContainerDepot", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("OnlyShowOrderProducts", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("CutsComplete", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("WholesComplete", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("EditStatus", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("SupplierModuleId", GetType(Int32))
            col.DefaultValue = -1
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' Returns the credit limit for this order's customer whose FromDate to ToDate range contains
    ''' OrderDate. For example, a limit running from the first to the last day of a month matches an
    ''' order dated mid-month. Returns Nothing when no valid record matches.
    ''' </summary>
    Public Function GetCreditLimit() As CreditLimit
        Dim fa As New CreditLimit.FilterArguments
        fa.CustomerId("=") = CustomerId
        fa.FromDate("<=") = OrderDate
        fa.ToDate(">=") = OrderDate
        ' Currency is added to the filter only when the UseForex registry setting is on; otherwise
        ' a limit in any currency can match.
        If Registry.AppReg(mSysArgs).UseForex Then fa.CurrencyId("=") = CurrencyId
        Dim creditLimit As New CreditLimit(mSysArgs, mDbTransaction)
        If creditLimit.OpenRecordByFilterArguments(fa).Result = IMethodResult.MethodResultStatus.ValidRecord Then
            Return creditLimit
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Lists this order's lines that are not ordered products, with zero placeholders for price,
    ''' selected quantity and pallet type. Because of the inner join to Despatch, each line appears
    ''' once per despatch on the order, and an order with no despatch returns no rows.
    ''' </summary>
    Public Function GetProductLinesForMasterPurchaseOrder() As DataTable
        Dim sql As String = "SELECT CAST(OrderLine.LineNumber AS INT) AS LineNumber, Product.ProductID, Product.ProductCode, Product.ProductDescription," & vbNewLine &
        "0.00 AS PricePerUnit, OrderLine.Quantity AS OrderedQty, 0.00 AS SelectedQty, 0 AS PalletTypeId" & vbNewLine &
        "FROM Despatch INNER JOIN" & vbNewLine &
        "[Order] ON Despatch.OrderID = [Order].OrderID INNER JOIN" & vbNewLine &
        "OrderLine ON [Order].OrderID = OrderLine.OrderID INNER JOIN" & vbNewLine &
        "Product ON OrderLine.ProductID = Product.ProductId"

        Dim fp As New List(Of IFilterParameter)
        fp.Add(New FilterParameter("OrderLine", "OrderID", DbType.Int32, CInt(ID)))
        fp.Add(New FilterParameter("OrderLine", "IsOrderedProduct", DbType.Boolean, False))
        ' Lines are filtered on DeletedDate against Constants.EmptyDateValue, the same value new
        ' rows get by default.
        fp.Add(New FilterParameter("OrderLine", "DeletedDate", DbType.Date, Constants.EmptyDateValue))

        Dim sorting = " ORDER BY LineNumber"

        ' The WHERE text is built from the same parameter list that is later passed to
        ' CreateCommand, so the two must stay in step.
        Dim where = CreateWhereFromArrayList(fp)

        Try
            Using cmd = CreateCommand(mSysArgs, mDbTransaction, fp, sql, where, sorting)
                Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Counts orders with the given number whose DeletedDate is on or after deletedDate. The
    ''' caller's choice of deletedDate decides which deleted orders are included.
    ''' </summary>
    Public Function RecordCountByOrderNumber(ByVal value As String, ByVal deletedDate As DateTime) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.OrderNumber("=") = value

        Return RecordCount(fa)
    End Function

    ''' <summary>
    ''' Sets PricePerUnit on matching order lines from a price table and saves each changed line.
    ''' Any exception, including a failed save, is returned as a failed MethodResult. This method
    ''' does not undo lines that were saved before the failure.
    ''' </summary>
    Public Function UpdateOrderlinePrices(ByVal dt As DataTable) As IMethodResult
        Try
            Dim updatedOrderLines As New List(Of Integer)
            Dim ol = Me.OrderLines
            ' dt2 copies the structure of dt but none of its rows, and receives one merged row per
            ' group.
            Dim dt2 = dt.Clone
            ' Rows are grouped by product, supplier, pack date and price. For example, two rows
            ' for product 5 and supplier 2 with the same pack date, price 3.50 and quantities 4
            ' and 6 become one row with UnitQuantity 10 and the two amounts summed. The merged row
            ' keeps the other values of the first row, including its OrderLineID. A null key value
            ' makes the conversion throw.
            For Each grp In dt.AsEnumerable.GroupBy(Function(dr) New With {Key .ProductId = CInt(dr("ProductId")), Key .SupplierId = CInt(dr("SupplierID")),
                                                                           Key .PackDate = CDate(dr("PackDate")), Key .Price = CDec(dr("Price"))})

                dt2.ImportRow(grp(0))
                dt2.AsEnumerable.LastOrDefault()("UnitQuantity") = grp.AsEnumerable.Sum(Function(dr) dr.NzInt("UnitQuantity"))
                dt2.AsEnumerable.LastOrDefault()("Amount") = grp.AsEnumerable.Sum(Function(dr) dr.NzDec("Amount"))
            Next

            ' Every merged row scans the order lines and prices at most one of them, because Exit
            ' For runs after the first successful save.
            For Each dr As DataRow In dt2.Rows
                For Each orl In OrderLines
                    ' For products counted at pallet level, a line matches on its OrderLineID.
                    ' When the row carries OrderLineID 0, it matches on product, supplier and pack
                    ' date instead.
                    If orl.Product.HandlingUnit.CountUnitsAtPalletLevel Then
                        If (CInt(orl.ID) = dr.NzInt("OrderLineID")) OrElse
                            (dr.NzInt("OrderLineID") = 0 AndAlso
                             orl.ProductId = dr.NzInt("ProductId") AndAlso
                             orl.SupplierId = dr.NzInt("SupplierId") AndAlso
                             orl.PackDate = CDate(dr("PackDate"))) Then

                            ' updatedOrderLines stops a line from being repriced twice by
                            ' different rows. Lines with ID 0 are exempt, since their shared ID
                            ' would otherwise block each other.
                            If (Not updatedOrderLines.Contains(CInt(orl.ID))) OrElse (CInt(orl.ID) = 0) Then
                                orl.PricePerUnit = dr.NzDec("Price")
                                updatedOrderLines.Add(CInt(orl.ID))
                                Dim intermd = orl.SaveRecord()
                                If intermd.Result <> IMethodResult.MethodResultStatus.ValidRecord Then
                                    Throw New Exception(intermd.ErrorMessage)
                                End If
                                Exit For
                            End If
                        End If
                    ElseIf CInt(orl.ID) = dr.NzInt("OrderLineID") OrElse
                            (dr.NzInt("OrderLineID") = 0 AndAlso
                             orl.ProductId = dr.NzInt("ProductId") AndAlso
                             orl.SupplierId = dr.NzInt("SupplierId") AndAlso
                             orl.PackDate = CDate(dr("PackDate")) AndAlso
                             orl.DespatchPacks.Count = CInt(dr("UnitQuantity"))) Then

                        ' The same once-only rule applies here, so an already repriced line is
                        ' skipped and the scan moves on to the next line.
                        If (Not updatedOrderLines.Contains(CInt(orl.ID))) OrElse (CInt(orl.ID) = 0) Then
                            orl.PricePerUnit = dr.NzDec("Price")
                            updatedOrderLines.Add(CInt(orl.ID))
                            Dim intermd = orl.SaveRecord()
                            If intermd.Result <> IMethodResult.MethodResultStatus.ValidRecord Then
                                Throw New Exception(intermd.ErrorMessage)
                            End If
                            Exit For
                        End If
                    End If
                Next
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.ValidRecord)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    Public Function LoadOrderDetails(ByVal orderId As Integer) As DataTable
        ' The RIGHT OUTER JOIN keeps the order, despatch and customer columns even when the order
        ' has no lines, and the line and product columns come back null. The final inner join
        ' drops every row when the customer has no matching payment method.
        Dim sql As String = "SELECT OrderLine.ProductID, Product.ProductCode, Product.ProductDescription, Variety.VarietyId, Variety.VarietyCode, Variety.VarietyDescription, Brand.BrandID, Brand.BrandCode, " &
            "Brand.BrandDescription, Grade.GradeId, Grade.GradeCode, HandlingUnit.HandlingUnitId, HandlingUnit.HandlingUnitCode, ProductSize.ProductSizeId, ProductSize.ProductSizeCode, Produce.ProduceColour, OrderLine.SupplierId, " &
            "OrderLine.PackDate, [Order].OrderID, [Order].OrderNumber AS [Order Number], [Order].CustomerID, [Order].Comment, Despatch.DespatchDate AS [Despatch Date], Despatch.AccountPaid, Customer.CustomerDescription AS Customer, " &
            "OrderLine.Quantity AS UnitQuantity, CONVERT(decimal(18, 2), OrderLine.PricePerUnit) AS Price, OrderLine.OrderLineId AS OrderLineID, CustomerPaymentMethod.CustomerPaymentMethodDescription, Supplier.SupplierId AS Expr1, " &
            "Supplier.SupplierCode, Supplier.SupplierDescription, OrderLine.PackDate AS Expr2, Despatch.Exported " &
            "FROM Supplier INNER JOIN " &
            "OrderLine ON Supplier.SupplierId = OrderLine.SupplierId INNER JOIN " &
            "Product INNER JOIN " &
            "HandlingUnit ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId INNER JOIN " &
            "Brand ON Product.BrandID = Brand.BrandID INNER JOIN " &
            "Grade ON Product.GradeId = Grade.GradeId INNER JOIN " &
            "ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId INNER JOIN " &
            "Variety ON Variety.VarietyId = Product.VarietyId INNER JOIN " &
            "Produce ON Variety.ProduceId = Produce.ProduceId ON OrderLine.ProductID = Product.ProductId RIGHT OUTER JOIN " &
            "Despatch INNER JOIN " &
            "[Order] ON Despatch.OrderID = [Order].OrderID INNER JOIN " &
            "Customer ON [Order].CustomerID = Customer.CustomerID ON OrderLine.OrderID = [Order].OrderID INNER JOIN " &
            "CustomerPaymentMethod ON Customer.CustomerPaymentMethodId = CustomerPaymentMethod.CustomerPaymentMethodId " &
            "WHERE ([Order].OrderID = @OrderId)"
        With (CType(mSysArgs, SystemArguments)).Db
            Try
                ' GetSqlStringCommand and AddInParameter come from the Enterprise Library Database
                ' object held in the system arguments.
                Dim cmd = .GetSqlStringCommand(sql)

                .AddInParameter(cmd, "OrderId", DbType.Int32, orderId)

                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            Catch ex As Exception
                Throw ex
            End Try
        End With

    End Function

    ''' <summary>
    ''' Creates a priced sale order and its first despatch inside one new transaction on a fresh
    ''' connection, independent of any transaction the caller holds. On success orderId and
    ''' orderNumber hold the saved values. Any failure rolls back both records and is returned as a
    ''' failed MethodResult.
    ''' </summary>
    Public Shared Function CreateNewSaleOrder(
       ByVal sysargs As ISystemArguments,
       ByRef orderId As Integer,
       ByVal customerId As Integer,
       ByVal despatchDate As Date,
       ByRef orderNumber As String,
       ByVal facilityId As Integer) As IMethodResult

        Dim mDbConnection As DbConnection = Nothing
        Dim mDbTransaction As DbTransaction = Nothing
        Dim method_result As IMethodResult = Nothing

        Try

            mDbConnection = sysargs.Db.CreateConnection
            mDbConnection.Open()
            mDbTransaction = mDbConnection.BeginTransaction

            Dim order As New Order(sysargs, mDbTransaction)
            With order
                .AddNew()
                ' The order is saved with the NEW_ORDER number. orderNumber is read back after the
                ' save, so it returns whatever number the save left on the record.
                .OrderNumber = NEW_ORDER
                ' The order's own FacilityId stays -1. The facilityId argument is used only as the
                ' despatch's source facility.
                .FacilityId = -1
                .CustomerId = customerId
                .OrderDate = despatchDate
                .OrderTypeId = OrderType.OrderTypeIndex.Sale
                .CurrencyId = Registry.AppReg(sysargs).DefaultCurrencyId
                ' The payment method is copied from the customer at creation time.
                .PaymentMethodId = .Customer.CustomerPaymentMethodId
                .Priced = True
                method_result = .SaveRecord
                If method_result.Result <> IMethodResult.MethodResultStatus.ValidRecord Then
                    Throw New Exception("Unable To create order: " & method_result.ErrorMessage)
                End If
                ' The ByRef outputs are set before the despatch is created. If the despatch then
                ' fails, orderId still holds the id of the rolled-back order, so callers must
                ' check the result first.
                orderId = CInt(.ID)
                orderNumber = .OrderNumber
            End With

            Dim despatch As New Despatch(sysargs, mDbTransaction)
            With despatch
                .AddNew()
                .OrderId = orderId
                ' The despatch reference comes from the order object saved above, within the same
                ' transaction.
                .DespatchRef = order.GetNextDespatchRef(-1)
                .SourceFacilityId = facilityId
                .LocalTransportCompanyId = Registry.AppReg(sysargs).DefaultTransportCompany

                ' The customer must have a default despatch address. Without one, the throw below
                ' rolls back the order as well.
                Dim despatchAddress = order.Customer.Entity.GetDefaultDespatchAddress
                If despatchAddress Is Nothing Then
                    Throw New ApplicationException("Unable to create despatch, no entity address found for customer " & order.Customer.CustomerDescription)
                End If
                .EntityAddressId = CInt(despatchAddress.ID)
                .DespatchDate = despatchDate
                ' Marked primary only when the SetFirstDespatchAsPrimary registry setting is on.
                If Registry.AppReg(sysargs).SetFirstDespatchAsPrimary Then
                    .PrimaryDespatch = True
                End If
                method_result = .SaveRecord
                If method_result.Result <> IMethodResult.MethodResultStatus.ValidRecord Then
                    Throw New Exception("Unable to create despatch for order: " & method_result.ErrorMessage)
                End If
            End With

            mDbTransaction.Commit()

            Return New MethodResult(IMethodResult.MethodResultStatus.ValidRecord)

        Catch ex As Exception
            ' The transaction is Nothing only if opening the connection or beginning the
            ' transaction failed, and then there is nothing to roll back.
            If Not mDbTransaction Is Nothing Then mDbTransaction.Rollback()
            Return New MethodResult(ex)
        Finally
            ' The connection is closed on every path, including after a successful commit.
            If Not mDbConnection Is Nothing Then mDbConnection.Close()
        End Try

    End Function

    ''' <summary>
    ''' Adds validation errors that need the database to the supplied list. The checks are: a
    ''' blocked customer, another order with the same number and version, and a stale concurrency
    ''' timestamp. Each failed check adds an entry and nothing is thrown, so all applicable errors
    ''' are reported together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Customer.Blocked Then errors.Add(New ValidateRecordResult("CustomerID", "This customer has been set to Blocked and no further orders can be placed until this block is removed."))

        ' The uniqueness query is skipped only when SkipDbUniquesness is set and the record is
        ' new. Existing records are always checked.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim filterargs As New Order.FilterArguments
            filterargs.OrderNumber("=") = Me.OrderNumber
            filterargs.VersionNo("=") = Me.VersionNo
            ' The "<>" filter on this record's ID keeps the record from counting against itself. A
            ' new record's ID is converted and compared in the same way.
            filterargs("<>") = CInt(ID)

            Dim recCount As Integer
            ' The filter does not exclude deleted orders, so a deleted order with the same number
            ' and version still counts. That is why the message suggests reactivating it.
            Using c = Data.CreateCommand(mDb, mDbTransaction, filterargs,
               "SELECT COUNT(OrderID) AS Tally FROM [dbo].[Order] "
              )
                ' The last argument 0 is passed as the fallback value for the scalar result.
                recCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, c, 0)
            End Using
            If recCount > 0 Then
                errors.Add(New ValidateRecordResult("OrderID", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If
        ' Run after the other checks, so a concurrency error is added alongside any earlier
        ' errors.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

End Class
