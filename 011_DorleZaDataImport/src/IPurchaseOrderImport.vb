' Contract for a purchase order import that reports outcomes through the ProcessSuccess and
' ProcessError events. Its work is split into separate steps: file import, bulk import, updating
' an import file record, processing pending lines and creating facilities for order lines.
Imports Torvovia.Interfaces

Public Interface IPurchaseOrderImport
    Event ProcessSuccess(message As String)
    Event ProcessError(errorresult As IMethodResult)

    Function ImportPurchaseOrderFromFile(fileName As String) As IMethodResult
    Function ImportPurchaseOrders() As IMethodResult
    Sub CheckResult(result As IMethodResult)
    Function UpdateImportFileRecord(PurchaseOrderImportFileId As Integer) As IMethodResult
    Function ProcessPendingOrderLines(importFileId As Integer) As IMethodResult
    Function ProcessOrderlineFacilityCreation(orderlineData As DataTable) As IMethodResult
End Interface
