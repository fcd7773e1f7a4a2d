' Maps an EDI export format id to its despatch POA exporter: the B2Be format gets a B2Be exporter,
' and any other id gets Nothing.
Imports Torvovia.Interfaces

Public Class DespatchPOAExportFactory

    Public Shared Function FetchExporterInstance(ByVal sysArgs As ISystemArguments, ByVal ediExportFormatId As Integer) As IDespatchPOAExport

        Select Case CType(ediExportFormatId, BusinessObjects.EdiExportFormat.EdiExportFormatIndex)
            Case BusinessObjects.EdiExportFormat.EdiExportFormatIndex.B2BeExport
                Return New B2bePOAExport(sysArgs)
            ' Callers must check for Nothing, because any other format gets no exporter.
            Case Else
                Return Nothing
        End Select

    End Function

End Class
