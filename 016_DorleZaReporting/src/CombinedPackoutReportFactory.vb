' Picks which combined packout report class to build from the packout report format id that the
' registry holds for the given system arguments. The chosen object is returned behind a small
' interface, and callers then call LoadReport with a mode to produce the report.
Imports DorleZa.BusinessObjects
Public Class CombinedPackoutReportFactory

    Public Enum ReportMode
        Original
        Final
    End Enum

    ''' <summary>
    ''' Every class the factory returns implements this, so callers need not know which format was
    ''' chosen.
    ''' </summary>
    Public Interface ICombinedPackoutReport
        Sub LoadReport(ByVal reportMode As ReportMode)
    End Interface

    Public Shared Function LoadCombinePackoutReport(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal reportTitle As String, ByVal showInwardsReceiptInformation As Boolean, ByVal showChildPackruns As Boolean, growerNote As String) As ICombinedPackoutReport
        Select Case Registry.AppReg(sysArgs).PackoutReportFormatId
            ' Ids 8, 9 and 10 all map to one class.
            Case 8, 9, 10
                Return New RunPackoutReportDalvaTroStandardCombined(sysArgs, reportTitle, showInwardsReceiptInformation, showChildPackruns, growerNote)
            Case 15
                Return New RunPackoutReportANTCombined(sysArgs, reportTitle, showInwardsReceiptInformation, showChildPackruns, growerNote)
            Case 11
                Return New RunPackoutReportVelralinCombined(sysArgs, reportTitle, showInwardsReceiptInformation, showChildPackruns, growerNote)
            Case 4
                ' The constructors for ids 4 and 2 take no grower note, so growerNote is not
                ' passed on for those formats.
                Return New RunPackoutReportEVRETOCombined(sysArgs, reportTitle, showInwardsReceiptInformation, showChildPackruns)
            Case 2
                Return New RunPackoutReportBRADANORCombined(sysArgs, reportTitle, showInwardsReceiptInformation, showChildPackruns)
            Case 16
                Return New RunPackoutReportEVRETONewCombined(sysArgs, reportTitle, showInwardsReceiptInformation, showChildPackruns, growerNote)
            Case 19
                Return New RunPackoutReportASPCombined(sysArgs, reportTitle, showInwardsReceiptInformation, showChildPackruns, growerNote)
            ' Any id not listed falls back to the same class as id 2, so an unrecognised format
            ' still yields a report.
            Case Else
                Return New RunPackoutReportBRADANORCombined(sysArgs, reportTitle, showInwardsReceiptInformation, showChildPackruns)
        End Select
    End Function

End Class
