Imports System.ServiceModel

Imports Torvovia.Interfaces
Public Class ServicesMail : Implements ITorvoviaMailService

    Private _TorvoviaServicesUri As Uri

    ''' <summary>
    ''' Each call opens a fresh channel to the configured address.
    ''' </summary>
    Private Function CreateServicesClient() As ITorvoviaServices
        Dim client = New ServicesClient(_TorvoviaServicesUri)
        Return client.Client
    End Function
    Public Sub New(torvoviaServicesUri As Uri)
        _TorvoviaServicesUri = torvoviaServicesUri
    End Sub

    Public Sub ManualEmailProcess() Implements ITorvoviaMailService.ManualEmailProcess
        CreateServicesClient.ManualEmailProcess()
    End Sub

End Class
