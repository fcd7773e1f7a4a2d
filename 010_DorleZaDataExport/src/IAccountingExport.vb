' Contract that exports a data table and returns a method result.
Option Strict On
Imports System.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Interface IAccountingExport
    Function Export(exportData As DataTable) As IMethodResult
End Interface
