Imports System.Data
Imports System.ServiceModel

Imports Torvovia.Interfaces
Public Class ServicesSystem : Implements IRadServicesSystem

    Private _TorvoviaServicesUri As Uri


    Public Sub Recycle() Implements IRadServicesSystem.Recycle
        Using c As ServicesClient = CreateServicesClient()
            c.Client.Recycle()
        End Using
    End Sub
    ''' <summary>
    ''' The key is forwarded unchanged.
    ''' </summary>
    Public Function RequestSystemInfo(key As String) As DataSet Implements IRadServicesSystem.RequestSystemInfo
        Using c As ServicesClient = CreateServicesClient()
            Return c.Client.RequestSystemInfo(key)
        End Using
    End Function

    ''' <summary>
    ''' Each call builds a new client and channel, closed when the call ends, so Recycle and
    ''' RequestSystemInfo never share one.
    ''' </summary>
    Private Function CreateServicesClient() As ServicesClient
        Return New ServicesClient(_TorvoviaServicesUri)
    End Function

    Public Sub New(torvoviaServicesUri As Uri)
        _TorvoviaServicesUri = torvoviaServicesUri
    End Sub

End Class
