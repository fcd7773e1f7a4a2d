' Exposes four batch operations of the fresh mobile contract, which create and update orders and
' order lines. Each one hands MainSysArgs.XActInvoke a lambda that receives a DbTransaction,
' builds a new MobileOrderingHelper bound to that transaction, and returns the helper's
' IMethodResult unchanged. No state is kept between calls beyond MainSysArgs itself.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DorleZaDataService.ServiceContracts
Imports DorleZa.ApplicationLogic
Imports Torvovia.Core

Partial Public Class PrintingService
    Implements IPrintingService, IFreshMobileContract


#Region "label printing"


#Region "Mobile Ordering Temp Service"

    Public Function CreateOrders(ByVal models As List(Of MobileOrderModel)) As IMethodResult Implements IFreshMobileContract.CreateOrders
        Return MainSysArgs.XActInvoke(
            Function(tx As DbTransaction) As IMethodResult

                ' The helper is built inside the lambda so that it uses the transaction passed to
                ' this call; a helper made outside would have no transaction of its own to work
                ' with.
                Dim mh = New MobileOrderingHelper(MainSysArgs, tx)
                Return mh.CreateOrders(models)

            End Function)
    End Function

    Public Function UpdateOrders(ByVal models As List(Of MobileOrderModel)) As IMethodResult Implements IFreshMobileContract.UpdateOrders
        Return MainSysArgs.XActInvoke(
            Function(tx As DbTransaction) As IMethodResult

                Dim mh = New MobileOrderingHelper(MainSysArgs, tx)
                Return mh.UpdateOrders(models)

            End Function)
    End Function

    ''' <summary>
    ''' Order lines are sent as a separate batch from orders, so a caller creating both makes two
    ''' calls, and each call runs in its own transaction.
    ''' </summary>
    Public Function CreateOrderLines(ByVal models As List(Of MobileOrderLineModel)) As IMethodResult Implements IFreshMobileContract.CreateOrderLines
        Return MainSysArgs.XActInvoke(
            Function(tx As DbTransaction) As IMethodResult

                Dim mh = New MobileOrderingHelper(MainSysArgs, tx)
                Return mh.CreateOrderLines(models)

            End Function)
    End Function

    Public Function UpdateOrderLines(ByVal models As List(Of MobileOrderLineModel)) As IMethodResult Implements IFreshMobileContract.UpdateOrderLines
        Return MainSysArgs.XActInvoke(
            Function(tx As DbTransaction) As IMethodResult

                Dim mh = New MobileOrderingHelper(MainSysArgs, tx)
                Return mh.UpdateOrderLines(models)

            End Function)
    End Function

#End Region

#End Region

End Class
