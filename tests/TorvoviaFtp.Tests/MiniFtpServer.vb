' Serves one temporary folder over FTP on a loopback port so the tests can watch the job's
' transfers. The constructor starts a background accept loop, and each control connection gets its
' own background thread running Serve. Serve reads commands line by line, records each one in
' Commands and answers with fixed reply codes. A PASV command opens a data listener that the next
' LIST, RETR or STOR uses once and then stops, so each transfer needs its own PASV.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>A one-folder FTP server on 127.0.0.1 (free port) speaking what Mono's FtpWebRequest sends.</summary>
Friend NotInheritable Class MiniFtpServer
    ''' <summary>
    ''' Port 0 lets the operating system choose a free port, and Url reads that port back.
    ''' </summary>
    Private ReadOnly _listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly _password As String
    Public ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ftpsrv" & Guid.NewGuid().ToString("N"))).FullName
    ''' <summary>
    ''' Serve threads add commands while a test reads the queue, so a concurrent queue is used.
    ''' </summary>
    Public ReadOnly Commands As New Concurrent.ConcurrentQueue(Of String)

    Public Sub New(password As String)
        _password = password
        _listener.Start()
        Call New Thread(Sub()
                            Do
                                Dim client As TcpClient = _listener.AcceptTcpClient()
                                ' Background threads do not keep the test process alive after the
                                ' tests finish.
                                Call New Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
                            Loop
                        End Sub) With {.IsBackground = True}.Start()
    End Sub

    Public ReadOnly Property Url As String
        Get
            Return $"ftp://127.0.0.1:{CType(_listener.LocalEndpoint, IPEndPoint).Port}/"
        End Get
    End Property

    Private Sub Serve(client As TcpClient)
        Dim data As TcpListener = Nothing
        Using client
            Dim reader As New StreamReader(client.GetStream(), Text.Encoding.ASCII)
            Dim writer As New StreamWriter(client.GetStream(), Text.Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
            writer.WriteLine("220 ready")
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Commands.Enqueue(line)
                Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
                ' Math.Min handles commands that have no argument: for "PWD", verb.Length + 1 is 4
                ' while the line's length is 3, so the argument is "".
                Dim arg As String = line.Substring(Math.Min(line.Length, verb.Length + 1))
                ' GetFileName drops any path, so "/DLV1.dat" resolves to Folder\DLV1.dat and every
                ' file stays inside Folder.
                Dim file As String = Path.Combine(Folder, Path.GetFileName(arg))
                Select Case verb
                    Case "USER" : writer.WriteLine("331 password please")
                    ' A mismatched password gets 530, which the tests expect to see in the job's
                    ' logged error.
                    Case "PASS" : writer.WriteLine(If(arg = _password, "230 logged in", "530 login refused"))
                    Case "PWD" : writer.WriteLine("257 ""/""")
                    Case "OPTS", "TYPE" : writer.WriteLine("200 ok")
                    Case "PASV"
                        data = New TcpListener(IPAddress.Loopback, 0)
                        data.Start()
                        Dim port As Integer = CType(data.LocalEndpoint, IPEndPoint).Port
                        ' The port is sent as its high and low bytes: port 40000 becomes 156,64
                        ' because 156 × 256 + 64 = 40000.
                        writer.WriteLine($"227 Entering Passive Mode (127,0,0,1,{port \ 256},{port Mod 256})")
                    Case "LIST", "RETR", "STOR"
                        writer.WriteLine("150 opening data connection")
                        ' This waits until the client connects to the listener opened by the
                        ' preceding PASV.
                        Using dataClient As TcpClient = data.AcceptTcpClient(), stream As NetworkStream = dataClient.GetStream()
                            If verb = "STOR" Then
                                ' STOR copies until the client closes the data connection.
                                Using target As FileStream = IO.File.Create(file) : stream.CopyTo(target) : End Using
                            ElseIf verb = "RETR" Then
                                Using source As FileStream = IO.File.OpenRead(file) : source.CopyTo(stream) : End Using
                            Else
                                ' Each file is listed as one Unix-style line with a fixed date,
                                ' with its size and name in the last fields.
                                Dim listing As String = String.Concat(New DirectoryInfo(Folder).GetFiles().Select(
                                    Function(fi) $"-rw-r--r-- 1 ftp ftp {fi.Length} Jan 01 00:00 {fi.Name}" & vbCrLf))
                                stream.Write(Text.Encoding.ASCII.GetBytes(listing), 0, listing.Length)
                            End If
                        End Using
                        data.Stop()
                        ' The 226 reply is sent only after the data connection has closed, so the
                        ' client has all the data before it sees the completion code.
                        writer.WriteLine("226 transfer complete")
                    Case "DELE"
                        IO.File.Delete(file)
                        writer.WriteLine("250 deleted")
                    Case "QUIT"
                        writer.WriteLine("221 bye")
                        Exit Do
                    ' Any other verb gets 502.
                    Case Else : writer.WriteLine("502 not implemented")
                End Select
            Loop
        End Using
    End Sub
End Class
