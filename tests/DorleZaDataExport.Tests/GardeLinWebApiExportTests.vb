' Tests the GardeLin web API exports end to end against a local GardeLinWebApiServer. The shared
' Site fixture installs a fresh catalog once for the class, starts the server on a free loopback
' port and saves a GardeLinApiConnection holding the server's key, linked to facility PH1. Each
' test creates example records, runs SohWebApiExport, DispatchWebApiExport or
' PackSummaryWebApiExport, and reads back the JSON bodies the server recorded through Posted.
' Because xUnit builds a new test-class instance for every test, the class constructor restores
' the right secret and clears the recorded requests first. Tests that change the URL or registry
' flags put them back in Finally blocks.
Imports System.Net
Imports System.Net.Sockets
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic.NotificationHandlers
Imports DorleZa.DataExport
Imports GardeLinWebApiStandIn
Imports Newtonsoft.Json.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

' The business objects keep the system arguments of the last application made (BaseBusinessClass.SysArgsCommon, the
' session cache's settings), so test classes on catalogs of their own run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The GardeLin web API exports (stock on hand, a dispatch, pack summaries), each signing in with the key of the one
''' GardeLinApiConnection row of a new catalog and posting to the web API's stand-in (stubs/GardeLinWebApi); the data is
''' the examples program's (examples/WebApi.vb, with examples/data/master.sql).
''' </summary>
Public Class GardeLinWebApiExportTests
    Implements IClassFixture(Of GardeLinWebApiExportTests.Site)

    ''' <summary>A new catalog with the DorleZa tables, the stand-in on a free port and the connection row for its key, with facility PH1.</summary>
    Public NotInheritable Class Site
        Implements IDisposable
        ''' <summary>
        ''' The catalog name ends in 8 hex digits from a new GUID, so each fixture installs into a
        ''' database of its own.
        ''' </summary>
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        ''' <summary>
        ''' A unique temporary folder that is handed to the server as its data folder and deleted in
        ''' Dispose.
        ''' </summary>
        Public ReadOnly DataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "gardelin-" & Guid.NewGuid().ToString("N"))
        Public ReadOnly Server As GardeLinWebApiServer
        Public ReadOnly Connection As GardeLinApiConnection
        Public ReadOnly Secret As String

        Public Sub New()
            ' Any status other than Success throws here, so every test in the class fails at
            ' fixture creation rather than partway through.
            Dim installed = DorleZaApplication.InstallAndRegister(App.SysArgs)
            If installed.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installed.ErrorMessage)
            NotificationRegistry.Register(App)
            App.SysArgs.AppUserId = 1
            ' Binding to port 0 makes the OS choose a free port; the listener only reads that port
            ' and is stopped at once so the server can bind it.
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start() : Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
            Server = New GardeLinWebApiServer($"http://127.0.0.1:{port}/", DataDir)
            ' The returned key is indexed by "Secret" and "ApiKeyId"; the secret is kept so the
            ' test constructor can put it back after a test sets a wrong one.
            Dim key = Server.AddKey("tests")
            Secret = CStr(key("Secret"))
            Connection = New GardeLinApiConnection(App.SysArgs)
            Connection.AddNew()
            Connection.GardeLinApiConnectionCode = "EXAMPLE"
            ' The server is rooted at the bare port, but the connection points at /api, so
            ' requests are recorded as "POST /api/<route>", which Posted matches.
            Connection.GardeLinApiUrl = $"http://127.0.0.1:{port}/api"
            Connection.GardeLinApiKey = CStr(key("ApiKeyId"))
            Connection.GardeLinApiKeySecret = Secret
            Connection.SaveRecord().ThrowIfError()
            Dim link As New GardeLinApiConnectionFacility(App.SysArgs)
            link.AddNew()
            ' Links the connection to the example facility PH1, the Site code the SOH and dispatch
            ' tests expect in the posted bodies.
            link.GardeLinApiConnectionId = CInt(Connection.ID)
            link.FacilityId = CInt(DorleZaExamples.ExampleRecords.FacilityWithPacker(App.SysArgs, "PH1").ID)
            link.SaveRecord().ThrowIfError()
        End Sub

        ''' <summary>examples/data of the repository the tests run in.</summary>
        Public ReadOnly Property ExampleData As String
            Get
                Return ExampleFiles.DataFolder()
            End Get
        End Property

        ''' <summary>The connection's secret set to that (a wrong one makes the stand-in refuse the sign-in).</summary>
        Public Sub UseSecret(ByVal value As String)
            Connection.GardeLinApiKeySecret = value
            ' Saved at once because the exports get only the connection's ID, or nothing, and
            ' never this object.
            Connection.SaveRecord().ThrowIfError()
        End Sub

        ''' <summary>The bodies posted to a route since the requests were last cleared.</summary>
        Public Function Posted(ByVal route As String) As List(Of JToken)
            ' Each request is indexed with the method and path at 0 and the body at 2, and the
            ' body is parsed as JSON. The match ignores case, so "packSummary/PackSummary" matches
            ' however the export cases the route. For example, Posted("soh/sohpallet") keeps only
            ' bodies sent with "POST /api/soh/sohpallet".
            Return Server.Requests.Where(Function(r) String.Equals(r(0), "POST /api/" & route, StringComparison.OrdinalIgnoreCase)).Select(Function(r) JToken.Parse(r(2))).ToList()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The server is disposed before its data folder is deleted.
            Server.Dispose()
            IO.Directory.Delete(DataDir, True)
        End Sub
    End Class

    Private ReadOnly _site As Site
    Private ReadOnly _sysArgs As ISystemArguments

    ''' <summary>
    ''' Runs before every test with the shared Site. Resetting the secret and clearing Requests
    ''' keeps one test's wrong secret or posts out of the next test.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        _site = site
        _sysArgs = site.App.SysArgs
        _site.UseSecret(_site.Secret)
        _site.Server.Requests.Clear()
    End Sub

    <Fact>
    Public Sub SohExportPostsEachInStorePalletOfTheConnectionsFacilitiesWithItsLines()
        ' Creates in-store pallet 880101 at PH1 and returns it; its ID is used to hold it from
        ' market HELD.
        Dim pallet = DorleZaExamples.WebApi.ExampleStock(_sysArgs, _site.ExampleData, "880101", "PH1")
        ' The pallet held from market HELD (a PalletMarket row): its available markets are all the others.
        _sysArgs.Db.ExecuteNonQuery(_sysArgs.Db.GetSqlStringCommand("INSERT INTO Market (MarketCode, MarketDescription) VALUES ('HELD', 'Held'); " &
            $"INSERT INTO PalletMarket (PalletId, MarketId) SELECT {CInt(pallet.ID)}, MarketId FROM Market WHERE MarketCode = 'HELD'"))
        Dim others As New List(Of String)
        ' MarketId > 0 leaves out rows with non-positive IDs, such as the -1 the other tests use
        ' for no market.
        For Each row As DataRow In _sysArgs.Db.ExecuteDataSet(_sysArgs.Db.GetSqlStringCommand("SELECT MarketCode FROM Market WHERE MarketId > 0 AND MarketCode <> 'HELD'")).Tables(0).Rows
            others.Add(CStr(row(0)))
        Next

        ' The SOH export takes no connection ID and finds the connection and its facilities
        ' itself.
        Dim result = New SohWebApiExport(_sysArgs).ExportSohData()

        ' The SOH export reports Successful, while the dispatch and pack summary exports report
        ' Success, so each assert uses the status its export returns.
        Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
        ' The first Single requires exactly one post to the route. The second requires the posted
        ' array to hold one site entry, for the one linked facility.
        Dim site = _site.Posted("soh/sohpallet").Single().Single()
        Assert.Equal("PH1", CStr(site("Site")("Code")))
        Dim sent = site("SohPallets").Single(Function(p) CStr(p("PalletNumber")) = "880101")
        Assert.Equal({"B", "Instore"}, {CStr(sent("PalletType")("Code")), CStr(sent("PalletStatus"))})
        Dim line = sent("PalletLines").Single()
        Assert.Equal({"APL-80", "SUP1", "PH1"}, {CStr(line("ProductLine")("ProductCode")), CStr(line("ProductLine")("Grower")("Code")), CStr(line("ProductLine")("Packhouse")("Code"))})
        Assert.Equal(2D, CDec(line("Quantity")))
        Assert.NotEmpty(others)
        ' AvailableMarkets is one comma-separated string and Markets is an array of objects; both
        ' are sorted so the order the export writes them in doesn't matter.
        Assert.Equal(others.OrderBy(Function(c) c), CStr(sent("AvailableMarkets")).Split(","c).OrderBy(Function(c) c))
        Assert.Equal(others.OrderBy(Function(c) c), sent("Markets").Select(Function(m) CStr(m("Market")("Code"))).OrderBy(Function(c) c))
        ' The push-in-progress flag must be clear again after the export; the refused sign-in test
        ' checks the same after a failure.
        Assert.False(Registry.AppReg(_sysArgs).SohPushInProgress)
    End Sub

    <Fact>
    Public Sub SohExportStopsWhenTheApiRefusesTheSignIn()
        DorleZaExamples.WebApi.ExampleStock(_sysArgs, _site.ExampleData, "880102", "PH1")
        ' A Base64 value has the form of a secret but fails the server's signature check.
        _site.UseSecret(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("not-the-secret")))

        Dim result = New SohWebApiExport(_sysArgs).ExportSohData()

        Assert.NotEqual(IMethodResult.MethodResultStatus.Successful, result.Result)
        Assert.Contains("Invalid signature", result.ErrorMessage)
        ' Nothing reaches the soh route, which shows the export stops after the refused sign-in.
        Assert.Empty(_site.Posted("soh/sohpallet"))
        Assert.False(Registry.AppReg(_sysArgs).SohPushInProgress)
    End Sub

    <Fact>
    Public Sub DispatchExportPostsTheSaleWithItsContainerPalletAndPackedLines()
        Dim despatchId = DorleZaExamples.WebApi.ExampleDespatch(_sysArgs, _site.ExampleData, "PH1")
        ' The despatch is opened only to read its DespatchRef, the DispatchNumber expected in the
        ' body.
        Dim despatch As New Despatch(_sysArgs)
        despatch.OpenRecord(despatchId).ThrowIfError()

        Dim result = New DispatchWebApiExport(_sysArgs).ExportDispatchData(despatchId, CInt(_site.Connection.ID))

        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage)
        Dim sent = _site.Posted("dispatch/dispatch").Single().Single()
        ' The expected values are, in order, two top-level string fields, then the Code of five
        ' nested objects.
        Assert.Equal({despatch.DespatchRef, "Sale", "FRESHCO", "EU", "FRT1", "MKT1", "PH1"},
                     {"DispatchNumber", "DispatchTypeDescription"}.Select(Function(k) CStr(sent(k))).Concat(
                     {"Customer", "Market", "Carrier", "Exporter", "Site"}.Select(Function(k) CStr(sent(k)("Code")))).ToArray())
        Dim container = sent("DispatchContainers").Single()
        Assert.Equal("40RF", CStr(container("ContainerTypeCode")))
        ' The pallet's two packs of one product line are one line of two.
        Dim line = container("Pallets").Single()("PalletLines").Single()
        Assert.Equal(2D, CDec(line("Quantity")))
        Assert.Equal({"APL-80", "STD"}, {CStr(line("ProductLine")("Product")("Code")), CStr(line("ProductLine")("ProductionRun")("PackingAttribute"))})
    End Sub

    <Fact>
    Public Sub DispatchExportPostsASaleOfNoMarketExporterOrCarrier()
        Dim despatchId = DorleZaExamples.WebApi.ExampleDespatch(_sysArgs, _site.ExampleData, "PH1")
        ' As master.sql's D-2001: no container type, currency, packing attribute or packs' facility, a packrun of type Packout.
        _sysArgs.Db.ExecuteNonQuery(_sysArgs.Db.GetSqlStringCommand(
            $"UPDATE [Order] SET MarketId = -1, MarketerId = -1, CurrencyId = -1 WHERE OrderID = (SELECT OrderID FROM Despatch WHERE DespatchID = {despatchId}); " &
            $"UPDATE Despatch SET LocalTransportCompanyID = -1, ContainerTypeId = -1 WHERE DespatchID = {despatchId}; " &
            $"UPDATE Packrun SET PackingAttributeId = -1, PackrunTypeID = {CInt(DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Packout)} WHERE PackrunId IN " &
            $"(SELECT j.PackrunID FROM PackJob j INNER JOIN Pack p ON p.PackJobID = j.PackJobID INNER JOIN DespatchPack d ON d.PackId = p.PackID WHERE d.DespatchId = {despatchId}); " &
            $"UPDATE Pack SET FacilityId = -1 WHERE PackID IN (SELECT PackId FROM DespatchPack WHERE DespatchId = {despatchId})"))
        ' With this flag on the body carries InvoiceLines, whose currency code is checked below.
        ' Finally turns the flag off even if the export throws, since the catalog is shared.
        Registry.AppReg(_sysArgs).SyncInvoiceDataToGardeLin = True
        Dim result As IMethodResult
        Try
            result = New DispatchWebApiExport(_sysArgs).ExportDispatchData(despatchId, CInt(_site.Connection.ID))
        Finally
            Registry.AppReg(_sysArgs).SyncInvoiceDataToGardeLin = False
        End Try

        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage)
        Dim sent = _site.Posted("dispatch/dispatch").Single().Single()
        Assert.Equal({"N/A", "N/A", "N/A", "PH1"}, {"Market", "Carrier", "Exporter", "Site"}.Select(Function(k) CStr(sent(k)("Code"))).ToArray())
        Dim container = sent("DispatchContainers").Single()
        Dim productLine = container("Pallets").Single()("PalletLines").Single()("ProductLine")
        Assert.Equal({"N/A", "Packout", "N/A", "N/A", "N/A"},
                     {CStr(container("ContainerTypeCode")), CStr(productLine("ProductionRun")("ProductionRunTypeCode")), CStr(productLine("ProductionRun")("PackingAttribute")),
                      CStr(productLine("Packhouse")("Code")), CStr(sent("InvoiceLines").Single()("CurrencyCode"))})
    End Sub

    <Fact>
    Public Sub DispatchExportSendsTheCustomOrderNumberAsBookingReferenceWhenTheSettingIsOn()
        Dim despatchId = DorleZaExamples.WebApi.ExampleDespatch(_sysArgs, _site.ExampleData, "PH1")
        ' Both fields get distinct values, so the assert shows which one the export sent as
        ' BookingRefNumber.
        _sysArgs.Db.ExecuteNonQuery(_sysArgs.Db.GetSqlStringCommand(
            $"UPDATE [Order] SET CustomOrderNumber = 'CO-77', BookingRefNo = 'BK-11' WHERE OrderID = (SELECT OrderID FROM Despatch WHERE DespatchID = {despatchId})"))
        ' Reset in Finally like the invoice flag above, so later tests see the setting off.
        Registry.AppReg(_sysArgs).SendCustomOrderNumberAsBookingRef = True
        Dim result As IMethodResult
        Try
            result = New DispatchWebApiExport(_sysArgs).ExportDispatchData(despatchId, CInt(_site.Connection.ID))
        Finally
            Registry.AppReg(_sysArgs).SendCustomOrderNumberAsBookingRef = False
        End Try

        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage)
        Assert.Equal("CO-77", CStr(_site.Posted("dispatch/dispatch").Single().Single()("BookingRefNumber")))
    End Sub

    <Fact>
    Public Sub DispatchExportFailsWhenTheApiDoesNotAnswer()
        Dim despatchId = DorleZaExamples.WebApi.ExampleDespatch(_sysArgs, _site.ExampleData, "PH1")
        ' A second free port that nothing listens on, so connecting to it is refused.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start() : Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        ' The old URL is kept so Finally can restore it on the shared connection.
        Dim url = _site.Connection.GardeLinApiUrl
        _site.Connection.GardeLinApiUrl = $"http://127.0.0.1:{port}/api"
        _site.Connection.SaveRecord().ThrowIfError()
        Try
            Dim result = New DispatchWebApiExport(_sysArgs).ExportDispatchData(despatchId, CInt(_site.Connection.ID))

            Assert.NotEqual(IMethodResult.MethodResultStatus.Success, result.Result)
            ' No request at all is recorded, not even a sign-in, because nothing was sent to the
            ' server's port.
            Assert.Empty(_site.Server.Requests)
        Finally
            _site.Connection.GardeLinApiUrl = url
            _site.Connection.SaveRecord().ThrowIfError()
        End Try
    End Sub

    <Fact>
    Public Sub PackSummaryExportPostsTheSummariesAndTippedRunsAndFlagsThemExported()
        Dim packrunId = DorleZaExamples.WebApi.ExamplePackrunSummary(_sysArgs, _site.ExampleData, "PH1")

        Dim result = New PackSummaryWebApiExport(_sysArgs).ExportPackSummaries()

        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage)
        ' Unlike the SOH and dispatch bodies, this body is one object rather than an array, hence
        ' a single Single.
        Dim sent = _site.Posted("packSummary/PackSummary").Single()
        Dim summary = sent("PackSummaries").Single(Function(s) CInt(s("PackrunId")) = packrunId)
        Assert.Equal({"APL-80", "STD", "PH1"}, {CStr(summary("Product")("Code")), CStr(summary("PackingAttribute")), CStr(summary("Packhouse")("Code"))})
        Assert.Equal({2D, 37D}, {CDec(summary("Quantity")), CDec(summary("Weight"))})
        Assert.Contains("EU", sent("SummaryMarkets").Select(Function(m) CStr(m("Market")("Code"))))
        ' Exactly two tipped packruns must name the summary's production run as their source.
        Assert.Equal(2, sent("TippedPackruns").Count(Function(t) CStr(t("SourceProductionRun")("ProductionRunCode")) = CStr(summary("ProductionRun")("ProductionRunCode"))))
        ' After a successful post the packrun's summary row is flagged ExportedToGardeLin.
        Assert.Equal(True, _sysArgs.Db.ExecuteScalar(_sysArgs.Db.GetSqlStringCommand("SELECT ExportedToGardeLin FROM PackrunSummary WHERE PackrunID = " & packrunId)))
    End Sub

    <Fact>
    Public Sub PackSummaryExportLeavesTheSummariesUnflaggedWhenTheApiRefusesTheSignIn()
        Dim packrunId = DorleZaExamples.WebApi.ExamplePackrunSummary(_sysArgs, _site.ExampleData, "PH1")
        _site.UseSecret(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("not-the-secret")))

        Dim result = New PackSummaryWebApiExport(_sysArgs).ExportPackSummaries()

        ' A refused sign-in yields exactly Unsuccessful, and the flag below stays False, so the
        ' summary is picked up again next time.
        Assert.Equal(IMethodResult.MethodResultStatus.Unsuccessful, result.Result)
        Assert.Contains("Invalid signature", result.ErrorMessage)
        Assert.Equal(False, _sysArgs.Db.ExecuteScalar(_sysArgs.Db.GetSqlStringCommand("SELECT ExportedToGardeLin FROM PackrunSummary WHERE PackrunID = " & packrunId)))
    End Sub

End Class
