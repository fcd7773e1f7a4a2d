' ServicesDashboard forwards each dashboard operation to the matching remote operation and returns
' the service's DataTable unchanged. Every method wraps a new ServicesClient in a Using block.
' This ensures the channel is closed or aborted through Dispose even when the remote call throws.
Imports System.Data
Imports System.ServiceModel

Imports Torvovia.Interfaces

Public Class ServicesDashboard : Implements ITorvoviaDashboardService

    Private _TorvoviaServicesUri As Uri

    Public Function GetDashboardActivity() As DataTable Implements ITorvoviaDashboardService.GetDashboardActivity
        Using c As ServicesClient = CreateServicesClient()
            ' With Return inside Using, the result is fetched first and Dispose runs afterwards,
            ' so the DataTable is already received before the channel closes.
            Return c.Client.Dashboard_GetActivity
        End Using
    End Function

    Public Function GetData(connectionName As String, statisticName As String, sqlQuery As String, expireAfterMinutes As Integer, ignoreCache As Boolean) As DataTable Implements ITorvoviaDashboardService.GetData
        Using c As ServicesClient = CreateServicesClient()
            ' All five arguments are passed on as given and nothing is checked here, so an empty
            ' or null query reaches the service unchanged.
            Return c.Client.Dashboard_GetData(connectionName, statisticName, sqlQuery, expireAfterMinutes, ignoreCache)
        End Using
    End Function

    Public Function GetStatisticData(connectionName As String) As DataTable Implements ITorvoviaDashboardService.GetStatisticData
        Using c As ServicesClient = CreateServicesClient()
            Return c.Client.Dashboard_GetStatisticData(connectionName)
        End Using
    End Function

    Public Function GetUsersData(connectionName As String) As DataTable Implements ITorvoviaDashboardService.GetUsersData
        Using c As ServicesClient = CreateServicesClient()
            Return c.Client.Dashboard_GetUsersData(connectionName)
        End Using
    End Function

    ''' <summary>
    ''' A new client, channel factory and channel are built on every call and closed when it ends,
    ''' so no connection state carries over between operations.
    ''' </summary>
    Private Function CreateServicesClient() As ServicesClient
        Return New ServicesClient(_TorvoviaServicesUri)
    End Function

    Public Sub New(torvoviaServicesUri As Uri)
        ' The Uri is stored without checks, and no connection is opened until an operation runs.
        _TorvoviaServicesUri = torvoviaServicesUri
    End Sub

    Public Sub CacheReset() Implements ITorvoviaDashboardService.CacheReset
        Using c As ServicesClient = CreateServicesClient()
            ' Nothing is returned. A fault from the service surfaces as an exception after Dispose
            ' has aborted the faulted channel.
            c.Client.Dashboard_CacheReset()
        End Using
    End Sub

End Class
