Imports System.Data
Imports System.ServiceModel

Imports Torvovia.Interfaces

Public Class ServicesDashboard : Implements ITorvoviaDashboardService

    Private _TorvoviaServicesUri As Uri

    Public Function GetDashboardActivity() As DataTable Implements ITorvoviaDashboardService.GetDashboardActivity
        Return CreateServicesClient.Dashboard_GetActivity
    End Function

    ''' <summary>
    ''' All arguments, including expireAfterMinutes and ignoreCache, are forwarded unchanged; this
    ''' class does no caching of its own.
    ''' </summary>
    Public Function GetData(connectionName As String, statisticName As String, sqlQuery As String, expireAfterMinutes As Integer, ignoreCache As Boolean) As DataTable Implements ITorvoviaDashboardService.GetData
        Return CreateServicesClient.Dashboard_GetData(connectionName, statisticName, sqlQuery, expireAfterMinutes, ignoreCache)
    End Function

    Public Function GetStatisticData(connectionName As String) As DataTable Implements ITorvoviaDashboardService.GetStatisticData
        Return CreateServicesClient.Dashboard_GetStatisticData(connectionName)
    End Function

    Public Function GetUsersData(connectionName As String) As DataTable Implements ITorvoviaDashboardService.GetUsersData
        Return CreateServicesClient.Dashboard_GetUsersData(connectionName)
    End Function

    ''' <summary>
    ''' A new client, channel factory and channel are built on every call, so no connection state
    ''' carries over between operations.
    ''' </summary>
    Private Function CreateServicesClient() As ITorvoviaServices
        Dim client = New ServicesClient(_TorvoviaServicesUri)
        Return client.Client
    End Function

    Public Sub New(torvoviaServicesUri As Uri)
        _TorvoviaServicesUri = torvoviaServicesUri
    End Sub

    ''' <summary>
    ''' Forwards the reset to the remote service.
    ''' </summary>
    Public Sub CacheReset() Implements ITorvoviaDashboardService.CacheReset
        CreateServicesClient.Dashboard_CacheReset()
    End Sub

End Class
