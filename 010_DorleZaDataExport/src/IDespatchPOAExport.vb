' Contract for POA export per despatch id: export directly, or return a stream with two strings.
Option Strict On
Imports System.IO
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Interface IDespatchPOAExport
    Function ExportPOAFile(despatchId As Integer) As IMethodResult
    Function CreatePOAFile(despatchId As Integer) As Tuple(Of Stream, String, String)
End Interface
