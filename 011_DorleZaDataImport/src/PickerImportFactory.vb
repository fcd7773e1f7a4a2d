' Chooses the picker importer for a payroll export format: Montage gets MontagePickerImport, and
' any other format throws NotImplementedException, so callers must handle unsupported formats.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class PickerImportFactory
    Public Shared Function GetPickerImporter(sysArgs As ISystemArguments, exportFormat As PayrollExportFormat.PayrollExportFormatIndex) As IPickerImport
        Select Case exportFormat
            Case PayrollExportFormat.PayrollExportFormatIndex.Montage
                Return New MontagePickerImport(sysArgs)
            Case Else
                Throw New NotImplementedException("Payroll Export Format Not Supported. Please contact Administrator.")
        End Select
    End Function
End Class
