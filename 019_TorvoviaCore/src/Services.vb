' Services hands out three service wrappers (dashboard, system, mail) that all target the address
' parsed in the constructor. Each wrapper is created on the first read of its property and then
' reused. The wrappers turn each operation into a call on a short-lived ServicesClient. That
' client builds a WCF channel over WSHttpBinding the first time Client is read, and on Dispose
' closes the channel and its factory, or aborts them.
Imports System
Imports System.ServiceModel
Imports Torvovia.Interfaces

Public Class Services : Implements ISeltaRenServices

    Private _TorvoviaServicesUri As Uri

    Private _Dashboard As ITorvoviaDashboardService
    Public ReadOnly Property Dashboard As ITorvoviaDashboardService Implements ISeltaRenServices.Dashboard
        Get
            If (_Dashboard Is Nothing) Then
                ' The wrapper stores only the Uri, so keeping one instance for every later read
                ' holds no open connection.
                _Dashboard = New ServicesDashboard(_TorvoviaServicesUri)
            End If
            Return _Dashboard
        End Get
    End Property

    Private _System As IRadServicesSystem
    Public ReadOnly Property System As IRadServicesSystem Implements ISeltaRenServices.System
        Get
            If (_System Is Nothing) Then
                _System = New ServicesSystem(_TorvoviaServicesUri)
            End If
            Return _System
        End Get
    End Property

    Private _Mail As ITorvoviaMailService
    Public ReadOnly Property Mail As ITorvoviaMailService Implements ISeltaRenServices.Mail
        Get
            If (_Mail Is Nothing) Then
                _Mail = New ServicesMail(_TorvoviaServicesUri)
            End If
            Return _Mail
        End Get
    End Property

    Public Sub New(torvoviaServicesURL As String)
        ' New Uri throws on Nothing or on a malformed or relative string, so a bad address fails
        ' here rather than on first use.
        _TorvoviaServicesUri = New Uri(torvoviaServicesURL)
    End Sub

End Class

Public Class ServicesClient
    Implements IDisposable

    Private _Client As ITorvoviaServices
    Private _Factory As ChannelFactory(Of ITorvoviaServices)

    Private _EndPointAddress As EndpointAddress

    Public ReadOnly Property Client As ITorvoviaServices
        Get
            ' The channel is built once per ServicesClient and closed with its factory by Dispose;
            ' the wrappers create and dispose a ServicesClient for every call.
            If _Client Is Nothing Then
                Dim b As New WSHttpBinding
                ' Replies larger than 200000 bytes fail at receive, and the buffer pool is capped
                ' at the same size.
                b.MaxReceivedMessageSize = 200000
                b.MaxBufferPoolSize = 200000
                _Factory = New ChannelFactory(Of ITorvoviaServices)(b, _EndPointAddress)
                _Client = _Factory.CreateChannel
            End If
            Return _Client
        End Get
    End Property


    Public Sub New(torvoviaServicesURL As Uri)
        _EndPointAddress = New EndpointAddress(torvoviaServicesURL)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The channel is closed before its factory. TryCast gives Nothing when Client was never
        ' read, and CloseOrAbort then returns at once.
        CloseOrAbort(TryCast(_Client, ICommunicationObject))
        CloseOrAbort(_Factory)
        ' Clearing both fields means a later read of Client would build a new factory and channel.
        _Client = Nothing
        _Factory = Nothing
    End Sub

    Private Shared Sub CloseOrAbort(obj As ICommunicationObject)
        If obj Is Nothing Then Return
        Try
            ' A faulted object cannot be closed gracefully, so it is aborted. A Close that fails
            ' with a communication or timeout error also falls back to Abort, so Dispose does not
            ' raise those errors, but other exceptions still escape.
            If obj.State = CommunicationState.Faulted Then obj.Abort() Else obj.Close()
        Catch ex As CommunicationException
            obj.Abort()
        Catch ex As TimeoutException
            obj.Abort()
        End Try
    End Sub

End Class
