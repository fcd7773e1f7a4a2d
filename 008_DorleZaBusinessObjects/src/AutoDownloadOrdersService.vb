' Forwards the auto-download-orders request to the remote multi-services endpoint. Each call opens
' its own channel through MultiServicesClient, built from the URI given to the constructor.
Imports DorleZa.Interfaces

Public Class AutoDownloadOrdersService
    Implements IFreshPackMultiAutoDownloadOrdersService

    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub


    Private Function CreateServicesClient() As MultiServicesClient
        Return New MultiServicesClient(_servicesUri)
    End Function

    Public Sub AutoDownloadOrders() Implements IFreshPackMultiAutoDownloadOrdersService.AutoDownloadOrders
        ' The Using block disposes the client after the call returns or throws, which closes or
        ' aborts both the channel and its factory.
        Using servicesClient As MultiServicesClient = CreateServicesClient()
            servicesClient.Client.AutoDownloadOrders()
        End Using
    End Sub
End Class
