Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Threading
Imports DorleZa.MYOBApiCommunication
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' The accounting export's ledger session: sign in at /entity/auth/login, send each record to its
''' route under /entity/default/{version} with the session cookie, sign out on Dispose, read replies
''' into the models, and turn a refused reply into the error text the export shows.
''' </summary>
Public Class MyobAdvancedRestServiceTests

    Private Const Ver As String = "17.200.001"
    Private Const Root As String = "/entity/default/" & Ver

    ''' <summary>Local stand-in for the ledger API: logs each request, answers from Replies.</summary>
    Private NotInheritable Class FakeApi
        Implements IDisposable
        Public ReadOnly Url As String
        Public ReadOnly Log As New List(Of String()) ' request, cookie, accept, content type, body
        Public ReadOnly Replies As New Dictionary(Of String, Tuple(Of Integer, String))
        Private ReadOnly _listener As New HttpListener()

        Public Sub New()
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            _listener.Prefixes.Add(Url & "/")
            _listener.Start()
            Call New Thread(AddressOf Serve) With {.IsBackground = True}.Start()
        End Sub

        Private Sub Serve()
            Do
                Dim ctx As HttpListenerContext
                Try
                    ctx = _listener.GetContext()
                Catch
                    Return
                End Try
                Dim rq = ctx.Request, key = rq.HttpMethod & " " & rq.Url.PathAndQuery
                SyncLock Log
                    Log.Add({key, rq.Headers("Cookie"), rq.Headers("Accept"), rq.ContentType, New StreamReader(rq.InputStream).ReadToEnd()})
                End SyncLock
                Dim reply As Tuple(Of Integer, String) = Nothing
                If Not Replies.TryGetValue(key, reply) Then reply = Tuple.Create(If(key.Contains("/auth/"), 204, 200), "")
                If key.EndsWith("/login") AndAlso reply.Item1 < 300 Then ctx.Response.Headers.Add("Set-Cookie", ".ASPXAUTH=S3SS10N; path=/")
                ctx.Response.StatusCode = reply.Item1
                Dim bytes = Text.Encoding.UTF8.GetBytes(reply.Item2)
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                ctx.Response.Close()
            Loop
        End Sub

        Public Function Requests() As String()
            Return Log.Select(Function(e) e(0)).ToArray()
        End Function

        Public Function Body(i As Integer) As JToken
            Return JToken.Parse(Log(i)(4))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _listener.Close()
        End Sub
    End Class

    Private Shared Function SignIn(api As FakeApi) As MyobAdvancedRestService
        Return New MyobAdvancedRestService(api.Url, "exporter", "pw", "Packhouse", "MAIN", Ver)
    End Function

    <Fact>
    Public Sub InvoiceAndBillExportSignsInPutsEachUnderTheVersionedRouteWithTheSessionCookieThenSignsOut()
        Using api As New FakeApi()
            Dim errMsg As String = Nothing
            Using svc = SignIn(api)
                Dim invoice As New MyobAdvancedJson_SalesInvoice With {.Customer = "C100",
                    .Details = {New MyobAdvancedJson_SalesInvoiceDetail With {.Amount = 125.5D, .Account = "4000"}}}
                Assert.True(New MyobSalesInvoiceHandler().Create(svc, invoice, errMsg).IsSuccessStatusCode)
                Dim bill As New MyobAdvancedJson_GrowerPayment With {.Vendor = "G7", .VendorRef = "PO-12"}
                Assert.True(New MyobGrowerPaymentHandler().Create(svc, bill, errMsg).IsSuccessStatusCode)
            End Using
            Assert.Null(errMsg)

            Assert.Equal({"POST /entity/auth/login", "PUT " & Root & "/Invoice", "PUT " & Root & "/Bill", "POST /entity/auth/logout"}, api.Requests())
            Dim login = api.Body(0)
            Assert.Equal({"exporter", "pw", "Packhouse", "MAIN"}, {"name", "password", "company", "branch"}.Select(Function(k) CStr(login(k))).ToArray())
            Assert.Null(api.Log(0)(1))
            ' Every field travels wrapped as {"value": ...}.
            Dim inv = api.Body(1)
            Assert.Equal("C100", CStr(inv("Customer")("value")))
            Assert.Equal(125.5D, CDec(inv("Details")(0)("Amount")("value")))
            Assert.Equal("PO-12", CStr(api.Body(2)("VendorRef")("value")))
            For Each e In api.Log.Skip(1)
                Assert.Contains(".ASPXAUTH=S3SS10N", e(1))
                Assert.Contains("application/json", e(2))
            Next
            Assert.StartsWith("application/json", api.Log(1)(3))
        End Using
    End Sub

    <Fact>
    Public Sub SupplierIsMadeFromABusinessAccountConvertedOnlyWhenTheVendorIsNotYetThere()
        Using api As New FakeApi()
            Dim vendorGet = "GET " & Root & "/Vendor/G7"
            api.Replies(vendorGet) = Tuple.Create(404, "{""message"":""No entity satisfies the condition.""}")
            Dim supplier As New MyobAdvancedJson_Supplier With {.VendorID = "G7", .VendorName = "Orchard Ltd", .VendorClass = "GROWER"}
            Dim contact As New MyobAdvancedJson_Contact With {.Address = New MyobAdvancedJson_Address With {.City = "Hastings"}}
            Dim errMsg As String = Nothing
            Dim found As MyobAdvancedJson_Supplier
            Using svc = SignIn(api)
                Dim hdlr As New MyobSupplierHandler()
                Assert.True(hdlr.CreateUpdateSupplier(svc, supplier, contact, errMsg).IsSuccessStatusCode)
                api.Replies(vendorGet) = Tuple.Create(200, "{""VendorName"":{""value"":""Orchard Ltd""}," &
                    """PaymentInstructions"":[{""id"":""x1"",""Value"":{""value"":""12-3456""},""LocationID"":{""value"":3}}]}")
                found = hdlr.GetSpecific(svc, "G7", errMsg)
                Assert.True(hdlr.CreateUpdateSupplier(svc, supplier, contact, errMsg).IsSuccessStatusCode)
            End Using

            Dim put = "PUT " & Root & "/BusinessAccount", vendorPut = "PUT " & Root & "/Vendor?$expand=PaymentInstructions"
            Assert.Equal({"POST /entity/auth/login", put, vendorGet, "POST " & Root & "/BusinessAccount/ConvertBusinessAccountToVendor", vendorPut,
                          vendorGet, put, vendorGet, vendorPut, "POST /entity/auth/logout"}, api.Requests())
            Dim acct = api.Body(1)
            Assert.Equal({"G7", "Orchard Ltd", "Hastings"},
                         {CStr(acct("BusinessAccountID")("value")), CStr(acct("Name")("value")), CStr(acct("MainAddress")("City")("value"))})
            Assert.Equal("G7", CStr(api.Body(3)("entity")("BusinessAccountID")("value")))
            Assert.Equal("GROWER", CStr(api.Body(4)("VendorClass")("value")))

            Assert.Equal("Orchard Ltd", found.VendorName.value)
            Dim pi = found.PaymentInstructions.Single()
            Assert.Equal({"x1", "12-3456"}, {pi.id, pi.Value.value})
            Assert.Equal(3, pi.LocationID.value)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedSignInStopsTheSessionAndRefusedRecordsComeBackAsReadableErrors()
        Using api As New FakeApi()
            api.Replies("POST /entity/auth/login") = Tuple.Create(401, "{""message"":""Invalid credentials""}")
            Assert.Throws(Of HttpRequestException)(Function() SignIn(api))
            Assert.Equal({"POST /entity/auth/login"}, api.Requests())
        End Using

        Using api As New FakeApi()
            api.Replies("PUT " & Root & "/Invoice") = Tuple.Create(500, "{""message"":""An error has occurred."",""exceptionType"":""PXException""," &
                """exceptionMessage"":""Customer C999 does not exist.\r\nat line 1"",""innerException"":{""exceptionType"":""SqlException"",""exceptionMessage"":""Deadlock""}}")
            api.Replies("PUT " & Root & "/Bill") = Tuple.Create(422, "Vendor is on hold")
            Dim invErr As String = "", billErr As String = ""
            Using svc = SignIn(api)
                Assert.False(New MyobSalesInvoiceHandler().Create(svc, New MyobAdvancedJson_SalesInvoice(), invErr).IsSuccessStatusCode)
                Assert.False(New MyobGrowerPaymentHandler().Create(svc, New MyobAdvancedJson_GrowerPayment(), billErr).IsSuccessStatusCode)
            End Using
            Assert.Equal("Error creating Sales Invoice: Internal Server Error" & vbCrLf & "An error has occurred." & vbCrLf &
                         "Customer C999 does not exist." & vbCrLf & "Deadlock", invErr)
            Assert.StartsWith("Error creating Grower Payment: ", billErr)
            Assert.EndsWith(vbCrLf & "Vendor is on hold", billErr)
            Assert.Equal("POST /entity/auth/logout", api.Requests().Last())
        End Using
    End Sub

End Class
