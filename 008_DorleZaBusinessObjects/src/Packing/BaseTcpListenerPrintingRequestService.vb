Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace Packing
''' <summary>
''' Holds one listener and one current worker socket. Each accepted connection replaces the worker.
''' </summary>
Public MustInherit Class BaseTcpListenerPrintingRequestService

    Public Property ListenIP As String
    Public Property ListenPort As Integer

    ''' <summary>
    ''' StartListener() resets this to False. The shared StartListener(parent) returns without
    ''' listening while it is True.
    ''' </summary>
    Private Property StopListening As Boolean = False
    Private Property CurrentListener As TcpListener
    Private Property CurrentWorker As Socket

    Public Sub StartListener()
        StopListening = False
        StartListener(Me)
    End Sub

    ''' <summary>
    ''' Frames data with STX (0x02) and ETX (0x03).
    ''' </summary>
    Public Overridable Sub SendDataWithStxEtx(data As String)
        SendDataAsIs(Chr(2) & data & Chr(3))
    End Sub

    ''' <summary>
    ''' Sends only to the most recently accepted connection. It does nothing when there is no
    ''' connection.
    ''' </summary>
    Public Overridable Sub SendDataAsIs(data As String)
        If String.IsNullOrEmpty(data) Then Return
        If CurrentWorker Is Nothing Then Return
        SendAsync(CurrentWorker, data)
    End Sub

    Protected MustOverride Sub OnConnectionStateChanged(state As ConnectionState)

    Protected MustOverride Sub OnReceivedData(data As Byte(), bytesRead As Integer)
    ''' <summary>
    ''' The flag is set first so pending callbacks return early. Receive and send are then shut
    ''' down, with a 100 ms pause before close. Shutdown errors are ignored.
    ''' </summary>
    Public Sub StopListener()
        StopListening = True
        If CurrentWorker IsNot Nothing Then
            Try
                CurrentWorker.Shutdown(SocketShutdown.Receive)
                CurrentWorker.Shutdown(SocketShutdown.Send)
            Catch ex As Exception
            End Try
            System.Threading.Thread.Sleep(100)
            CurrentWorker.Close()
            CurrentWorker.Dispose()
            CurrentWorker = Nothing
        End If
        If CurrentListener IsNot Nothing Then
            CurrentListener.Stop()
            CurrentListener = Nothing
        End If
        OnConnectionStateChanged(ConnectionState.Closed)
    End Sub

    Public Shared Sub StartListener(parent As BaseTcpListenerPrintingRequestService)
        If (parent.StopListening) Then
            Return
        End If
        ' ListenIP must parse as an IP address, or IPAddress.Parse throws FormatException.
        ' IPEndPoint rejects ports above 65535.
        If String.IsNullOrEmpty(parent.ListenIP) Then Throw New ArgumentNullException("ListenIP is not set")
        If parent.ListenPort <= 0 Then Throw New ArgumentNullException("ListenPort is not set")

        Dim listenEp As IPEndPoint = New IPEndPoint(Net.IPAddress.Parse(parent.ListenIP), parent.ListenPort)
        Dim listener As TcpListener = New TcpListener(listenEp)
        Dim state As StateObject = New StateObject(parent)
        state.listenSocket = listener
        listener.Start()
        listener.BeginAcceptSocket(New AsyncCallback(AddressOf AcceptCallback), state)
        ' Open is raised once the accept is queued, not when a client connects.
        parent.OnConnectionStateChanged(ConnectionState.Open)
    End Sub

    Public Shared Sub AcceptCallback(ByVal ar As IAsyncResult)
        ' Get the StateObject and the listen socket from the asynchronous state object.
        Dim state As StateObject = DirectCast(ar.AsyncState, StateObject)
        Dim listener As TcpListener = state.listenSocket

        If (state.Parent.StopListening) Then
            Return
        End If

        ' After StopListener and a new StartListener, the stopped listener's pending accept can
        ' end here with StopListening False again. listener is then the new listener or Nothing
        ' and the accept fails, so that callback is dropped instead of throwing on the pool thread.
        Dim handler As Socket
        Try
            handler = listener.EndAcceptSocket(ar)
        Catch ex As Exception
            Return
        End Try

        ' Create the state object for the async receive.
        state.workSocket = handler
        state.receiveSocket = handler
        ' Only one receive is started per connection, and the socket is closed after it, so bytes
        ' beyond that first read are never read.
        handler.BeginReceive(state.buffer, 0, StateObject.BufferSize, SocketFlags.None, New AsyncCallback(AddressOf ReadCallback), state)

        ' Set Back to listen for another connection, as I have a feeling that only one listenter logic can be used.
        Dim newState As StateObject = New StateObject(state.Parent)
        newState.listenSocket = listener
        listener.BeginAcceptSocket(New AsyncCallback(AddressOf AcceptCallback), newState)
    End Sub

    Public Shared Sub ReadCallback(ByVal ar As IAsyncResult)

        ' Retrieve the state object and the handler socket
        ' From the asynchronous state object.
        Dim state As StateObject = DirectCast(ar.AsyncState, StateObject)
        Dim handler As Socket = state.receiveSocket

        If (state.Parent.StopListening) Then
            Return
        End If

        ' Read data from the client socket.
        Dim bytesRead As Integer = 0
        Try
            bytesRead = handler.EndReceive(ar)
        Catch ex As Exception
            ' A receive error clears the shared worker only when it is this socket, and closes this
            ' socket. Close errors are ignored.
            If state.workSocket Is handler Then CloseStateObject(state)
            state = Nothing
            If handler IsNot Nothing Then
                Try
                    If handler.Connected Then
                        handler.Shutdown(SocketShutdown.Both)
                        System.Threading.Thread.Sleep(100)
                    End If
                    handler.Close()
                Catch ex2 As Exception
                    'oh well
                End Try
            End If
            handler = Nothing
            Return
        End Try
        ' The connection is closed before the data is handled, so the client is released whatever
        ' processing does.
        If handler IsNot Nothing Then
            Try
                handler.Close()
            Catch ex As Exception
            End Try
        End If
        If bytesRead > 0 Then
            Try
                ' Exceptions are swallowed so they cannot escape the socket callback thread.
                state.Parent.OnReceivedData(state.buffer, bytesRead)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Shared Sub CloseStateObject(ByVal state As StateObject)
        Try
            If state.workSocket IsNot Nothing Then
                state.workSocket.Close()
            End If
        Catch ex As Exception

        End Try
        state.workSocket = Nothing
    End Sub

    Private Shared Sub SendAsync(handler As Socket, data As String)
        ' ASCII encoding turns non-ASCII characters into "?".
        Dim byteData As Byte() = Encoding.ASCII.GetBytes(data)
        SendAsync(handler, byteData)
    End Sub

    Private Shared Sub SendAsync(handler As Socket, byteData As Byte())
        If handler Is Nothing Then Return
        handler.BeginSend(byteData, 0, byteData.Length, SocketFlags.None, New AsyncCallback(AddressOf SendCallback), handler)
    End Sub

    Private Shared Sub SendNonAsync(handler As Socket, byteData As Byte())
        If handler Is Nothing Then Return
        handler.Send(byteData)
    End Sub

    Private Shared Sub SendCallback(ByVal ar As IAsyncResult)
        ' Retrieve the socket from the state object.
        Dim handler As Socket = DirectCast(ar.AsyncState, Socket)
        ' Complete sending the data to the remote device.
        Try
            handler.EndSend(ar)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' workSocket and listenSocket read and write through to Parent. Every StateObject therefore
    ''' shares one listener and one current worker, and setting either one replaces it for all of
    ''' them.
    ''' </summary>
    Friend Class StateObject
        Public Parent As BaseTcpListenerPrintingRequestService

        Public Property workSocket As Socket
            Get
                If Parent Is Nothing Then
                    Return Nothing
                End If
                Return Parent.CurrentWorker
            End Get

            Set(value As Socket)
                Parent.CurrentWorker = value
            End Set
        End Property

        Public Property listenSocket As TcpListener
            Get
                If Parent Is Nothing Then
                    Return Nothing
                End If
                Return Parent.CurrentListener

            End Get

            Set(value As TcpListener)
                Parent.CurrentListener = value
            End Set
        End Property
        ' Size of receive buffer.
        Public Const BufferSize As Integer = 1024
        ' Receive buffer.
        Public buffer() As Byte = New Byte(BufferSize) {}
        ' Received data string.
        Public msgBuffer As String
        ' Socket this receive was started on.
        Public receiveSocket As Socket

        Public Sub New(parent As BaseTcpListenerPrintingRequestService)
            Me.Parent = parent
        End Sub
    End Class

End Class
End Namespace
