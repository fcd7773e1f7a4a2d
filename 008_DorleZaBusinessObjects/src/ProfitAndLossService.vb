' Forwards a profit-and-loss recalculation request to the remote endpoint over a channel opened
' for this call. The Using block closes that channel, or aborts it if it is faulted.
Imports DorleZa.Interfaces

Public Class ProfitAndLossService
    Implements IFreshPackMultiPnlService

    Private _servicesUri As Uri

    Public Sub New(servicesUri As Uri)
        _servicesUri = servicesUri
    End Sub

    Private Function CreateServicesClient() As MultiServicesClient
        Return New MultiServicesClient(_servicesUri)
    End Function

    Public Sub RecalculatePnl() Implements IFreshPackMultiPnlService.RecalculatePnl
        Using servicesClient As MultiServicesClient = CreateServicesClient()
            servicesClient.Client.RecalculatePnl()
        End Using
    End Sub
End Class
