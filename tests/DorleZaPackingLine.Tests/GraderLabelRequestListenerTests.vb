Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Threading
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Packing
Imports Xunit
Imports Area = DorleZa.BusinessObjects.Packing.IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem

''' <summary>
''' The TCP/IP grader label request listener: a grader connects and sends "grader¦drop¦button";
''' the service polls the drop's printer and raises one LabelRequested per label copy, in the
''' label format the button stands for.
''' </summary>
Public Class GraderLabelRequestListenerTests

    ' The drop's label printer: answers each status poll (SOH "A" CR) with all flags N (OK).
    Private Shared Sub AnswerPolls(printer As TcpListener)
        Try
            Do
                Using c = printer.AcceptTcpClient(), s = c.GetStream()
                    Dim buf(255) As Byte, n As Integer
                    Do
                        n = s.Read(buf, 0, buf.Length)
                        If Array.IndexOf(buf, CByte(1), 0, n) >= 0 Then s.Write(Encoding.ASCII.GetBytes("NNNNNNNN" & vbCr), 0, 9)
                    Loop While n > 0
                End Using
            Loop
        Catch ex As Exception ' stopped
        End Try
    End Sub

    <Fact>
    Public Sub GraderButtonRequestRaisesOneLabelRequestPerCopyInTheButtonsFormat()
        Dim printer As New TcpListener(IPAddress.Loopback, 0)
        printer.Start()
        Call New Thread(Sub() AnswerPolls(printer)) With {.IsBackground = True}.Start()

        ' Drop "A1" (station area 7) as LoadCache reads it from the database.
        Dim cache = CType(FormatterServices.GetUninitializedObject(GetType(PrintingStationAreaCacheService)), PrintingStationAreaCacheService)
        Dim f = BindingFlags.NonPublic Or BindingFlags.Instance
        cache.GetType().GetField("printingStationAreaLookup", f).SetValue(cache, New Dictionary(Of String, Integer) From {{"A1", 7}})
        cache.GetType().GetField("printingStationAreaDataList", f).SetValue(cache, New List(Of Area) From {
            New Area With {.PrintingStationAreaId = 7, .PrintingStationAreaName = "A1", .IpAddress = "127.0.0.1", .Port = CType(printer.LocalEndpoint, IPEndPoint).Port}})

        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' Grader 3, multi-label count 3, special label format 5.
        Dim service As New JwePrintingRequestService(Nothing, 11, 3, "127.0.0.1", port, Nothing, Nothing, cache, 3, 5)
        Dim requested As New ConcurrentQueue(Of LabelRequestedEventArgs)
        Dim errors As New ConcurrentQueue(Of Exception)
        AddHandler service.LabelRequested, Sub(s, e) requested.Enqueue(e)
        AddHandler service.LabelRequestException, Sub(s, ex) errors.Enqueue(ex)

        Dim send = Function(request As String, total As Integer) As List(Of LabelRequestedEventArgs)
                       Using grader As New TcpClient()
                           grader.Connect(IPAddress.Loopback, port)
                           grader.GetStream().Write(Encoding.UTF8.GetBytes(request), 0, Encoding.UTF8.GetByteCount(request))
                       End Using
                       For i = 1 To 200
                           If requested.Count + errors.Count >= total Then Exit For
                           Thread.Sleep(50)
                       Next
                       Thread.Sleep(200)
                       Assert.Empty(errors)
                       Return requested.ToList()
                   End Function

        service.StartListening()
        Try
            ' Button 2: format 1, as many copies as the multi-label count.
            Dim got = send("3¦A1¦2" & vbCrLf, 3)
            Assert.Equal(3, got.Count)
            Assert.All(got, Sub(e)
                                Assert.Equal({7, 1}, {e.DropID, e.TemplateID})
                                Assert.Equal("A1", e.DropCode)
                                Assert.Equal("2", DirectCast(e.OriginalRequestData, LblDataTcpIp).Value)
                            End Sub)
            ' Button 3, with the leading "?" dropped: one copy in the special format.
            got = send("?3¦A1¦3" & vbCrLf, 4)
            Assert.Equal({4, 5}, {got.Count, got(3).TemplateID})
            ' Button 1: one copy of format 1.
            got = send("3¦A1¦1", 5)
            Assert.Equal({5, 1}, {got.Count, got(4).TemplateID})
        Finally
            service.StopListening()
            printer.Stop()
        End Try
    End Sub

End Class
