' Wraps a WCF channel to the multi-services contract at one endpoint address. The first read of
' Client builds the channel factory and its channel, and later reads reuse them. Dispose closes
' both, and aborts instead when they are faulted or when closing fails, so the service wrappers
' can use this class inside a Using block.
Imports System.ServiceModel
Imports DorleZa.Interfaces

Public Class MultiServicesClient
    Implements IDisposable

#Region "Private Members"

    Private _Client As IFreshPackMultiServices
    Private _EndPointAddress As EndpointAddress
    Private _Factory As ChannelFactory(Of IFreshPackMultiServices)

#End Region

#Region "Constructors"

    Public Sub New(ByVal torvoviaServicesURL As Uri)
        MyBase.New()
        Me._EndPointAddress = New EndpointAddress(torvoviaServicesURL)
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Client() As IFreshPackMultiServices
        Get
            If Me._Client Is Nothing Then
                Dim binding As New WSHttpBinding
                ' Incoming messages and the buffer pool are capped at 200000 bytes; a reply larger
                ' than this fails with a communication error.
                binding.MaxReceivedMessageSize = 200000
                binding.MaxBufferPoolSize = 200000
                ' The factory is kept with the channel so both can be closed on Dispose.
                Me._Factory = New ChannelFactory(Of IFreshPackMultiServices)(binding, _EndPointAddress)
                Me._Client = Me._Factory.CreateChannel
            End If
            Return Me._Client
        End Get
    End Property

#End Region

#Region "IDisposable"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The channel is cast to ICommunicationObject because the contract type exposes no Close
        ' or Abort. If Client was never read, both objects are Nothing and CloseOrAbort returns at
        ' once.
        CloseOrAbort(TryCast(Me._Client, ICommunicationObject))
        CloseOrAbort(Me._Factory)
        Me._Client = Nothing
        Me._Factory = Nothing
    End Sub

    Private Shared Sub CloseOrAbort(ByVal obj As ICommunicationObject)
        If obj Is Nothing Then Return
        Try
            ' Close throws on a faulted object, so Abort is used instead. Abort also runs when
            ' Close itself fails with a communication or timeout error.
            If obj.State = CommunicationState.Faulted Then
                obj.Abort()
            Else
                obj.Close()
            End If
        Catch ex As CommunicationException
            obj.Abort()
        Catch ex As TimeoutException
            obj.Abort()
        End Try
    End Sub

#End Region

End Class
