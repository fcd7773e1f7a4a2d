' Builds lists of mobile order models, each carrying its order lines, by filling an
' Order.FilterArguments and running one shared order query. Each public entry point adds its own
' criterion and then the shared filters: orders only for customers with EnableMobileOrders set to
' True and, when DaysBack is positive, an order-date window. Only the parameterless
' FetchCustomerOrders also limits rows by the timestamp given to the constructor. The private
' query runs one extra line query for each order it returns, and every read uses the optional
' transaction passed in.
Imports System.Data
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace MobileMasterData
Public Class OrderDataFetch
    ''' <summary>
    ''' These are passed on to every Data call in this class, so all reads share the caller's
    ''' transaction when one is supplied.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction
    ''' <summary>
    ''' When Nothing, no timestamp filter is added. Only the parameterless FetchCustomerOrders reads
    ''' it.
    ''' </summary>
    Private _lastConcurTimeStamp As Byte()

    Public Sub New(ByVal sysArgs As ISystemArguments,
                   Optional ByVal dbTrans As DbTransaction = Nothing,
                   Optional ByVal lastConcurTimeStamp() As Byte = Nothing)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
        _lastConcurTimeStamp = lastConcurTimeStamp
    End Sub

    ''' <summary>
    ''' Zero or a negative value turns off the order-date window; see AddDaysBackFilter.
    ''' </summary>
    Public Property DaysBack As Integer = 0

    ''' <summary>
    ''' Incremental fetch: the date window, timestamp and mobile-customer parameters all go into the
    ''' same argument set before the query runs.
    ''' </summary>
    Public Function FetchCustomerOrders() As List(Of MobileOrderModel)
        Dim fargs As New Order.FilterArguments
        AddDaysBackFilter(fargs)
        AddLastConcurTimeStampFilter(fargs)
        AddMobileCustomerFilter(fargs)
        Return FetchCustomerOrders(fargs)
    End Function

    ' For testing only b/c doesn't filter out old orders based on DaysBack property
    Public Function FetchCustomerOrdersByOrderDate(orderDate As Date) _
              As List(Of MobileOrderModel)
        Dim fargs As New Order.FilterArguments
        ' Covers the whole calendar day of orderDate, from its start to its end.
        fargs.OrderDateRangeSet(orderDate.StartOfDay, orderDate.EndOfDay)
        AddMobileCustomerFilter(fargs)
        Return FetchCustomerOrders(fargs)
    End Function

    Public Function FetchCustomerOrders(ByVal customerCode As String) As List(Of MobileOrderModel)
        ' Looks up the customer by code first, in the same transaction, so the order filter can
        ' use its numeric ID.
        Dim customer As New Customer(_sysArgs, _dbTrans)
        With customer
            Dim customerFargs As New Customer.FilterArguments
            customerFargs.CustomerCode("=") = customerCode
            ' An empty property array is passed, and only the record's ID is read afterwards.
            .OpenRecordWithProperties(customerFargs, New String() {})
        End With
        Dim fargs As New Order.FilterArguments
        ' AddDaysBackFilter runs after this, so DaysBack still narrows this customer's orders by
        ' order date.
        fargs.CustomerId("=") = customer.ID
        AddMobileCustomerFilter(fargs)
        AddDaysBackFilter(fargs)
        Return FetchCustomerOrders(fargs)
    End Function

    Public Function FetchCustomerOrdersByRequiredDate(requiredDate As Date) As List(Of MobileOrderModel)
        Dim fargs As New Order.FilterArguments
        ' AddDaysBackFilter below adds an order-date window on top of this required-date range,
        ' because no OrderDate parameter exists yet.
        fargs.RequiredDateRangeSet(requiredDate.StartOfDay, requiredDate.EndOfDay)
        AddMobileCustomerFilter(fargs)
        AddDaysBackFilter(fargs)
        Return FetchCustomerOrders(fargs)
    End Function

    Public Function FetchCustomerOrdersByStatus(statusDescription As String) As List(Of MobileOrderModel)
        ' Resolves the status description to its record's ID, the same way the customer lookup
        ' above does.
        Dim orderStatus As New OrderStatus(_sysArgs, _dbTrans)
        With orderStatus
            Dim statusFargs As New OrderStatus.FilterArguments
            statusFargs.OrderStatusDescription("=") = statusDescription
            .OpenRecordWithProperties(statusFargs, New String() {})
        End With
        Dim fargs As New Order.FilterArguments
        fargs.OrderStatusId("=") = orderStatus.ID
        AddMobileCustomerFilter(fargs)
        AddDaysBackFilter(fargs)
        Return FetchCustomerOrders(fargs)
    End Function

    Private Sub AddMobileCustomerFilter(ByRef fargs As Order.FilterArguments)
        ' The existence check stops a repeated call from adding a second EnableMobileOrders
        ' parameter on the Customer table.
        If Not fargs.FilterParameterExists("[dbo].[Customer]", "EnableMobileOrders") Then
            fargs.FilterParameters.Add(New FilterParameter("[dbo].[Customer]", "EnableMobileOrders", DbType.Boolean, True, "="))
        End If
    End Sub

    Private Sub AddDaysBackFilter(ByRef fargs As Order.FilterArguments)
        ' Skipped when an OrderDate parameter already exists, so an explicit order-date range
        ' takes precedence over DaysBack.
        If DaysBack > 0 AndAlso Not fargs.FilterParameterExists("[dbo].[Order]", "OrderDate") Then
            ' Example: with DaysBack = 7 and a call at 14:30, the window runs from the start of
            ' the day seven days earlier up to 14:30 now.
            fargs.OrderDateRangeSet(DateTime.Now.AddDays(-DaysBack).StartOfDay, DateTime.Now)
        End If
    End Sub

    Private Sub AddLastConcurTimeStampFilter(ByRef fargs As Order.FilterArguments)
        If _lastConcurTimeStamp Is Nothing Then Return
        ' The test is strictly greater than, so the row that carries exactly the stored timestamp
        ' is not fetched again.
        fargs.ConcurTimeStamp(">") = _lastConcurTimeStamp
    End Sub

    Private Function FetchCustomerOrders(ByVal fargs As Order.FilterArguments) As List(Of MobileOrderModel)
        ' There is no WHERE here; it is built from fargs and handed to CreateCommand. The inner
        ' joins drop any order whose customer or status row is missing, and they are what lets the
        ' Customer.EnableMobileOrders parameter apply.
        Const SQL As String = "
                SELECT
                    [Order].OrderId,
                    [Order].OrderNumber,
                    [Order].OrderDate,
                    Customer.CustomerId,
                    [Order].RequiredDate,
                    OrderStatus.OrderStatusDescription,
                    [Order].Comment,
                    [Order].PONumber,
                    [Order].ConcurTimeStamp
                FROM
                    [Order]
                    INNER JOIN Customer ON [Order].CustomerID = Customer.CustomerID
                    INNER JOIN OrderStatus ON [Order].OrderStatusID = OrderStatus.OrderStatusID
            "

        Dim orderDataTable As DataTable
        Dim orderModels As List(Of MobileOrderModel)
        Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, fargs, SQL, Data.CreateWhereFromArrayList(fargs), String.Empty, String.Empty)
            orderDataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd)
            orderModels = New List(Of MobileOrderModel)
            ' Each order row calls FetchOrderLines, so there is one extra query per order, all run
            ' while this command's Using block is still open.
            For Each dr As DataRow In orderDataTable.Rows
                orderModels.Add(
                    New MobileOrderModel() With {
                        .Id = dr.NzInt("OrderId"),
                        .OrderNumber = dr.NzStr("OrderNumber"),
                        .OrderDate = CDate(dr.NzDate("OrderDate")),
                        .CustomerId = dr.NzInt("CustomerId"),
                        .RequiredDate = CDate(dr.NzDate("RequiredDate")),
                        .Status = dr.NzStr("OrderStatusDescription"),
                        .Comment = dr.NzStr("Comment"),
                        .PurchaseOrderNumber = dr.NzStr("PONumber"),
                        .ConcurTimeStamp = CType(dr("ConcurTimeStamp"), Byte()),
                        .OrderLines = FetchOrderLines(.Id)
                    })
            Next
        End Using
        Return orderModels
    End Function

    Private Function FetchOrderLines(ByVal orderId As Integer) As List(Of MobileOrderLineModel)
        ' An id of zero or less skips the database and yields an empty list.
        If orderId <= 0 Then Return New List(Of MobileOrderLineModel)
        Dim fargs As New OrderLine.FilterArguments
        fargs.OrderId("=") = orderId
        ' The LEFT OUTER JOIN keeps lines that have no despatch packs, and COUNT(DISTINCT ...)
        ' ignores their NULL pack id, so such lines report 0. DespatchedQuantity counts packs
        ' rather than summing quantities: a line with three packs gives 3.
        Const SQL As String = "
                SELECT
                    OrderLine.OrderLineID,
                    OrderLine.OrderID,
                    OrderLine.ProductID,
                    OrderLine.FacilityId,
                    OrderLine.Quantity,
                    OrderLine.PricePerUnit,
                    OrderLine.Comments,
                    COUNT(DISTINCT DespatchPack.DespatchPackId) AS DespatchedQuantity
                FROM
                    OrderLine
                    LEFT OUTER JOIN DespatchPack ON OrderLine.OrderLineID = DespatchPack.DispatchedOrderLineId

            "
        ' Lists every non-aggregated column in the SELECT, which SQL requires alongside COUNT. It
        ' is passed as the last argument of CreateCommand.
        Const SQL_GROUP_BY = "
                GROUP BY
                    OrderLine.OrderLineID,
                    OrderLine.OrderID,
                    OrderLine.ProductID,
                    OrderLine.FacilityId,
                    OrderLine.Quantity,
                    OrderLine.PricePerUnit,
                    OrderLine.Comments
                "
        Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, fargs, SQL, Data.CreateWhereFromArrayList(fargs), String.Empty, SQL_GROUP_BY)
            Dim dt As DataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd)
            ' When there are no rows, a fresh empty list is returned without running the
            ' projection.
            If dt.Rows.Count = 0 Then Return New List(Of MobileOrderLineModel)
            Dim query = From dr In dt.AsEnumerable() Select
                        New MobileOrderLineModel() With {
                            .Id = dr.NzInt("OrderLineID"),
                            .OrderId = dr.NzInt("OrderID"),
                            .ProductId = dr.NzInt("ProductID"),
                            .FacilityId = dr.NzInt("FacilityId"),
                            .Quantity = dr.NzDec("Quantity"),
                            .Price = dr.NzDec("PricePerUnit"),
                            .Comment = dr.NzStr("Comments"),
                            .DespatchedQuantity = dr.NzDec("DespatchedQuantity")
                        }
            Return query.ToList
        End Using
    End Function

End Class
End Namespace
