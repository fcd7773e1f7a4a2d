' Asks the remote endpoint to process unsynced receipt data. Each call creates a new
' MultiServicesClient from the stored URI and disposes it when the call returns or throws.
Imports DorleZa.Interfaces

Public Class OfflineReceiptSyncService
    Implements IFreshPackMultiOfflineReceiptService
    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub


    Private Function CreateServicesClient() As MultiServicesClient
        Return New MultiServicesClient(_servicesUri)
    End Function

    Public Sub ProcessUnsyncedReceiptData() Implements IFreshPackMultiOfflineReceiptService.ProcessUnsyncedReceiptData
        Using servicesClient As MultiServicesClient = CreateServicesClient()
            servicesClient.Client.ProcessUnsyncedReceiptData()
        End Using
    End Sub
End Class
