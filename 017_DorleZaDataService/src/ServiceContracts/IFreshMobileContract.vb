' Declares the WCF contract for the mobile client, covering reads of facilities, customers,
' products, pricing, orders, templates and graders, and writes that create or update orders and
' order lines a list at a time. Every operation sets an explicit wire name with an FM_ prefix, so
' the published operation names differ from the .NET method names. Reference-data reads take a
' lastConcurTimeStamp byte array, while writes and the last-price lookup return a
' MobileReturnResponse wrapping their result type.
Imports System.ServiceModel
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic

Namespace ServiceContracts
    <ServiceContract()>
    Public Interface IFreshMobileContract

        ''' <summary>
        ''' Clients bind to the wire name FM_FetchMobileFacilities, not the method name, so renaming
        ''' the method is harmless but changing Name breaks existing clients.
        ''' </summary>
        <OperationContract(Name:="FM_FetchMobileFacilities")>
        Function FetchMobileFacilities(lastConcurTimeStamp As Byte()) As List(Of MobileFacilityModel)

        <OperationContract(Name:="FM_FetchMobileCustomers")>
        Function FetchMobileCustomers(lastConcurTimeStamp As Byte()) As List(Of MobileCustomerModel)

        <OperationContract(Name:="FM_FetchMobileProducts")>
        Function FetchMobileProducts(lastConcurTimeStamp As Byte()) As List(Of MobileProductModel)

        ''' <summary>
        ''' Unlike the other fetches, takes a hash string rather than a timestamp and returns a
        ''' single list model.
        ''' </summary>
        <OperationContract(Name:="FM_FetchMobileCustomerProductPricing")>
        Function FetchCustomerProductPricing(hash As String) As MobileCustomerProductListModel

        <OperationContract(Name:="FM_FetchCustomerOrdersForPastWeek")>
        Function FetchCustomerOrdersForPastWeek(lastConcurTimeStamp As Byte()) As List(Of MobileOrderModel)

        <OperationContract(Name:="FM_FetchCustomerOrders")>
        Function FetchCustomerOrders(customerCode As String) As List(Of MobileOrderModel)

        <OperationContract(Name:="FM_FetchCustomerOrdersByOrderDate")>
        Function FetchCustomerOrdersByOrderDate(orderDate As Date) As List(Of MobileOrderModel)

        <OperationContract(Name:="FM_FetchCustomerOrdersByRequiredDate")>
        Function FetchCustomerOrdersByRequiredDate(requiredDate As Date) As List(Of MobileOrderModel)

        <OperationContract(Name:="FM_FetchCustomerOrdersByStatus")>
        Function FetchCustomerOrdersByStatus(statusDescription As String) As List(Of MobileOrderModel)


        <OperationContract(Name:="FM_FetchOrderTemplates")>
        Function FetchOrderTemplates(lastConcurTimeStamp As Byte()) As List(Of MobileOrderTemplateModel)

        ''' <summary>
        ''' Takes a whole list per call, and the response wraps a List of MobileOrderModel, the same
        ''' type that was sent.
        ''' </summary>
        <OperationContract(Name:="FM_CreateOrders")>
        Function CreateOrders(orders As List(Of MobileOrderModel)) As MobileReturnResponse(Of List(Of MobileOrderModel))

        <OperationContract(Name:="FM_UpdateOrders")>
        Function UpdateOrders(orders As List(Of MobileOrderModel)) As MobileReturnResponse(Of List(Of MobileOrderModel))

        <OperationContract(Name:="FM_CreateOrderLines")>
        Function CreateOrderLines(orderLines As List(Of MobileOrderLineModel)) As MobileReturnResponse(Of List(Of MobileOrderLineModel))

        <OperationContract(Name:="FM_UpdateOrderLines")>
        Function UpdateOrderLines(orderLines As List(Of MobileOrderLineModel)) As MobileReturnResponse(Of List(Of MobileOrderLineModel))

        ''' <summary>
        ''' The Decimal price comes wrapped in a MobileReturnResponse rather than returned bare.
        ''' </summary>
        <OperationContract(Name:="FM_GetCustomerProductLastPrice")>
        Function GetCustomerProductLastPrice(customerId As Integer, productId As Integer) As MobileReturnResponse(Of Decimal)

        <OperationContract(Name:="FM_FetchGraders")>
        Function FetchGraders(lastConcurTimeStamp As Byte()) As List(Of MobileGraderModel)
    End Interface
End Namespace
