' Contract that exports a payment data table, returning a method result.
Option Strict On

Imports Torvovia.Interfaces

Public Interface IBankingExport
    Function ExportData(paymentDt As DataTable) As IMethodResult
End Interface
