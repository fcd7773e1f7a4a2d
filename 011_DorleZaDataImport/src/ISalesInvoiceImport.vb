' Contract for importing a sales invoice file, with a 64-bit MessageId and an optional ByRef
' BackgroundWorker.
Imports System.ComponentModel
Imports Torvovia.Interfaces

Public Interface ISalesInvoiceImport
    Property MessageId As Int64
    Function ImportSalesInvoice(
        filePath As String,
        Optional ByRef worker As BackgroundWorker = Nothing) _
        As IMethodResult
End Interface
