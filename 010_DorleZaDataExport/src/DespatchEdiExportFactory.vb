''' <summary>
''' Turns an integer EDI export format id into a new despatch exporter built with the caller's
''' system arguments, or Nothing when the id matches no handled format.
''' </summary>
Public Class DespatchEdiExportFactory

    ''' <summary>
    ''' Each call creates a new exporter instance; nothing is cached or reused between calls.
    ''' </summary>
    Public Shared Function FetchExporterInstance(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                                                 ByVal ediExportFormatId As Integer) As IDespatchEdiExport
        ' Converting the integer to the enum does not check that it names a defined member, so an
        ' out-of-range id reaches Case Else instead of raising an error.
        Select Case CType(ediExportFormatId,
                          BusinessObjects.EdiExportFormat.EdiExportFormatIndex)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.MarketGardenersedIFileExport
                Return New MgEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.SyviVikedIExport
                Return New SyviVikEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.SFedIExport
                Return New SmartFreshEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.JPExports
                Return New JPEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.B2BeExport
                Return New B2beEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.TrueCommerceExport
                Return New TrueCommerceEdiExport(sysArgs)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.PrilaVikOrderExport
                Return New PrilaVikEdiExport(sysArgs)
            Case Else
                ' Callers must test the result for Nothing before using it as an exporter.
                Return Nothing
        End Select
    End Function
End Class
