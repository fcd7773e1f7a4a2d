' Runs the API client's handlers against a local server on a free port and checks the exact
' requests that server records. NewHelper builds each WebApiCommunicationHelper with
' SystemArguments whose provider is a proxy that fills the connection record with the server's url
' and an issued key, so the client gets its settings without a database. For each call the
' server's Requests list holds the method and path, then the Authorization header, then the body;
' Sent projects the first of these. The constructor starts the server and issues the key, and
' Dispose stops the server and deletes its data folder.
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Text
Imports FPMGardeLinWebApiCommunication
Imports GardeLinWebApiStandIn
Imports Newtonsoft.Json.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit
Imports Status = Torvovia.Interfaces.IMethodResult.MethodResultStatus

''' <summary>
''' The API calls of the export and import jobs: sign in at /security/token with the key's HMAC signature,
''' call the job's route under Basic key:token, bring replies and errors back. The GardeLin web API stand-in
''' (stubs/GardeLinWebApi) plays the API on a free port with its own data folder; connection record 7 points
''' the client at it with a key the stand-in issued.
''' </summary>
Public Class GardeLinApiClientTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID-named temp folder gives each test instance its own server data.
    ''' </summary>
    Private ReadOnly _dataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "gardelin-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _server As GardeLinWebApiServer
    Private ReadOnly _url As String
    Private ReadOnly _key As JObject

    Public Sub New()
        ' Port 0 asks the OS for a free port; the listener is stopped at once so the server can
        ' bind that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start() : Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        _url = $"http://127.0.0.1:{port}/api"
        _server = New GardeLinWebApiServer($"http://127.0.0.1:{port}/", _dataDir)
        ' AddKey returns the key as JSON with ApiKeyId and Secret, which NewHelper hands to the
        ' client.
        _key = _server.AddKey("tests")
    End Sub

    ''' <summary>
    ''' Returns the server's live list, so clearing it resets what Sent reports.
    ''' </summary>
    Private ReadOnly Property _requests As List(Of String())
        Get
            Return _server.Requests
        End Get
    End Property

    Private Function Sent() As String()
        Return _requests.Select(Function(r) r(0)).ToArray()
    End Function

    ''' <summary>
    ''' A secret passed in replaces the issued one, to make the sign-in fail; the helper is built
    ''' for connection 7, the id the proxy writes into the record.
    ''' </summary>
    Private Function NewHelper(Optional secret As String = Nothing) As WebApiCommunicationHelper
        Return New WebApiCommunicationHelper(New SystemArguments With {.ClientType = ISystemArguments.ClientTypeIndex.ApplicationLocal,
            .DalvaVanProvider = CType(New ConnectionRecord(_url, CStr(_key("ApiKeyId")), If(secret, CStr(_key("Secret")))).GetTransparentProxy(), IDalvaVanProvider)}, 7)
    End Function

    <Fact>
    Public Sub ExportsSignInWithTheSignedKeyThenPostEachJobToItsRouteUnderBasicKeyAndToken()
        Dim helper = NewHelper()
        Dim soh = New SohPalletHandler().ExportSohPallets({New SiteSohJson With {.SohPallets = {New SohPalletJson With {.PalletNumber = "P001"}}}}, helper)
        Dim dispatch = DispatchHandler.ExportDispatches({New DispatchJson With {.DispatchNumber = "D42"}}, helper)

        Assert.Equal({Status.Successful, Status.Successful}, {soh.Result, dispatch.Result})
        ' One sign-in serves both exports: the second job reuses the token from the first because
        ' it has not expired.
        Assert.Equal({"POST /api/security/token", "POST /api/soh/SohPallet", "POST /api/dispatch/Dispatch"}, Sent())
        Dim apiKey = CStr(_key("ApiKeyId"))
        ' The token request body names the key id as ApiKeyUserId.
        Assert.Equal(apiKey, CStr(JObject.Parse(_requests(0)(2))("ApiKeyUserId")))
        ' The Authorization header is "Basic " followed by base64 of the key id, a colon and the
        ' token.
        Dim token = _requests(1)(1).Substring("Basic ".Length)
        Assert.StartsWith(apiKey & ":", Encoding.UTF8.GetString(Convert.FromBase64String(token)))
        ' Identical headers on both job calls show that the token was reused.
        Assert.Equal(_requests(1)(1), _requests(2)(1))
        ' The stand-in keeps what was posted and serves it back.
        Assert.Equal("P001", CStr(JArray.Parse(helper.AuthenticatedGet(helper.GetUri(WebApiCommunicationHelper.ApiOperations.SohPallets)).Content.ReadAsStringAsync().Result)(0)("SohPallets")(0)("PalletNumber")))
        Assert.Equal("D42", CStr(JArray.Parse(_requests(2)(2))(0)("DispatchNumber")))

        ' A token past its expiration is not reused: each job signs in again first.
        _requests.Clear()
        ' A negative lifetime makes every issued token already expired, so the client must sign in
        ' again before each job.
        _server.TokenLifetime = TimeSpan.FromHours(-1)
        ' A new helper starts with no token from the first part of the test.
        helper = NewHelper()
        DispatchHandler.ExportDispatches({New DispatchJson()}, helper)
        DispatchHandler.ExportDispatches({New DispatchJson()}, helper)
        Assert.Equal({"POST /api/security/token", "POST /api/dispatch/Dispatch", "POST /api/security/token", "POST /api/dispatch/Dispatch"}, Sent())
    End Sub

    <Fact>
    Public Sub TransferRequestsAreFetchedThenPatchedOrPostedPerSiteAndMasterDataRepliesMapIntoModels()
        Dim helper = NewHelper()
        Dim transfer As New PalletTransferJson With {.Site = New SiteJson With {.Code = "S1"}}
        Dim brands = {New BrandJson With {.Id = 3, .Code = "BR", .Description = "Brand R"}}
        ' The data the site holds: a transfer request T1 and the brands of site S1.
        Assert.Equal(Status.Successful, WebApiRequestHandler.SendRequest(helper, RequestType.Transfer, RequestStatus.Downloaded, "S1", "T1", New PalletTransferJson()).Result)
        Assert.True(helper.AuthenticatedPost(helper.GetUri(WebApiCommunicationHelper.ApiOperations.Brands) & "S1", brands).IsSuccessStatusCode)
        _requests.Clear()

        ' As DispatchWebApiExport does it: a request found under the reference is patched, else a new one is posted.
        Dim found = WebApiRequestHandler.GetWebApiRequest(helper, "S1", "T1", "")
        ' Status 2 and type 5 are the values stored when T1 was sent as a downloaded transfer
        ' request.
        Assert.Equal({"T1", "S1", "2", "5"}, {found.Reference, found.Site.Code, CStr(found.Status), CStr(found.Type)})
        found.PalletTransfer = transfer
        Assert.Equal(Status.Successful, WebApiRequestHandler.UpdateRequest(helper, "S1", found).Result)
        Dim errMsg = ""
        ' A reference that is not there gives Nothing and puts the status and the server's text
        ' into errMsg, rather than throwing.
        Assert.Null(WebApiRequestHandler.GetWebApiRequest(helper, "S1", "T2", errMsg))
        Assert.StartsWith("Error getting Web Api Requests: NotFound: ", errMsg)
        Assert.Equal(Status.Successful, WebApiRequestHandler.SendRequest(helper, RequestType.Transfer, RequestStatus.SentToSite, "S1", "T2", transfer).Result)
        Dim brand = New BrandHandler().GetBrands(helper, "S1", errMsg).Single()

        ' Each write is preceded by a lookup: T1 is found and patched under its reference, while
        ' T2 is not found and is posted under the site alone.
        Assert.Equal({"GET /api/requests/WebApiRequest/S1/T1", "PATCH /api/requests/WebApiRequest/S1/T1",
                      "GET /api/requests/WebApiRequest/S1/T2", "POST /api/requests/WebApiRequest/S1", "GET /api/masterdata/Brand/S1"}, Sent())
        ' Filtering on SentToSite returns only T2, because T1 was stored as Downloaded.
        Dim kept = WebApiRequestHandler.GetWebApiRequestsByFilter(helper, "S1", New WebApiRequestHandler.WebApiRequestQuery With {.Status = RequestStatus.SentToSite}, errMsg).Single()
        Assert.Equal({"T2", "5", "1", "S1", "S1"}, {kept.Reference, CStr(kept.Type), CStr(kept.Status), kept.Site.Code, kept.PalletTransfer.Site.Code})
        Assert.Equal("S1", WebApiRequestHandler.GetWebApiRequest(helper, "S1", "T1", errMsg).PalletTransfer.Site.Code)
        Assert.Equal({"3", "BR", "Brand R"}, {CStr(brand.Id), brand.Code, brand.Description})
    End Sub

    <Fact>
    Public Sub ServerErrorsComeBackToTheJobWithTheServersMessage()
        Dim helper = NewHelper()
        ' Updating a reference the server never stored fails, and the message carries both the
        ' status name and the server's own text.
        Dim update = WebApiRequestHandler.UpdateRequest(helper, "S1", New WebApiRequestJson With {.Reference = "T9"})
        Assert.Equal(Status.Failed, update.Result)
        Assert.StartsWith("Error sending Web Api Request: NotFound: ", update.ErrorMessage)
        Assert.Contains("Request T9 of site S1 not found", update.ErrorMessage)

        ' A server that doesn't answer.
        _server.Dispose()
        Dim errMsg = ""
        ' With the server gone, the pack summary export returns Nothing and reports BadRequest in
        ' errMsg instead of throwing.
        Assert.Null(New PackSummaryHandler().ExportPackSummaries(New PackSummaryExportDataJson(), helper, errMsg))
        Assert.StartsWith("Error exporting pack summaries: BadRequest: ", errMsg)
        ' The request update also fails, and it reports Failed rather than the FailedDoNotRetry of
        ' a refused sign-in.
        Assert.Equal(Status.Failed, WebApiRequestHandler.UpdateRequest(helper, "S1", New WebApiRequestJson With {.Reference = "T1"}).Result)
    End Sub

    <Fact>
    Public Sub ARefusedSignInIsAFailureThatNamesTheServersReason()
        ' A base64 secret other than the issued one produces a signature that the server refuses.
        Dim soh = New SohPalletHandler().ExportSohPallets({New SiteSohJson()}, NewHelper(Convert.ToBase64String(Encoding.UTF8.GetBytes("not-the-secret"))))
        ' Only the sign-in request is sent; the export itself is not attempted after the refusal.
        Assert.Equal({"POST /api/security/token"}, Sent())
        ' A refused sign-in is reported as FailedDoNotRetry, which differs from the Failed that
        ' server errors give.
        Assert.Equal(Status.FailedDoNotRetry, soh.Result)
        Assert.Contains("Invalid signature", soh.ErrorMessage)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is stopped before its data folder is deleted.
        _server.Dispose()
        IO.Directory.Delete(_dataDir, True)
    End Sub

    ''' <summary>Connection record 7 as the data provider hands it to an application client.</summary>
    Private Class ConnectionRecord
        Inherits RealProxy
        Private ReadOnly _url, _apiKey, _secret As String

        Public Sub New(url As String, apiKey As String, secret As String)
            MyBase.New(GetType(IDalvaVanProvider))
            _url = url : _apiKey = apiKey : _secret = secret
        End Sub

        ''' <summary>
        ''' Every call on the proxied interface is answered the same way: the first argument is
        ''' taken as a data object, the four connection fields are written into its RecordData, and
        ''' that record is returned as the result.
        ''' </summary>
        Public Overrides Function Invoke(msg As IMessage) As IMessage
            Dim mc = DirectCast(msg, IMethodCallMessage)
            Dim record = DirectCast(mc.InArgs(0), IDataObject).RecordData
            record("GardeLinApiConnectionId") = 7 : record("GardeLinApiUrl") = _url
            record("GardeLinApiKey") = _apiKey : record("GardeLinApiKeySecret") = _secret
            ' The ReturnMessage carries the filled record as the return value and no out
            ' arguments.
            Return New ReturnMessage(record, Nothing, 0, mc.LogicalCallContext, mc)
        End Function
    End Class
End Class
