' Contract for importing a sales invoice from rows already loaded into a DataTable.
Imports System.Data
Imports Torvovia.Interfaces

Public Interface ICustomFileInvoiceImportMethod
    Function ImportSalesInvoice(table As DataTable) As IMethodResult
End Interface
