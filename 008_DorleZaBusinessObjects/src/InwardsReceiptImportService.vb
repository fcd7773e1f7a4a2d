' Triggers the remote receipt import over a channel created for each call from the URI given at
' construction. The Using block then closes that channel, or aborts it if it is faulted.
Imports DorleZa.Interfaces

Public Class InwardsReceiptImportService
    Implements IInwardsReceiptImportService

    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub


    Private Function CreateServicesClient() As MultiServicesClient
        Return New MultiServicesClient(_servicesUri)
    End Function

    Public Sub ImportReceipts() Implements IInwardsReceiptImportService.ImportReceipts
        Using servicesClient As MultiServicesClient = CreateServicesClient()
            servicesClient.Client.ImportReceipts()
        End Using
    End Sub

End Class
