Imports System.ServiceModel

Imports Torvovia.Interfaces
Public Class ServicesMail : Implements ITorvoviaMailService

    Private _TorvoviaServicesUri As Uri

    ''' <summary>
    ''' Each call opens a fresh channel to the configured address, closed when the call ends.
    ''' </summary>
    Private Function CreateServicesClient() As ServicesClient
        Return New ServicesClient(_TorvoviaServicesUri)
    End Function
    Public Sub New(torvoviaServicesUri As Uri)
        _TorvoviaServicesUri = torvoviaServicesUri
    End Sub

    Public Sub ManualEmailProcess() Implements ITorvoviaMailService.ManualEmailProcess
        Using c As ServicesClient = CreateServicesClient()
            c.Client.ManualEmailProcess()
        End Using
    End Sub

End Class
