' Asks the remote multi-services endpoint to calculate in-store product summaries. Each call
' builds its own MultiServicesClient from the stored URI and disposes it when the call ends.
Imports DorleZa.Interfaces

Public Class InstoreProductSummariesService
    Implements IFreshPackMultiInstoreProductSummariesService
    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub


    Private Function CreateServicesClient() As MultiServicesClient
        Return New MultiServicesClient(_servicesUri)
    End Function

    Public Sub CalculateInstoreProductSummaries() Implements IFreshPackMultiInstoreProductSummariesService.CalculateInstoreProductSummaries
        ' Disposal runs even when the remote call throws, so no channel stays open between calls.
        Using servicesClient As MultiServicesClient = CreateServicesClient()
            servicesClient.Client.CalculateInstoreProductSummaries()
        End Using
    End Sub
End Class
