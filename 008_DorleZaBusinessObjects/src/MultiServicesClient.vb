Imports System.ServiceModel
Imports DorleZa.Interfaces

Public Class MultiServicesClient

#Region "Private Members"

    Private _Client As IFreshPackMultiServices
    Private _EndPointAddress As EndpointAddress

#End Region

#Region "Constructors"

    Public Sub New(ByVal torvoviaServicesURL As Uri)
        MyBase.New()
        Me._EndPointAddress = New EndpointAddress(torvoviaServicesURL)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The channel is created on first read and reused for the life of this instance. Service
    ''' classes build a new instance per call, though.
    ''' </summary>
    Public ReadOnly Property Client() As IFreshPackMultiServices
        Get
            If Me._Client Is Nothing Then
                Dim binding As New WSHttpBinding
                ' WCF rejects replies larger than 200000 bytes.
                binding.MaxReceivedMessageSize = 200000
                binding.MaxBufferPoolSize = 200000
                ' Only the channel is kept. The factory itself is not stored.
                Dim cf As New ChannelFactory(Of IFreshPackMultiServices)(binding, _EndPointAddress)
                Me._Client = cf.CreateChannel
            End If
            Return Me._Client
        End Get
    End Property

#End Region

End Class
