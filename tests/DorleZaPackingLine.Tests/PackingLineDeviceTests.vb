' Runs packing-line device code end to end against a throwaway database, local TCP sockets and a
' pseudo-terminal pair. A lazily built application on a randomly named catalog is installed once
' and shared by every test, and `Insert` writes raw rows into it. The grader test builds its
' listener through `PrintRequestFactory` from Printer, Grader, PrintingStation,
' PrintingStationArea and FixedLabelTemplate rows. Its `LabelRequested` handler prints through the
' service's own printing service to a printer thread that collects the job text. The scale tests
' configure an unsaved `HardwarePeripheral`, take its handler and gather valid weights from
' `InputConsumed`.
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.LabelPrinting
Imports DorleZa.BusinessObjects.Packing
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The packing line's devices as the examples print-label and scale-weight drive them: the grader label-request
''' listener that PrintRequestFactory builds from a grader's rows prints the requested label on the drop's
''' printer; a scale's IO handler reads a weight from a serial port (a socat pseudo-terminal pair).
''' </summary>
Public Class PackingLineDeviceTests

    ''' <summary>
    ''' `Lazy` creates and installs the catalog on first use only, so all tests share one database.
    ''' The GUID fragment gives each run its own catalog name.
    ''' </summary>
    Private Shared ReadOnly _sysArgs As New Lazy(Of ISystemArguments)(
        Function()
            Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
            ' `ThrowIfError` turns a failed install into an exception, so no test runs against a
            ' half-made catalog.
            DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
            app.SysArgs.AppUserId = 1
            Return app.SysArgs
        End Function)

    Private Shared Function Insert(ByVal table As String, ByVal ParamArray columnsAndValues() As Object) As Integer
        Dim db = _sysArgs.Value.Db
        ' `columnsAndValues` alternates name and value. For example, ("PrinterCode", "LBL1",
        ' "Port", 9100) gives the names PrinterCode and Port and the parameters `@PrinterCode` and
        ' `@Port`. Integer division drops an odd trailing item.
        Dim names = Enumerable.Range(0, columnsAndValues.Length \ 2).Select(Function(i) CStr(columnsAndValues(2 * i))).ToList()
        Using cmd = db.GetSqlStringCommand($"INSERT INTO [dbo].[{table}] ({String.Join(", ", names)}) VALUES (@{String.Join(", @", names)}); SELECT CAST(SCOPE_IDENTITY() AS INT)")
            For i As Integer = 0 To names.Count - 1
                ' Integer values bind as `Int32`; every other value binds as a string.
                db.AddInParameter(cmd, names(i), If(TypeOf columnsAndValues(2 * i + 1) Is Integer, DbType.Int32, DbType.String), columnsAndValues(2 * i + 1))
            Next
            ' `SCOPE_IDENTITY` cast to INT returns the new row's identity, which lets calls nest,
            ' as in the PrintingStationArea row below.
            Return CInt(db.ExecuteScalar(cmd))
        End Using
    End Function

    <Fact>
    Public Sub AGraderRequestToTheFactorysListenerPrintsTheLabelOnTheDropsPrinter()
        ' The drop's printer: answers the status poll (SOH "A" CR) with no flag set, keeps the rest.
        Dim printer As New TcpListener(IPAddress.Loopback, 0)
        printer.Start()
        Dim job As New StringBuilder()
        Call New Thread(Sub()
                            Try
                                Do
                                    ' Each connection is read until the client closes it, and one
                                    ' connection may carry both the status poll and the label.
                                    Using c = printer.AcceptTcpClient(), s = c.GetStream()
                                        Dim buf(1023) As Byte, n As Integer = s.Read(buf, 0, buf.Length)
                                        Do While n > 0
                                            Dim text = Encoding.ASCII.GetString(buf, 0, n)
                                            ' The poll reply lets the printing service go ahead.
                                            ' The poll itself is stripped so that `job` ends up
                                            ' holding only label text.
                                            If text.Contains(ChrW(1) & "A" & vbCr) Then s.Write(Encoding.ASCII.GetBytes("NNNNNNNN" & vbCr), 0, 9)
                                            ' The test thread reads `job` while this thread
                                            ' appends to it.
                                            SyncLock job
                                                job.Append(text.Replace(ChrW(1) & "A" & vbCr, ""))
                                            End SyncLock
                                            n = s.Read(buf, 0, buf.Length)
                                        Loop
                                    End Using
                                Loop
                            Catch ex As Exception ' stopped
                            End Try
                        End Sub) With {.IsBackground = True}.Start()
        Dim template = Path.GetTempFileName()
        ' The placeholders are replaced from the `LabelData` dictionary built in the
        ' `LabelRequested` handler.
        File.WriteAllText(template, "DROP <<Drop>> BUTTON <<Button>>")

        Dim sysArgs = _sysArgs.Value
        Dim printerId = Insert("Printer", "PrinterCode", "LBL1", "PrinterTypeId", 1, "IpAddress", "127.0.0.1", "Port", CType(printer.LocalEndpoint, IPEndPoint).Port)
        Dim graderId = Insert("Grader", "GraderCode", "G1", "CommsMethodId", CInt(CommsMethod.CommsMethodIndex.TCPIPNetwork))
        ' The inner `Insert` returns the printing station id, and the area row then links drop A1
        ' to the printer and, through the station, to the grader.
        Insert("PrintingStationArea", "PringtingStationId", Insert("PrintingStation", "GraderId", graderId), "PrinterId", printerId, "PrintingStationAreaName", "A1")
        Insert("FixedLabelTemplate", "FixedLabelTemplateDescription", "Carton", "PrintFromByte", 1, "TemplateFilePath", template)
        ' Binding port 0 and stopping at once finds a free port for the service to listen on.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()

        Dim service = PrintRequestFactory.GetPrintRequestService(sysArgs, CommsMethod.CommsMethodIndex.TCPIPNetwork, "127.0.0.1", port, graderId, -1)
        Dim errors As New List(Of Exception)
        AddHandler service.LabelRequestException, Sub(s, ex) errors.Add(ex)
        AddHandler service.LabelRequested,
            Sub(s, e)
                Dim label As New LabelData(e.TemplateID) With {.PrintFromByte = True, .LabelData = New Dictionary(Of String, String) From {
                    {"<<Drop>>", e.DropCode}, {"<<Button>>", DirectCast(e.OriginalRequestData, LblDataTcpIp).Value}}}
                ' The drop is looked up by `DropID` in the service's cache, which supplies the
                ' printer's address and port.
                Dim drop = DirectCast(service, JwePrintingRequestService).PrintingStationAreaCacheService.GetPrintingStationAreaCacheItem(e.DropID)
                service.CreatePrintingService().PrintOnlineLabels(sysArgs, New List(Of ILabelData) From {label}, drop, e.OriginalRequestData)
            End Sub
        service.StartListening()
        Try
            Using grader As New TcpClient()
                grader.Connect(IPAddress.Loopback, port)
                ' The request is the grader id, drop and button separated by "¦", which the
                ' listener parses.
                Dim request = Encoding.UTF8.GetBytes(graderId & "¦A1¦1" & vbCrLf)
                grader.GetStream().Write(request, 0, request.Length)
            End Using
            ' Polls for up to five seconds until the label text reaches the printer.
            For i = 1 To 100
                If job.ToString().Contains("BUTTON") Then Exit For
                Thread.Sleep(50)
            Next
        Finally
            service.StopListening()
            printer.Stop()
            File.Delete(template)
        End Try

        Assert.Empty(errors)
        ' Exact equality also shows that the poll was stripped and the label was printed once,
        ' with both placeholders filled.
        Assert.Equal("DROP A1 BUTTON 1", job.ToString())
    End Sub

    <Fact>
    Public Sub AScaleOnTheNetworkReportsTheWeightItSendsAndTheListeningEndsWhenItHangsUp()
        Dim scaleEnd As New TcpListener(IPAddress.Loopback, 0)
        scaleEnd.Start()
        Dim scale As New HardwarePeripheral(_sysArgs.Value)
        scale.AddNew()
        scale.HardwareCommsMethodId = 1
        scale.HardwareDataFormatId = 7
        scale.IpAddress = "127.0.0.1"
        scale.Port = CType(scaleEnd.LocalEndpoint, IPEndPoint).Port
        Dim weights As New List(Of Double)
        Using handler = scale.GetHandlerInstance()
            AddHandler handler.InputConsumed, Sub(r) If r.Valid Then weights.Add(r.Weight)
            ' `StartListening` is run on a task so the test can accept the connection and send a
            ' frame while listening goes on.
            Dim listening = Tasks.Task.Run(Sub() handler.StartListening())
            Using connection = scaleEnd.AcceptTcpClient()
                Dim frame = Encoding.ASCII.GetBytes("ST,+00012.5kg" & vbCrLf)
                connection.GetStream().Write(frame, 0, frame.Length)
            End Using
            ' The task must finish within five seconds of the scale closing its end; otherwise
            ' `Wait` answers False.
            Assert.True(listening.Wait(5000), "the listening goes on after the scale hung up")
        End Using
        scaleEnd.Stop()
        ' The frame "ST,+00012.5kg" yields exactly one valid weight of 12.5.
        Assert.Equal({12.5}, weights)
    End Sub

    <Fact>
    Public Sub AScaleOnASerialPortReportsTheWeightOfTheFrameItSends()
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim port = Path.Combine(folder, "scale"), scaleEnd = Path.Combine(folder, "scale-in")
        ' socat links two raw pseudo-terminals by symlink; the handler opens one and the test
        ' writes to the other.
        Using socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={port} pty,raw,echo=0,link={scaleEnd}") With {.UseShellExecute = False})
            Try
                ' Waits up to five seconds for socat to create both links.
                For i = 1 To 50
                    If File.Exists(port) AndAlso File.Exists(scaleEnd) Then Exit For
                    Thread.Sleep(100)
                Next
                Dim scale As New HardwarePeripheral(_sysArgs.Value)
                scale.AddNew()
                scale.HardwareCommsMethodId = 2
                scale.HardwareDataFormatId = 7
                scale.ComPort = port
                scale.BaudRate = 9600
                scale.DataBits = 8
                Dim weights As New List(Of Double)
                Using handler = scale.GetHandlerInstance()
                    AddHandler handler.InputConsumed, Sub(r) If r.Valid Then weights.Add(r.Weight)
                    ' Here `StartListening` returns, so the frame is written afterwards and the
                    ' weight is polled for.
                    handler.StartListening()
                    File.WriteAllText(scaleEnd, "ST,+00012.5kg" & vbCrLf)
                    For i = 1 To 50
                        If weights.Count > 0 Then Exit For
                        Thread.Sleep(100)
                    Next
                End Using
                Assert.Equal({12.5}, weights)
            Finally
                ' socat is killed before the folder holding its links is deleted.
                socat.Kill()
                Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

End Class
