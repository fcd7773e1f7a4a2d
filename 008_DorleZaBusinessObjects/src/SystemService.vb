' Sends the Recycle command to the remote endpoint over a channel built for this call from the
' stored URI. The channel is closed when the call completes or throws.
Imports DorleZa.Interfaces

Public Class SystemService
    Implements IFreshPackMultiSystemService

    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub

    Private Function CreateServicesClient() As MultiServicesClient
        Return New MultiServicesClient(_servicesUri)
    End Function

    Public Sub Recycle() Implements IFreshPackMultiSystemService.Recycle
        Using servicesClient As MultiServicesClient = CreateServicesClient()
            servicesClient.Client.Recycle()
        End Using
    End Sub

End Class
