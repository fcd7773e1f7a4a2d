' Chooses how to format a label's printer lines from its template ID, sending supported IDs to a
' helper and rejecting unknown ones.
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Public Class TemplatePrinterDataFormatter
    ''' <summary>
    ''' Callers must check the result for Nothing and also handle the exception before using the
    ''' list.
    ''' </summary>
    Public Shared Function CreateOnlinePrinterData(sysArgs As ISystemArguments, lbl As ILabelData) As List(Of String)
        ' Templates 19 to 33 share one formatter, 5, 6 and 11 give Nothing, and any other ID
        ' throws.
        Select Case lbl.TemplateID
            Case 19 To 33
                Return DALVATROLabel(lbl)
            Case 5, 6, 11
                Return Nothing
            Case Else
                Throw New NotImplementedException("Template not supported: " & lbl.TemplateID.ToString())
        End Select
    End Function
    ''' <summary>
    ''' Reached only for template IDs 19 through 33, as routed by CreateOnlinePrinterData.
    ''' </summary>
    Private Shared Function DALVATROLabel(lbl As ILabelData) As List(Of String)
        Return Nothing
    End Function
End Class
