Imports DorleZa.Interfaces

Public Class InstoreProductSummariesService
    Implements IFreshPackMultiInstoreProductSummariesService
    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub


    ''' <summary>
    ''' A fresh client is created for each call, from the URI given to the constructor.
    ''' </summary>
    Private Function CreateServicesClient() As IFreshPackMultiServices
        Return (New MultiServicesClient(_servicesUri)).Client()
    End Function

    Public Sub CalculateInstoreProductSummaries() Implements IFreshPackMultiInstoreProductSummariesService.CalculateInstoreProductSummaries
        ' Runs the in-store product summary calculation on the remote service.
        CreateServicesClient.CalculateInstoreProductSummaries()
    End Sub
End Class
