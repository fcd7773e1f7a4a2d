Imports Torvovia.Interfaces

''' <summary>
''' The link to a hardware peripheral (serial port or TCP/IP): opens it, listens and raises what it receives.
''' </summary>
Public Interface IHardwarePeripheralCommsHandler

    Property Config As ConnectionSettings
    Property ConnectionState As System.Data.ConnectionState

    Event DataReceived(bytesReceived As DataReceivedEventArgs)

    Function InitDevice() As IMethodResult

    Sub StartListening()

    Sub StopListening()

    Sub SendMessage(message As String)

    ''' <summary>
    ''' Serial and network settings both; each handler reads the fields of its own link.
    ''' </summary>
    Class ConnectionSettings
        Public Property ComPort As String
        Public Property Baudrate As Integer
        Public Property ByteSize As Integer
        Public Property Parity As System.IO.Ports.Parity
        Public Property IpAddress As String
        Public Property IpPort As Integer
    End Class

    ''' <summary>
    ''' Input is the Byte() or String that the link read, as given.
    ''' </summary>
    Class DataReceivedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal input As Byte())
            Me.Input = input
        End Sub

        Public Sub New(ByVal input As String)
            Me.Input = input
        End Sub

        Public ReadOnly Property Input As Object
    End Class

End Interface
