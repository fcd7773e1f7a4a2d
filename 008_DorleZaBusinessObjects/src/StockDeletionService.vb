' Asks the remote endpoint to run automatic stock deletion. The channel is opened for each call
' from the constructor's URI and released when the Using block ends.
Imports DorleZa.Interfaces

Public Class StockDeletionService
    Implements IFreshPackMultiStockDeletionService
    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub


    Private Function CreateServicesClient() As MultiServicesClient
        Return New MultiServicesClient(_servicesUri)
    End Function

    Public Sub AutoDeleteStock() Implements IFreshPackMultiStockDeletionService.AutoDeleteStock
        Using servicesClient As MultiServicesClient = CreateServicesClient()
            servicesClient.Client.AutoDeleteStock()
        End Using
    End Sub
End Class
