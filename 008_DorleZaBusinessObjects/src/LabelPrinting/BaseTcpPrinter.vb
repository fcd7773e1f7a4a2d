' Wraps one TCP connection to a label printer. Connect opens a TcpClient within a timeout, Send
' writes encoded text or raw bytes, SendWithResponse writes a command and reads back one reply
' chunk, and Disconnect tears the socket down. All of these share the Client property, which is
' Nothing until a connect succeeds and goes back to Nothing after Disconnect or a failed connect,
' so Connect must come before any send. Strings become bytes through the encoding given to the
' constructor.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace LabelPrinting
Public Class BaseTcpPrinter

    Dim _PrinterIP As String
    Dim _PrinterPort As Integer
    Dim _TextEncoding As System.Text.Encoding
    Dim _Client As TcpClient
    ''' <summary>
    ''' Timeout used by the parameterless Connect, in milliseconds.
    ''' </summary>
    Const DEFAULT_CONNECT_TIMEOUT As Integer = 5000

    Public Sub New(ByVal ip As String, ByVal port As Integer, ByVal textEncoding As System.Text.Encoding)
        If String.IsNullOrEmpty(ip) Then Throw New ArgumentNullException("ip")
        If port <= 0 Then Throw New ArgumentNullException("port")
        Me.PrinterIP = ip
        Me.PrinterPort = port
        Me.TextEncoding = textEncoding
    End Sub

#Region "Properties"
    Protected Property PrinterIP As String
        Get
            Return _PrinterIP
        End Get
        Set(ByVal value As String)
            _PrinterIP = value
        End Set
    End Property

    Protected Property PrinterPort As Integer
        Get
            Return _PrinterPort
        End Get
        Set(ByVal value As Integer)
            _PrinterPort = value
        End Set
    End Property

    Public Property TextEncoding As System.Text.Encoding
        Get
            Return _TextEncoding
        End Get
        Set(ByVal value As System.Text.Encoding)
            _TextEncoding = value
        End Set
    End Property

    Protected Property Client As TcpClient
        Get
            Return _Client
        End Get
        Set(ByVal value As TcpClient)
            _Client = value
        End Set
    End Property
#End Region

    Public Overridable Sub Connect()
        Connect(BaseTcpPrinter.DEFAULT_CONNECT_TIMEOUT)
    End Sub

    ''' <summary>
    ''' An already connected client is reused, and a stale one is disconnected first. BeginConnect
    ''' is awaited on its wait handle for up to connectTimeOutMs. A False result means the time ran
    ''' out, so the half-open client is closed and an ApplicationException is thrown. A True result
    ''' only means the attempt finished, so Connected is checked next.
    ''' </summary>
    Public Overridable Sub Connect(ByVal connectTimeOutMs As Integer)
        If Client IsNot Nothing Then
            If Client.Connected Then Exit Sub
            Disconnect()
        End If

        Client = New TcpClient
        'this does not throw an exception on timeout
        Dim connectResult As Boolean = Client.BeginConnect(Me.PrinterIP, Me.PrinterPort, Nothing, Nothing).AsyncWaitHandle.WaitOne(connectTimeOutMs)
        If Not connectResult Then
            Client.Close()
            Client = Nothing
            Throw New ApplicationException(String.Format("Failed to connect to Printer {0}:{1}, timeout.", Me.PrinterIP, Me.PrinterPort))
        End If

        ' Reached when the attempt completed but the socket did not connect, such as when the
        ' printer refuses the connection. The socket is shut down and closed before throwing, so
        ' no client object is left behind.
        If Not Client.Connected Then
            If (Not connectResult OrElse (Not Client.Connected)) Then
                'Clean up the cache of the client.
                Try
                    Client.Client.Shutdown(SocketShutdown.Both)
                Catch ex As Exception
                    'eat
                End Try
                Client.Close()
                Client = Nothing

                Throw New ApplicationException(String.Format("Failed to connect to Printer {0}:{1}, timeout or printer actively refused.", Me.PrinterIP, Me.PrinterPort))
            End If
        End If
    End Sub

    Public ReadOnly Property IsConnected As Boolean
        Get
            If Client Is Nothing Then Return False
            Return Client.Connected
        End Get
    End Property

    ''' <summary>
    ''' Each step swallows its own exception and Client always ends as Nothing, so this can run in
    ''' Finally blocks and on sockets that are already broken. The send side is shut down first, and
    ''' the client is closed 100 ms later.
    ''' </summary>
    Public Overridable Sub Disconnect()
        If Client IsNot Nothing Then
            Try
                Client.Client.Shutdown(SocketShutdown.Send)
            Catch ex As Exception
                'eat
            End Try
            Thread.Sleep(100)
            Try
                Client.Close()
            Catch ex As Exception
                'eat
            End Try
            Client = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Throws before encoding anything if not connected, then hands the encoded bytes to the byte
    ''' overload.
    ''' </summary>
    Protected Sub Send(ByVal message As String, ByVal timeoutMs As Integer)
        If Not Me.IsConnected Then Throw New ApplicationException("Not connected to printer, must call Connect before Send.")
        Dim data As Byte() = Me.TextEncoding.GetBytes(message)
        Send(data, timeoutMs)
    End Sub

    ''' <summary>
    ''' IsConnected reports TcpClient.Connected as of the last socket operation, so a link that has
    ''' dropped since then passes this check and fails in Write instead. WriteTimeout is set again
    ''' on each call, and a Write that times out raises an IOException.
    ''' </summary>
    Protected Sub Send(ByVal messageData As Byte(), ByVal timeoutMs As Integer)
        If Not Me.IsConnected Then Throw New ApplicationException("Not connected to printer, must call Connect before Send.")
        Dim stream As NetworkStream = Client.GetStream()
        stream.WriteTimeout = timeoutMs
        stream.Write(messageData, 0, messageData.Length)
    End Sub
    ''' <summary>
    ''' Builds a log tag such as "[Socket# 1234]" from the OS socket handle, or returns an empty
    ''' string when there is no client or socket.
    ''' </summary>
    Protected Function GetSocketLogPrefix() As String
        If Client Is Nothing Then Return String.Empty
        If Client.Client Is Nothing Then Return String.Empty
        Return String.Format("[Socket# {0}]", Client.Client.Handle)
    End Function

    ''' <summary>
    ''' http://msdn.microsoft.com/en-us/library/system.net.sockets.tcpclient.getstream.aspx
    ''' </summary>
    ''' <remarks></remarks>
    Protected Function SendWithResponse(ByVal message As String, ByVal timeoutMs As Integer) As String
        ' timeoutMs bounds only the write. The wait for a reply uses the fixed Util.WaitUntil
        ' arguments in the shared overload.
        If Not Me.IsConnected Then Throw New ApplicationException("Not connected to printer, must call Connect before Send.")

        Dim stream As NetworkStream = Client.GetStream()
        stream.WriteTimeout = timeoutMs
        Return SendWithResponse(stream, message, Me.TextEncoding)

    End Function

    ''' <summary>
    ''' Writes the command, pauses 50 ms, then waits for incoming data. If nothing has arrived, the
    ''' same bytes are written once more and waited on again. A non-writable stream gives an empty
    ''' string, and so does a stream that still has no data after the second wait, because
    ''' ReadFromNetworkStream then returns empty. A read failure comes back as text starting with
    ''' "ERROR|" instead of being thrown, and callers test for that prefix.
    ''' </summary>
    Private Shared Function SendWithResponse(ByVal ns As NetworkStream, ByVal message As String, ByVal textEncoding As System.Text.Encoding) As String
        If Not ns.CanWrite Then Return String.Empty

        Dim data As Byte() = textEncoding.GetBytes(message)
        ns.Write(data, 0, data.Length)
        Thread.Sleep(50)

        Dim response As String = String.Empty

        Util.WaitUntil(Function() ns.DataAvailable, 3, 100)

        If Not ns.DataAvailable Then
            'Try writing printer signal again.
            ns.Write(data, 0, data.Length)
            Util.WaitUntil(Function() ns.DataAvailable, 5, 100)
        End If

        Try
            response = ReadFromNetworkStream(ns, textEncoding)
        Catch ex As Exception
            response = "ERROR|" & ex.Message
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Makes a single Read into a 257-byte buffer (the VB upper bound is 256), so bytes beyond that
    ''' stay in the stream. Checking DataAvailable first keeps Read from blocking, as no ReadTimeout
    ''' is set.
    ''' </summary>
    Private Shared Function ReadFromNetworkStream(ByVal ns As NetworkStream, ByVal textEncoding As System.Text.Encoding) As String
        If Not ns.DataAvailable Then Return String.Empty
        If Not ns.CanRead Then Return String.Empty
        Dim responseData As String = String.Empty
        ' Incoming message may be larger than the buffer size.
        Dim bytes(256) As Byte
        Dim numBytes As Integer = ns.Read(bytes, 0, bytes.Length)

        If (numBytes > 0) Then responseData = textEncoding.GetString(bytes, 0, numBytes)
        Return responseData
    End Function

End Class

End Namespace
