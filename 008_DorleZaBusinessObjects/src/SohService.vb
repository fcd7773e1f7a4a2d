' Triggers the remote SOH export. A fresh MultiServicesClient is created from the stored URI for
' each call and disposed once the call returns or throws.
Imports DorleZa.Interfaces

Public Class SohService
    Implements IFreshPackMultiSohService

    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub


    Private Function CreateServicesClient() As MultiServicesClient
        Return New MultiServicesClient(_servicesUri)
    End Function

    Public Sub ExportSoh() Implements IFreshPackMultiSohService.ExportSoh
        Using servicesClient As MultiServicesClient = CreateServicesClient()
            servicesClient.Client.ExportSoh()
        End Using
    End Sub
End Class
