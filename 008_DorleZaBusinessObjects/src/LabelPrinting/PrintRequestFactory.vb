' Builds the service that sends label print requests for a grader and packrun, choosing the
' implementation from the comms method id. Both the StarNet and the TCP/IP branch share one
' station-area cache service built for that grader and packrun. The TCP/IP branch also gets a new
' template label service, plus the multi-label count and special label format id read from the
' computer registry. Any other id throws NotImplementedException.
Imports DorleZa.BusinessObjects.Packing
Imports Torvovia.Interfaces

Namespace LabelPrinting
Public Class PrintRequestFactory
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public Shared Function GetPrintRequestService(ByVal sysArgs As ISystemArguments, ByVal commsMethodId As Integer, ByVal evdaniaIpAddress As String, ByVal evdaniaPort As Integer, ByVal graderId As Integer, ByVal packrunId As Integer) As IPrintingRequestService
        Dim requestService As IPrintingRequestService
        Dim stationAreaService As New PrintingStationAreaCacheService(sysArgs, graderId, packrunId)
        ' These defaults of 1 and 5 are always overwritten by the registry values read just below.
        Dim templateMultiLabelCount As Integer = 1
        Dim templateSpecialLabelFormatId As Integer = 5
        Dim computerRegistry = Registry.ComputerReg(sysArgs)
        templateMultiLabelCount = computerRegistry.TcpIpMultiLabelCount
        templateSpecialLabelFormatId = computerRegistry.TcpIpSpecialLabelFormatId

        Select Case commsMethodId
            Case CommsMethod.CommsMethodIndex.StarNet
                requestService = New StarNetPrintingRequestService(evdaniaIpAddress, evdaniaPort, graderId, packrunId,
                    stationAreaService, sysArgs)

            Case CommsMethod.CommsMethodIndex.TCPIPNetwork
                ' The TCP/IP request service is handed Nothing as its printing service.
                Dim printingService As IPrintingService = Nothing

                requestService = New JwePrintingRequestService(sysArgs, packrunId, graderId, evdaniaIpAddress, evdaniaPort, printingService, New TemplateLabelService(sysArgs), stationAreaService, templateMultiLabelCount, templateSpecialLabelFormatId)

            Case Else
                Throw New NotImplementedException("Request service not impelmented: " & commsMethodId.ToString)
        End Select

        Return requestService
    End Function

End Class
End Namespace
