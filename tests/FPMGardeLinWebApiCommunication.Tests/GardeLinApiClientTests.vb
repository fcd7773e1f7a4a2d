Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Security.Cryptography
Imports System.Text
Imports FPMGardeLinWebApiCommunication
Imports Newtonsoft.Json.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit
Imports Status = Torvovia.Interfaces.IMethodResult.MethodResultStatus

''' <summary>
''' The API calls of the export and import jobs: sign in at /security/token with the key's HMAC signature,
''' call the job's route under Basic key:token, bring replies and errors back. A local HttpListener plays
''' the API; connection record 7 points the client at it.
''' </summary>
Public Class GardeLinApiClientTests
    Implements IDisposable

    Private Const ApiKey As String = "KEY-1"
    Private Shared ReadOnly Secret As String = Convert.ToBase64String(Encoding.UTF8.GetBytes("the-secret"))
    Private ReadOnly _listener As New HttpListener()
    Private ReadOnly _url As String
    Private ReadOnly _requests As New List(Of String()) ' "METHOD path", Authorization, body
    Private _answer As Func(Of String, Tuple(Of Integer, String)) ' Nothing drops the connection

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start() : Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        _url = $"http://127.0.0.1:{port}/api"
        _listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        _listener.Start()
        Task.Run(AddressOf Serve)
    End Sub

    Private Sub Serve()
        Do
            Dim ctx As HttpListenerContext
            Try : ctx = _listener.GetContext() : Catch : Return : End Try
            Dim key = ctx.Request.HttpMethod & " " & ctx.Request.Url.PathAndQuery
            SyncLock _requests
                _requests.Add({key, ctx.Request.Headers("Authorization"), New IO.StreamReader(ctx.Request.InputStream).ReadToEnd()})
            End SyncLock
            Dim reply = _answer(key)
            If reply Is Nothing Then ctx.Response.Abort() : Continue Do
            ctx.Response.StatusCode = reply.Item1
            Dim bytes = Encoding.UTF8.GetBytes(reply.Item2)
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Loop
    End Sub

    Private Shared Function Token(hours As Integer) As Tuple(Of Integer, String)
        Return Tuple.Create(200, $"{{""Token"":""tok-1"",""Expiration"":""{Date.Now.AddHours(hours):s}""}}")
    End Function

    Private Function Sent() As String()
        Return _requests.Select(Function(r) r(0)).ToArray()
    End Function

    Private Function NewHelper() As WebApiCommunicationHelper
        Return New WebApiCommunicationHelper(New SystemArguments With {.ClientType = ISystemArguments.ClientTypeIndex.ApplicationLocal,
            .DalvaVanProvider = CType(New ConnectionRecord(_url).GetTransparentProxy(), IDalvaVanProvider)}, 7)
    End Function

    <Fact>
    Public Sub ExportsSignInWithTheSignedKeyThenPostEachJobToItsRouteUnderBasicKeyAndToken()
        _answer = Function(k) If(k.EndsWith("/token"), Token(1), Tuple.Create(200, ""))
        Dim helper = NewHelper()
        Dim soh = New SohPalletHandler().ExportSohPallets({New SiteSohJson With {.SohPallets = {New SohPalletJson With {.PalletNumber = "P001"}}}}, helper)
        Dim dispatch = DispatchHandler.ExportDispatches({New DispatchJson With {.DispatchNumber = "D42"}}, helper)

        Assert.Equal({Status.Successful, Status.Successful}, {soh.Result, dispatch.Result})
        Assert.Equal({"POST /api/security/token", "POST /api/soh/SohPallet", "POST /api/dispatch/Dispatch"}, Sent())
        Dim signIn = JObject.Parse(_requests(0)(2))
        Dim hmac As New HMACSHA512(Convert.FromBase64String(Secret))
        Assert.Equal(Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(ApiKey))), CStr(signIn("Signature")))
        Assert.Equal(ApiKey, CStr(signIn("ApiKeyUserId")))
        Dim basic = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(ApiKey & ":tok-1"))
        Assert.Equal({basic, basic}, {_requests(1)(1), _requests(2)(1)})
        Assert.Equal("P001", CStr(JArray.Parse(_requests(1)(2))(0)("SohPallets")(0)("PalletNumber")))
        Assert.Equal("D42", CStr(JArray.Parse(_requests(2)(2))(0)("DispatchNumber")))

        ' A token past its expiration is not reused: each job signs in again first.
        _requests.Clear()
        _answer = Function(k) If(k.EndsWith("/token"), Token(-1), Tuple.Create(200, ""))
        helper = NewHelper()
        DispatchHandler.ExportDispatches({New DispatchJson()}, helper)
        DispatchHandler.ExportDispatches({New DispatchJson()}, helper)
        Assert.Equal({"POST /api/security/token", "POST /api/dispatch/Dispatch", "POST /api/security/token", "POST /api/dispatch/Dispatch"}, Sent())
    End Sub

    <Fact>
    Public Sub TransferRequestsAreFetchedThenPatchedOrPostedPerSiteAndMasterDataRepliesMapIntoModels()
        _answer = Function(k)
                      Select Case k
                          Case "POST /api/security/token" : Return Token(1)
                          Case "GET /api/requests/WebApiRequest/S1/T1" : Return Tuple.Create(200, "{""Reference"":""T1"",""Status"":2,""Type"":5,""Site"":{""Code"":""S1""}}")
                          Case "GET /api/requests/WebApiRequest/S1/T2" : Return Tuple.Create(404, "")
                          Case "GET /api/masterdata/Brand/S1" : Return Tuple.Create(200, "[{""Id"":3,""Code"":""BR"",""Description"":""Brand R""}]")
                          Case Else : Return Tuple.Create(200, "")
                      End Select
                  End Function
        Dim helper = NewHelper()
        Dim transfer As New PalletTransferJson With {.Site = New SiteJson With {.Code = "S1"}}

        ' As DispatchWebApiExport does it: a request found under the reference is patched, else a new one is posted.
        Dim found = WebApiRequestHandler.GetWebApiRequest(helper, "S1", "T1", "")
        Assert.Equal({"T1", "S1", "2", "5"}, {found.Reference, found.Site.Code, CStr(found.Status), CStr(found.Type)})
        found.PalletTransfer = transfer
        Assert.Equal(Status.Successful, WebApiRequestHandler.UpdateRequest(helper, "S1", found).Result)
        Dim errMsg = ""
        Assert.Null(WebApiRequestHandler.GetWebApiRequest(helper, "S1", "T2", errMsg))
        Assert.StartsWith("Error getting Web Api Requests: NotFound: ", errMsg)
        Assert.Equal(Status.Successful, WebApiRequestHandler.SendRequest(helper, RequestType.Transfer, RequestStatus.SentToSite, "S1", "T2", transfer).Result)
        Dim brand = New BrandHandler().GetBrands(helper, "S1", errMsg).Single()

        Assert.Equal({"POST /api/security/token", "GET /api/requests/WebApiRequest/S1/T1", "PATCH /api/requests/WebApiRequest/S1/T1",
                      "GET /api/requests/WebApiRequest/S1/T2", "POST /api/requests/WebApiRequest/S1", "GET /api/masterdata/Brand/S1"}, Sent())
        Dim patched = JObject.Parse(_requests(2)(2)), posted = JObject.Parse(_requests(4)(2))
        Assert.Equal({"T1", "S1"}, {CStr(patched("Reference")), CStr(patched("PalletTransfer")("Site")("Code"))})
        Assert.Equal({"T2", "5", "1", "S1", "S1"}, {CStr(posted("Reference")), CStr(posted("Type")), CStr(posted("Status")),
                     CStr(posted("Site")("Code")), CStr(posted("PalletTransfer")("Site")("Code"))})
        Assert.Equal({"3", "BR", "Brand R"}, {CStr(brand.Id), brand.Code, brand.Description})
    End Sub

    <Fact>
    Public Sub ServerErrorsComeBackToTheJobWithTheServersMessage()
        _answer = Function(k) If(k.EndsWith("/token"), Token(1),
            Tuple.Create(500, "{""Message"":""Rejected"",""ExceptionType"":""X"",""ExceptionMessage"":""Site S9 unknown""}"))
        Dim helper = NewHelper()
        Dim errMsg = ""
        Assert.Null(New PackSummaryHandler().ExportPackSummaries(New PackSummaryExportDataJson(), helper, errMsg))
        Dim update = WebApiRequestHandler.UpdateRequest(helper, "S1", New WebApiRequestJson With {.Reference = "T1"})
        Assert.Equal(Status.Failed, update.Result)
        For Each m In {errMsg, update.ErrorMessage}
            Assert.Matches("^Error (exporting pack summaries|sending Web Api Request): InternalServerError: ", m)
            Assert.Contains("Rejected", m) : Assert.Contains("Site S9 unknown", m)
        Next
    End Sub

    ''' <summary>Fails today: see the report on AuthenticatedPost and HttpClientExtensions.Patch.</summary>
    <Fact>
    Public Sub ARefusedSignInIsAFailureThatNamesTheServersReason()
        _answer = Function(k) If(k.EndsWith("/token"), Tuple.Create(401, "{""Message"":""Invalid signature""}"), Nothing)
        Dim soh = New SohPalletHandler().ExportSohPallets({New SiteSohJson()}, NewHelper())
        Assert.Equal({"POST /api/security/token"}, Sent())
        Assert.Equal(Status.FailedDoNotRetry, soh.Result)
        Assert.Contains("Invalid signature", soh.ErrorMessage)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
    End Sub

    ''' <summary>Connection record 7 as the data provider hands it to an application client.</summary>
    Private Class ConnectionRecord
        Inherits RealProxy
        Private ReadOnly _url As String

        Public Sub New(url As String)
            MyBase.New(GetType(IDalvaVanProvider))
            _url = url
        End Sub

        Public Overrides Function Invoke(msg As IMessage) As IMessage
            Dim mc = DirectCast(msg, IMethodCallMessage)
            Dim record = DirectCast(mc.InArgs(0), IDataObject).RecordData
            record("GardeLinApiConnectionId") = 7 : record("GardeLinApiUrl") = _url
            record("GardeLinApiKey") = ApiKey : record("GardeLinApiKeySecret") = Secret
            Return New ReturnMessage(record, Nothing, 0, mc.LogicalCallContext, mc)
        End Function
    End Class
End Class
