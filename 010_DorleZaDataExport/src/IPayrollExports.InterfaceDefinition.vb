' Contract for producing a payroll export file, reported as a method result.
Option Strict On

Imports Torvovia.Interfaces

Public Interface IPayrollExports
    Function ExportPayrollFile() As IMethodResult
End Interface
