' Contract for freight EDI export driven by arguments and a view index. Creating it returns a
' list, so one call may produce several stream-and-strings tuples.
Option Strict On
Imports System.IO
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Interface IFreightEdiExport
    Function ExportEdiFile(args As FreightEdiExportArgs, viewIndex As FreightEdiExportArgs.ViewIndex) As IMethodResult
    Function CreateEdiFile(args As FreightEdiExportArgs, viewIndex As FreightEdiExportArgs.ViewIndex) As List(Of Tuple(Of Stream, String, String))
End Interface
