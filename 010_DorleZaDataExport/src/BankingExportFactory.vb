' Picks the banking exporter from the registry's BankingExportFormatId: ids 1, 2 and 3 each map to
' their own IBankingExport class. Any other id throws ApplicationException, so callers never
' receive Nothing.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class BankingExportFactory

    Public Shared Function GetExporterInstance(sysArgs As ISystemArguments) As IBankingExport

        Select Case Registry.AppReg(sysArgs).BankingExportFormatId
            Case 1 'ANZ
                Return New AnzBankingExport(sysArgs)

            Case 2 'BNZ
                Return New BnzBankingExport(sysArgs)
            Case 3 'ASB
                Return New AsbBankingExport(sysArgs)
            Case Else
                Throw New ApplicationException("Banking export not implemented. Please contact support")
        End Select

    End Function

End Class
