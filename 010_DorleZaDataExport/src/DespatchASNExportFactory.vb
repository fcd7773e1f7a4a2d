' Picks the despatch ASN exporter that matches an EDI export format id and passes it the system
' arguments.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

Public Class DespatchASNExportFactory

    Public Shared Function FetchExporterInstance(sysArgs As ISystemArguments, ediExportFormatId As Integer) As IDespatchASNExport

        Select Case ediExportFormatId

            Case EdiExportFormat.EdiExportFormatIndex.B2BeExport
                Return New B2beAsnExport(sysArgs)
            Case EdiExportFormat.EdiExportFormatIndex.TrueCommerceExport
                Return New TrueCommerceASNExport(sysArgs)
            ' Any other format id returns Nothing, so callers must check the result before using
            ' it.
            Case Else
                Return Nothing

        End Select

    End Function

End Class
