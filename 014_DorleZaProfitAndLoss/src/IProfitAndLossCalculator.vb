' Declares the contract for calculators that build despatch product summary records from
' despatches, a purchase order or inwards receipts, each returning an IMethodResult.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core.BusinessObjects
Imports Torvovia.Interfaces

Public Interface IProfitAndLossCalculator

    ''' <summary>
    ''' Reports progress as a Decimal; the scale of that value is left to the implementing
    ''' calculator.
    ''' </summary>
    Event ProgressChanged(progress As Decimal)

    Function CreateDespatchProductSummaryRecordsByDespatch(despatchId As Integer) As IMethodResult
    Function CreateDespatchProductSummaryRecordsByPurchaseOrder(purchaseOrderId As Integer) As IMethodResult
    Function CreateDespatchProductSummaryRecordsByDespatchIds(despatchIds As List(Of Integer)) As IMethodResult
    Function CreateDespatchProductSummaryRecordsByInwardsReceiptIds(inwardsReceiptIds As IEnumerable(Of Integer)) As IMethodResult

End Interface
