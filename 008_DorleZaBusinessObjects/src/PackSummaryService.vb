' Exports pack summaries through the remote endpoint. Each call opens its own channel from the
' stored URI, and the Using block closes it afterwards.
Imports DorleZa.Interfaces

Public Class PackSummaryService
    Implements IFreshPackMultiPackSummaryService

    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub


    Private Function CreateServicesClient() As MultiServicesClient
        Return New MultiServicesClient(_servicesUri)
    End Function

    Public Sub ExportPackSummaries() Implements IFreshPackMultiPackSummaryService.ExportPackSummaries
        Using servicesClient As MultiServicesClient = CreateServicesClient()
            ' The contract operation called here is ExportSummaries, not a method named
            ' ExportPackSummaries.
            servicesClient.Client.ExportSummaries()
        End Using
    End Sub

End Class
