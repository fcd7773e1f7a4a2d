' Routes requests to build despatch product summary records either to a stored costs process queue
' or straight to a calculator, and also exposes purchase order cost recalculation. Each create
' method checks UseProcessQueue first and only then reads EnableProfitAndLossProcessQueue from
' appReg. If both are true, the ids are queued; otherwise a new DespatchProductSummaryCalculator
' is built and runs at once. Every helper is handed the system arguments and transaction given to
' the constructor.
Imports DorleZa.BusinessObjects
Imports System.Windows.Forms
Imports DorleZa.BusinessObjectHelpers
Imports Torvovia.Core.BusinessObjects
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports Torvovia.Core.Utilities.Helper
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core.Communications

Public Class ProfitAndLossCalculation

    Private Property _sysArgs As ISystemArguments
    Private Property _dbTrans As DbTransaction
    ''' <summary>
    ''' Defaults to True. Setting it to False forces immediate calculation whatever the application
    ''' setting, and because AndAlso short-circuits, appReg is then never read.
    ''' </summary>
    Public Property UseProcessQueue As Boolean = True

    Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
    End Sub

    ''' <summary>
    ''' Builds a new calculator on each call, so every direct calculation gets its own instance
    ''' bound to this object's arguments and transaction.
    ''' </summary>
    Public Function GetCalculatorInstance() As IProfitAndLossCalculator
        Return New DespatchProductSummaryCalculator(_sysArgs, _dbTrans)
    End Function


    Public Function CreateDespatchProductSummaryRecordsByDespatchId(despatchId As Integer) As IMethodResult

        ' Wraps the single id in a one-element list, so despatch 42 follows the same
        ' queue-or-calculate path as the list overload called with {42}.
        Return CreateDespatchProductSummaryRecordsByDespatchIds(New Integer() {despatchId}.ToList)

    End Function

    Public Function CreateDespatchProductSummaryRecordsByDespatchIds(despatchIds As List(Of Integer)) As IMethodResult

        If UseProcessQueue AndAlso appReg(_sysArgs, _dbTrans).EnableProfitAndLossProcessQueue Then

            Dim costsProcessQueue As New StoredCostsProcessQueue(_sysArgs, _dbTrans)
            Return costsProcessQueue.QueueDespatchPalletLines(despatchIds)

        Else
            Return GetCalculatorInstance.CreateDespatchProductSummaryRecordsByDespatchIds(despatchIds)
        End If

    End Function

    Public Function CreateDespatchProductSummaryRecordsByPurchaseOrder(purchaseOrderId As Integer) As IMethodResult

        If UseProcessQueue AndAlso appReg(_sysArgs, _dbTrans).EnableProfitAndLossProcessQueue Then

            Dim costsProcessQueue As New StoredCostsProcessQueue(_sysArgs, _dbTrans)
            Return costsProcessQueue.QueuePurchaseOrderPalletLines({purchaseOrderId})

        Else
            Return GetCalculatorInstance.CreateDespatchProductSummaryRecordsByPurchaseOrder(purchaseOrderId)
        End If

    End Function

    Public Function CreateDespatchProductSummaryRecordsByInwardsReceiptIds(inwardsReceiptIds As IEnumerable(Of Integer)) As IMethodResult

        If UseProcessQueue AndAlso appReg(_sysArgs, _dbTrans).EnableProfitAndLossProcessQueue Then

            Dim costsProcessQueue As New StoredCostsProcessQueue(_sysArgs, _dbTrans)
            Return costsProcessQueue.QueueInwardsReceiptPalletLines(inwardsReceiptIds)

        Else
            Return GetCalculatorInstance.CreateDespatchProductSummaryRecordsByInwardsReceiptIds(inwardsReceiptIds)
        End If


    End Function

    ''' <summary>
    ''' Always recalculates directly through DespatchProductSummaryChargeLineCalculator; unlike the
    ''' create methods, it never consults UseProcessQueue or the queue setting.
    ''' </summary>
    Public Function RecalculatePurchaseOrderCosts(purchaseOrderId As Integer) As IMethodResult

        Return New DespatchProductSummaryChargeLineCalculator(_sysArgs, _dbTrans).RecalculateCostsForPurchaseOrders(New Integer() {purchaseOrderId}.ToList)

    End Function
    Public Function RecalculatePurchaseOrderCosts(purchaseOrderIds As List(Of Integer)) As IMethodResult

        Return New DespatchProductSummaryChargeLineCalculator(_sysArgs, _dbTrans).RecalculateCostsForPurchaseOrders(purchaseOrderIds)

    End Function

End Class
