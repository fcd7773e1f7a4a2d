Public Class DespatchEdiExportFactory

    ''' <summary>
    ''' Each call builds a new exporter that receives the given system arguments. One format number
    ''' maps to exactly one exporter type.
    ''' </summary>
    Public Shared Function FetchExporterInstance(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                                                 ByVal ediExportFormatId As Integer) As IDespatchEdiExport
        Select Case CType(ediExportFormatId,
                          BusinessObjects.EdiExportFormat.EdiExportFormatIndex)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.MarksGlobal
                Return New MgEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.SyviVik
                Return New SyviVikEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.SmartFresh
                Return New SmartFreshEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.JohnsonsProduce
                Return New JPEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.B2Be
                Return New B2beEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.TrueCommerce
                Return New TrueCommerceEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.PrilaVik
                Return New PrilaVikEdiExport(sysArgs)
            ' Any number with no matching enum member ends here, since the cast accepts it without
            ' checking. Callers must test for Nothing before exporting.
            Case Else
                Return Nothing
        End Select
    End Function
End Class
