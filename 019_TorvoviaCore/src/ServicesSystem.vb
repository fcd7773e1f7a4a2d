Imports System.Data
Imports System.ServiceModel

Imports Torvovia.Interfaces
Public Class ServicesSystem : Implements IRadServicesSystem

    Private _TorvoviaServicesUri As Uri


    Public Sub Recycle() Implements IRadServicesSystem.Recycle
        CreateServicesClient.Recycle()
    End Sub
    ''' <summary>
    ''' The key is forwarded unchanged.
    ''' </summary>
    Public Function RequestSystemInfo(key As String) As DataSet Implements IRadServicesSystem.RequestSystemInfo
        Return CreateServicesClient.RequestSystemInfo(key)
    End Function

    ''' <summary>
    ''' Each call builds a new client and channel, so Recycle and RequestSystemInfo never share one.
    ''' </summary>
    Private Function CreateServicesClient() As ITorvoviaServices
        Dim client = New ServicesClient(_TorvoviaServicesUri)
        Return client.Client
    End Function

    Public Sub New(torvoviaServicesUri As Uri)
        _TorvoviaServicesUri = torvoviaServicesUri
    End Sub

End Class
