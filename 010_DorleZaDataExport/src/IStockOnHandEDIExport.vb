' Contract that exports detail rows to a path using an export format id.
Imports Torvovia.Interfaces

Public Interface IStockOnHandEDIExport
    Function ExportEDIFile(exportEdiFormatId As Integer, detailData As DataTable, exportPath As String) As IMethodResult
End Interface
