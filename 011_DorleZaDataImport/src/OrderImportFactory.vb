Imports System
Imports Torvovia.Interfaces

Public Class OrderImportFactory

    ''' <summary>
    ''' Only the Brarovan format has an importer; any other format throws instead of returning
    ''' Nothing, so callers never get a null importer.
    ''' </summary>
    Public Shared Function GetImporterInstance(ByVal sysArgs As ISystemArguments, ByVal importFormat As BusinessObjects.OrderImportFormat.OrderImportFormatIndex) As IOrderImport
        Dim importerInstance As IOrderImport

        Select Case importFormat
            Case BusinessObjects.OrderImportFormat.OrderImportFormatIndex.Brarovan
                importerInstance = New BrarovanOrderImport(sysArgs)
            Case Else
                Throw New Exception("Order import format not implemented. Please contact support for assistance.")
        End Select

        Return importerInstance
    End Function

End Class
