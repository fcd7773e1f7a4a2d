Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports DorleZa.BusinessObjects.LabelPrinting
Imports DorleZa.BusinessObjects.Packing
Imports DorleZa.Interfaces

''' <summary>
''' 008 at the packing line: the grader label-request listener printing through a label printer, and a scale
''' read on a serial port.
''' </summary>
Public Module PackingLine

    ''' <summary>
    ''' print-label &lt;printer address:port&gt; &lt;listen port&gt; &lt;label template file&gt; &lt;button&gt;: makes a
    ''' grader (TCP/IP network) with one drop "A1" whose printer is the given address, and label template 1
    ''' from the file; starts the grader's request listener through PrintRequestFactory.GetPrintRequestService,
    ''' sends it the grader's request "grader¦A1¦button", and prints each label it asks for, as the packing
    ''' screen does, through the listener's printing service.
    ''' </summary>
    Public Function PrintLabel(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 4 Then
            Console.Error.WriteLine("usage: print-label <printer address:port> <listen port> <label template file> <button>")
            Return 2
        End If
        Dim printer = args(0).Split(":"c)
        Dim listenPort As Integer = CInt(args(1))

        ' The rows the packing screen's set-up makes: printer, grader, its printing station and drop, label template 1.
        Dim printerId = Insert(sysArgs, "Printer", "PrinterCode", "LBL" & Now.ToString("mmss"), "PrinterTypeId", 1, "IpAddress", printer(0), "Port", CInt(printer(1)))
        Dim graderId = Insert(sysArgs, "Grader", "GraderCode", "G" & Now.ToString("HHmmss"), "CommsMethodId", CInt(CommsMethod.CommsMethodIndex.TCPIPNetwork))
        Dim stationId = Insert(sysArgs, "PrintingStation", "PrintingStationName", "Line 1", "GraderId", graderId)
        Insert(sysArgs, "PrintingStationArea", "PringtingStationId", stationId, "PrinterId", printerId, "PrintingStationAreaName", "A1")
        Dim template As New FixedLabelTemplate(sysArgs)
        If template.OpenRecord(1).Result <> IMethodResult.MethodResultStatus.Success Then
            Insert(sysArgs, "FixedLabelTemplate", "FixedLabelTemplateId", 1, "FixedLabelTemplateDescription", "Carton label")
            template.OpenRecord(1).ThrowIfError()
        End If
        template.EvdaniaLabelId = "1"
        template.PrintFromByte = True
        template.TemplateFilePath = IO.Path.GetFullPath(args(2))
        template.SaveRecord().ThrowIfError()

        Dim service = PrintRequestFactory.GetPrintRequestService(sysArgs, CommsMethod.CommsMethodIndex.TCPIPNetwork, "127.0.0.1", listenPort, graderId, -1)
        Dim printed As Integer = 0
        AddHandler service.LabelRequestException, Sub(sender, ex) Console.Error.WriteLine(ex.Message)
        AddHandler service.LabelRequested,
            Sub(sender, e)
                Dim request = DirectCast(e.OriginalRequestData, LblDataTcpIp)
                Dim label As New LabelData(e.TemplateID) With {.PrintFromByte = True, .LabelData = New Dictionary(Of String, String) From {
                    {"<<Grader>>", request.ItemData(0)}, {"<<Drop>>", e.DropCode}, {"<<Button>>", request.Value}}}
                Dim drop = DirectCast(service, JwePrintingRequestService).PrintingStationAreaCacheService.GetPrintingStationAreaCacheItem(e.DropID)
                service.CreatePrintingService().PrintOnlineLabels(sysArgs, New List(Of ILabelData) From {label}, drop, request)
                Interlocked.Increment(printed)
            End Sub
        service.StartListening()
        Try
            ' The grader's part: one button press on drop A1.
            Dim request As String = graderId & JwePrintingRequestService.MESSAGE_PARAM_DELIMITER & "A1" & JwePrintingRequestService.MESSAGE_PARAM_DELIMITER & args(3) & vbCrLf
            Using grader As New TcpClient()
                grader.Connect(IPAddress.Loopback, listenPort)
                grader.GetStream().Write(Encoding.UTF8.GetBytes(request), 0, Encoding.UTF8.GetByteCount(request))
            End Using
            Thread.Sleep(3000)
        Finally
            service.StopListening()
        End Try
        Console.WriteLine("grader " & graderId & ": " & printed & " label(s) printed to " & args(0))
        Return If(printed > 0, 0, 1)
    End Function

    ''' <summary>
    ''' scale-weight &lt;serial port&gt; &lt;weight format id&gt;: makes a serial scale (9600 8N1) of the given format
    ''' (HardwarePeripheralIOHandlerFactory's ids 1-7) on the port, listens through its IO handler and writes
    ''' the first weight it reads (up to 10 s).
    ''' </summary>
    Public Function ScaleWeight(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: scale-weight <serial port> <weight format id>")
            Return 2
        End If
        Dim scale As New HardwarePeripheral(sysArgs)
        scale.AddNew()
        scale.HardwarePeripheralCode = "SC" & Now.ToString("HHmmssfff")
        scale.HardwarePeripheralDescription = "Scale on " & args(0)
        scale.HardwareCommsMethodId = 2
        scale.HardwareDataFormatId = CInt(args(1))
        scale.ComPort = args(0)
        scale.BaudRate = 9600
        scale.DataBits = 8
        scale.SaveRecord().ThrowIfError()

        Dim weight As IHardwarePeripheralInputHandler.InputResult = Nothing
        Dim read As New ManualResetEventSlim()
        Using handler = scale.GetHandlerInstance()
            AddHandler handler.InputConsumed, Sub(r)
                                                  If r.Valid Then weight = r : read.Set()
                                              End Sub
            handler.StartListening()
            Console.WriteLine("listening on " & args(0))
            If Not read.Wait(10000) Then
                Console.Error.WriteLine("no weight read from " & args(0))
                Return 1
            End If
        End Using
        Console.WriteLine("weight " & weight.Weight & " kg")
        Return 0
    End Function

    ''' <summary>Inserts one row of the given column values into [dbo].[table] and returns its identity.</summary>
    Friend Function Insert(ByVal sysArgs As ISystemArguments, ByVal table As String, ByVal ParamArray columnsAndValues() As Object) As Integer
        Dim columns As New List(Of String)
        For i As Integer = 0 To columnsAndValues.Length - 1 Step 2
            columns.Add(CStr(columnsAndValues(i)))
        Next
        Using cmd = sysArgs.Db.GetSqlStringCommand(String.Format("INSERT INTO [dbo].[{0}] ({1}) VALUES (@{2}); SELECT CAST(SCOPE_IDENTITY() AS INT)",
                                                                 table, String.Join(", ", columns), String.Join(", @", columns)))
            For i As Integer = 0 To columnsAndValues.Length - 1 Step 2
                sysArgs.Db.AddInParameter(cmd, CStr(columnsAndValues(i)), If(TypeOf columnsAndValues(i + 1) Is Integer, DbType.Int32, If(TypeOf columnsAndValues(i + 1) Is Decimal, DbType.Decimal, DbType.String)), columnsAndValues(i + 1))
            Next
            Return CInt(sysArgs.Db.ExecuteScalar(cmd))
        End Using
    End Function

End Module
