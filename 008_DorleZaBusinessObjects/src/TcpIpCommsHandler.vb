' Connects to a scale over TCP and passes its output to subscribers. StartListening calls
' InitDevice, which opens a new IPv4 socket to Config.IpAddress and IpPort, then blocks in
' ReadIPInterface. ReadIPInterface decodes each read as Windows-1252 and raises DataReceived for
' each non-empty chunk. StopListening, called from another thread, sets Break and disposes the
' socket and stream. SendMessage writes on the same connection and reads one reply, so InitDevice
' must have run first.
Imports DataReceivedEventArgs = DorleZa.Interfaces.IHardwarePeripheralCommsHandler.DataReceivedEventArgs
Imports System.Net.Sockets
Imports System.Text
Public Class TcpIpCommsHandler
  Implements Interfaces.IHardwarePeripheralCommsHandler

#Region " Variables "

  Private _Socket As Socket
  Private _EndPoint As System.Net.IPEndPoint
  Private _NetworkStream As NetworkStream
  Private _Break As Boolean

#End Region

#Region " Properties "

  Public Property [Break] As Boolean
    Get
      Return _Break
    End Get
    Set(value As Boolean)
      _Break = value
    End Set
  End Property

#End Region

#Region " Public Methods "

  Public Sub ReadIPInterface()
    While Break = False
      ' New Byte(1024) gives 1025 bytes. Chunk boundaries follow TCP reads, not lines, so a
      ' reading can arrive split across several events.
      Dim messageReceived As Byte() = New Byte(1024) {}
      Dim bytesReceived As Int32 = _NetworkStream.Read(messageReceived, 0, messageReceived.Length)
      ' A zero-byte read means the scale closed the connection.
      If bytesReceived = 0 Then Exit While
      Dim ReceivedString As String = Encoding.GetEncoding("Windows-1252").GetString(messageReceived, 0, bytesReceived)

      If ReceivedString.Length > 0 Then
        RaiseEvent DataReceived(New DataReceivedEventArgs(ReceivedString))
      End If
    End While
  End Sub

  Public Property ConnectionState As System.Data.ConnectionState _
    Implements Interfaces.IHardwarePeripheralCommsHandler.ConnectionState
  Public Overloads Function InitDevice() As Torvovia.Interfaces.IMethodResult _
    Implements Interfaces.IHardwarePeripheralCommsHandler.InitDevice
    ' A previous socket is disposed before a new one is made, so repeated InitDevice calls do not
    ' hold old connections open.
    If _Socket IsNot Nothing Then _Socket.Dispose()
    _Socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
    ' A malformed address makes IPAddress.Parse throw. Unlike the serial handlers, InitDevice lets
    ' exceptions escape instead of returning a Failed result.
    _EndPoint = New System.Net.IPEndPoint(Net.IPAddress.Parse(Config.IpAddress), Config.IpPort)
    Try
      _Socket.Connect(_EndPoint)
    Catch
      ' The new socket is disposed before rethrowing, so after a failed connect _Socket refers to
      ' a disposed socket.
      _Socket.Dispose()
      Throw
    End Try
    ' The stream is created only after Connect succeeds, because NetworkStream needs a connected
    ' socket.
    _NetworkStream = New System.Net.Sockets.NetworkStream(_Socket)

    ' Resets Break so that listening can resume after an earlier StopListening.
    Break = False

    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
  End Function

#End Region

#Region " Events "


  ''' <summary>
  ''' Raised when data has been received on the network connection
  ''' </summary>
  ''' <param name="bytesReceived">The data received by the network connection</param>
  Public Event DataReceived(bytesReceived As DataReceivedEventArgs) _
    Implements Interfaces.IHardwarePeripheralCommsHandler.DataReceived

#End Region

#Region " IHardwarePeripheralCommsHandler "

  ''' <summary>
  ''' Returns only once Break is seen between reads, the scale closes the connection (a zero-byte
  ''' read) or a read throws, so the caller's thread is held for the whole session.
  ''' </summary>
  Public Sub StartListening() _
    Implements Interfaces.IHardwarePeripheralCommsHandler.StartListening
    InitDevice()
    ReadIPInterface()
  End Sub

  Public Sub StopListening() _
    Implements Interfaces.IHardwarePeripheralCommsHandler.StopListening
    ' Break is checked only between reads. Disposing the socket and stream is what interrupts a
    ' read that is already waiting.
    [Break] = True
    _Socket.Dispose()
    _EndPoint = Nothing
    _NetworkStream.Dispose()
  End Sub

  Public Sub SendMessage(message As String) _
    Implements Interfaces.IHardwarePeripheralCommsHandler.SendMessage
    ' A second stream over the same socket is used for writing. The reply is read from
    ' _NetworkStream, the stream ReadIPInterface also reads.
    Dim sendStream As New System.Net.Sockets.NetworkStream(_Socket)

    Dim sendByte() As Byte = Encoding.ASCII.GetBytes(message)
    sendStream.Write(sendByte, 0, sendByte.Length)
    sendStream.Flush()

    'need to capture a response and process it
    Dim messageReceived As Byte() = New Byte(1024) {}
    ' One Read returns whatever has arrived so far, which may be only part of the reply.
    Dim bytesReceived As Int32 = _NetworkStream.Read(messageReceived, 0, messageReceived.Length)
    Dim ReceivedString As String = Encoding.GetEncoding("Windows-1252").GetString(messageReceived, 0, bytesReceived)

    If ReceivedString.Length > 0 Then
      RaiseEvent DataReceived(New DataReceivedEventArgs(ReceivedString))
    End If

  End Sub

  Public Property Config As Interfaces.IHardwarePeripheralCommsHandler.ConnectionSettings _
    Implements Interfaces.IHardwarePeripheralCommsHandler.Config

#End Region

End Class
