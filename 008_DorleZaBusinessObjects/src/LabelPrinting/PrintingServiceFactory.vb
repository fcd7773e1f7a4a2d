' Creates the printing service for batch-mode printing. Only StarNet yields a service, listening
' on the given address and port; every other comms method throws.
Imports DorleZa.BusinessObjects.Packing
Imports Torvovia.Interfaces

Namespace LabelPrinting
Public Class PrintingServiceFactory
    Public Shared Function GetBatchModePrintingService(ByVal sysArgs As ISystemArguments, ByVal commsMethodId As Integer, ByVal listeningIp As String, ByVal listeningPort As Integer, ByVal packrunId As Integer, ByVal graderId As Integer) As IPrintingService
        Dim printService As IPrintingService

        Select Case commsMethodId
            Case CommsMethod.CommsMethodIndex.StarNet
                printService = New StarNetPrintingService(listeningIp, listeningPort, False, 100)

            Case CommsMethod.CommsMethodIndex.TCPIPNetwork
                ' TCP/IP and unknown ids both throw. The message uses Enum.GetName, which returns
                ' Nothing for an id with no enum member, so the name in the text comes out blank.
                Throw New Exception(String.Format("Comms method {0} not implemented for batch printing", [Enum].GetName(GetType(CommsMethod.CommsMethodIndex), commsMethodId)))
            Case Else
                Throw New Exception(String.Format("Comms method {0} not implemented for batch printing", [Enum].GetName(GetType(CommsMethod.CommsMethodIndex), commsMethodId)))
        End Select
        Return printService

    End Function

End Class
End Namespace
