Imports DorleZa.Interfaces

Public Class PackSummaryService
    Implements IFreshPackMultiPackSummaryService

    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub


    ''' <summary>
    ''' A separate client is created for each call.
    ''' </summary>
    Private Function CreateServicesClient() As IFreshPackMultiServices
        Return (New MultiServicesClient(_servicesUri)).Client()
    End Function

    ''' <summary>
    ''' The interface method ExportPackSummaries calls the remote operation named ExportSummaries.
    ''' </summary>
    Public Sub ExportPackSummaries() Implements IFreshPackMultiPackSummaryService.ExportPackSummaries
        CreateServicesClient.ExportSummaries()
    End Sub

End Class
