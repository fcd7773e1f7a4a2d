' Wraps a TcpClient whose connect and receive loop run on a background thread started by
' StartClientAsync, while callers read State or block in WaitUntilConnected. Every state change
' goes through SetState, which raises ConnectionStateChanged. Received bytes are decoded and
' passed to the overridable OnRecievedData before DataReceived fires. Sending needs the client
' created and connected by Run first.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' TCP client that connects in the background, reports its connection state, and when allowed to
''' receive, reads what the server sends on a background thread and raises it as text.
''' </summary>
Public MustInherit Class TcpClientBase

    Private ReadOnly _ip As String
    Private ReadOnly _port As Integer
    Private ReadOnly _allowRecieve As Boolean
    Private _client As TcpClient
    ''' <summary>
    ''' Starts Closed, so IsClientStarted is False until StartClientAsync moves it to Connecting.
    ''' </summary>
    Private _state As ConnectionState = ConnectionState.Closed

    Public Event ConnectionStateChanged(ByVal sender As Object, ByVal state As ConnectionState)
    Public Event DataReceived(ByVal sender As Object, ByVal data As String)

    Public Sub New(ByVal ip As String, ByVal port As Integer, ByVal allowRecieve As Boolean)
        _ip = ip
        _port = port
        _allowRecieve = allowRecieve
    End Sub

    Public ReadOnly Property State As ConnectionState
        Get
            Return _state
        End Get
    End Property

    Public ReadOnly Property ListenIP As String
        Get
            Return _ip
        End Get
    End Property

    Public ReadOnly Property ListenPort As Integer
        Get
            Return _port
        End Get
    End Property

    ''' <summary>
    ''' True from StartClientAsync until the connection closes or StopClientAsync is called.
    ''' </summary>
    Public ReadOnly Property IsClientStarted As Boolean
        Get
            Return _state <> ConnectionState.Closed
        End Get
    End Property

    Public ReadOnly Property IsConnected As Boolean
        Get
            Return _state = ConnectionState.Open
        End Get
    End Property

    ''' <summary>
    ''' Called from both the caller's thread and the worker thread, so ConnectionStateChanged
    ''' handlers may run on either.
    ''' </summary>
    Private Sub SetState(ByVal value As ConnectionState)
        _state = value
        RaiseEvent ConnectionStateChanged(Me, value)
    End Sub

    ''' <summary>
    ''' Connects on a background thread; a failed connection leaves the state Closed.
    ''' </summary>
    Public Sub StartClientAsync()
        SetState(ConnectionState.Connecting)
        ' IsBackground lets the process exit while the thread is still blocked in Connect or Read.
        Dim worker As New Thread(AddressOf Run) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub Run()
        Try
            _client = New TcpClient()
            _client.Connect(_ip, _port)
            SetState(ConnectionState.Open)
            Dim buffer(4095) As Byte
            Dim stream As NetworkStream = _client.GetStream
            ' The loop runs only when receiving was allowed in the constructor.
            Do While _allowRecieve
                Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
                ' Read returns 0 once the server closes its side, which ends the loop.
                If count = 0 Then Exit Do
                ' Each Read becomes one event, so one server message may arrive split across
                ' several DataReceived calls.
                OnRecievedData(Encoding.ASCII.GetString(buffer, 0, count))
            Loop
        Catch ex As Exception
        End Try
        ' If StopClientAsync already set Closed, the check stops a second Closed event.
        If _state <> ConnectionState.Closed Then SetState(ConnectionState.Closed)
    End Sub

    Public Sub StopClientAsync()
        ' Closing the client makes a blocked Read in Run throw, which ends the worker.
        If _client IsNot Nothing Then _client.Close()
        SetState(ConnectionState.Closed)
    End Sub

    ''' <summary>
    ''' Waits up to the given number of seconds for the connection to open.
    ''' </summary>
    Public Function WaitUntilConnected(ByVal seconds As Integer) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        ' Polls every 50 ms, so with seconds = 2 the state is checked about 40 times before giving
        ' up.
        Do While _state <> ConnectionState.Open AndAlso DateTime.Now < until
            Thread.Sleep(50)
        Loop
        Return _state = ConnectionState.Open
    End Function

    Protected Overridable Sub OnRecievedData(ByVal szData As String)
        RaiseEvent DataReceived(Me, szData)
    End Sub

    Public Overridable Sub SendDataAsync(ByVal data As String)
        SendDataAsync(data, Encoding.ASCII)
    End Sub

    Public Sub SendDataAsync(ByVal data As String, ByVal textEncoding As Encoding)
        Dim bytes As Byte() = textEncoding.GetBytes(data)
        ' _client is Nothing until Run starts, so sending before StartClientAsync throws.
        _client.GetStream.BeginWrite(bytes, 0, bytes.Length, Sub(result) _client.GetStream.EndWrite(result), Nothing)
    End Sub

    Public Overridable Sub SendDataNonAsync(ByVal data As String)
        SendDataNonAsync(data, Encoding.ASCII)
    End Sub

    Public Sub SendDataNonAsync(ByVal data As String, ByVal textEncoding As Encoding)
        Dim bytes As Byte() = textEncoding.GetBytes(data)
        _client.GetStream.Write(bytes, 0, bytes.Length)
    End Sub

End Class
