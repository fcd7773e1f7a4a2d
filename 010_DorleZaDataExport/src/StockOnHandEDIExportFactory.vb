Option Explicit On
Option Strict On


Imports Torvovia.Interfaces

Public Class StockOnHandEDIExportFactory
    Public Shared Function FetchExporterInstance(sysArgs As ISystemArguments, ediExportFormatId As Integer) As IStockOnHandEDIExport
        ' Both SyviVik formats share one exporter, which picks its columns from the id. Any other
        ' id returns Nothing, so callers must check.
        Select Case CType(ediExportFormatId, BusinessObjects.SohEdiExportFormat.SohEdiExportFormatIndex)
            Case BusinessObjects.SohEdiExportFormat.SohEdiExportFormatIndex.SyviVik, BusinessObjects.SohEdiExportFormat.SohEdiExportFormatIndex.SyviVikwithCount
                Return New SyviVikSOHEDIExport(sysArgs)
            Case Else
                Return Nothing
        End Select
    End Function
End Class
