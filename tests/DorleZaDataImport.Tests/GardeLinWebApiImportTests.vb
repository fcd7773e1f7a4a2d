' Sets up a throwaway SQL Server catalog and a local GardeLin web API server, then checks two
' imports against them: transfer requests into a facility, and dispatches into inwards receipts.
' The Site fixture is built once for the class and shared by every test, so all tests see the same
' catalog, server and API key. The fixture's constructor installs the tables, starts the server on
' a free port, records the connection and imports the master data, in that order. Each test edits
' the example JSON, posts it to the server, fetches it back through the same client calls the
' examples program uses, and checks the database with raw SQL through Scalar.
Imports System.Net
Imports System.Net.Sockets
Imports DorleZa.ApplicationLogic.NotificationHandlers
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports FPMGardeLinWebApiCommunication
Imports GardeLinWebApiStandIn
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

' The business objects keep the system arguments of the last application made (BaseBusinessClass.SysArgsCommon, the
' session cache's settings), so test classes on catalogs of their own run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The GardeLin web API imports: the transfer requests sent to a site (WebApiInventoryImporter) and the dispatches a
''' sending site posted (WebApiDispatchJsonImporter), fetched from the web API's stand-in (stubs/GardeLinWebApi) as the
''' examples program fetches them, on a new catalog holding the site's master data (examples/data, put on the stand-in
''' and imported by GardeLinWebApiMasterDataImport) and the records the receiving site keeps (WebApi.SendingSiteRecords).
''' </summary>
Public Class GardeLinWebApiImportTests
    Implements IClassFixture(Of GardeLinWebApiImportTests.Site)

    ''' <summary>A new catalog, the stand-in on a free port, the connection EXAMPLE for its key with facility PH1, the master data imported.</summary>
    Public NotInheritable Class Site
        Implements IDisposable
        ''' <summary>
        ''' The catalog name takes the first eight hex digits of a new GUID, so each fixture
        ''' instance gets a database of its own. CoreApplication is given the connection string and
        ''' False.
        ''' </summary>
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        ''' <summary>
        ''' The server keeps its data under this folder, which has a unique name in the temp path.
        ''' Dispose deletes it.
        ''' </summary>
        Public ReadOnly DataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "gardelin-" & Guid.NewGuid().ToString("N"))
        Public ReadOnly Server As GardeLinWebApiServer
        Public ReadOnly ExampleData As String

        ''' <summary>
        ''' The order of steps matters. The tables and notification handlers must exist before any
        ''' business object saves. GardeLinConnect must run before anything reads
        ''' DefaultGardeLinApiConnectionId. The master data must be put on the server before
        ''' ImportMasterData fetches it. The example commands return 0 on success, so any other
        ''' value aborts the fixture.
        ''' </summary>
        Public Sub New()
            Dim installed = DorleZaApplication.InstallAndRegister(App.SysArgs)
            If installed.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installed.ErrorMessage)
            NotificationRegistry.Register(App)
            App.SysArgs.AppUserId = 1
            ExampleData = ExampleFiles.DataFolder()
            ' Binding to port 0 makes the OS pick a free loopback port. The probe is stopped
            ' straight after reading the port, which releases it for the server.
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start() : Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
            Server = New GardeLinWebApiServer($"http://127.0.0.1:{port}/", DataDir)
            ' AddKey returns the new key. Its ApiKeyId and Secret values are handed to the connect
            ' command below.
            Dim key = Server.AddKey("tests")
            ' The arguments are the API base URL (the server root plus /api), the key id, the
            ' secret and the facility code PH1.
            If DorleZaExamples.WebApi.GardeLinConnect(App.SysArgs, {$"http://127.0.0.1:{port}/api", CStr(key("ApiKeyId")), CStr(key("Secret")), "PH1"}) <> 0 Then Throw New ApplicationException("gardelin-connect failed")
            If DorleZaExamples.WebApi.GardeLinPut(App.SysArgs, {IO.Path.Combine(ExampleData, "gardelin-masterdata.json")}) <> 0 Then Throw New ApplicationException("gardelin-put failed")
            ' Imports the master data for facility PH1 over the connection GardeLinConnect set as
            ' default, restricted to the code set given.
            Dim imported = New GardeLinWebApiMasterDataImport(App.SysArgs).ImportMasterData(Registry.AppReg(App.SysArgs).DefaultGardeLinApiConnectionId, "PH1", New HashSet(Of String) From {"DISP", "PALIND"})
            If imported.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(imported.ErrorMessage)
            ' Writes the records the receiving site keeps. It runs last, after the master data is
            ' in the catalog.
            DorleZaExamples.WebApi.SendingSiteRecords(App.SysArgs, ExampleData)
        End Sub

        ''' <summary>
        ''' Builds a new helper on each call. It reads the registry's default connection id at that
        ''' moment, so it uses whichever connection the fixture recorded.
        ''' </summary>
        Public Function Helper() As WebApiCommunicationHelper
            Return New WebApiCommunicationHelper(App.SysArgs, Registry.AppReg(App.SysArgs).DefaultGardeLinApiConnectionId)
        End Function

        ''' <summary>
        ''' Opens the facility with this code, or creates and saves it if it is missing. A second
        ''' call with the same code therefore opens the saved record. For example, the first
        ''' Facility("PH2") creates "Site PH2", and later calls return that same row.
        ''' </summary>
        Public Function Facility(ByVal code As String) As Facility
            Dim result As New Facility(App.SysArgs)
            If Not result.OpenRecordByFacilityCode(code).IsSuccessful Then
                result.AddNew()
                result.FacilityCode = code
                result.FacilityDescription = "Site " & code
                result.SaveRecord().ThrowIfError()
            End If
            Return result
        End Function

        ''' <summary>
        ''' Disposes the server before deleting its data folder, and deletes the folder recursively.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Server.Dispose()
            IO.Directory.Delete(DataDir, True)
        End Sub
    End Class

    Private ReadOnly _site As Site
    Private ReadOnly _sysArgs As ISystemArguments

    ''' <summary>
    ''' xUnit passes the one shared Site to every test instance of this class.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        _site = site
        _sysArgs = site.App.SysArgs
    End Sub

    ''' <summary>The transfer requests of examples/data/gardelin-transfer.json, edited, put on the stand-in and fetched as gardelin-inventory-import fetches them.</summary>
    Private Function TransferRequests(ByVal edit As Action(Of Newtonsoft.Json.Linq.JObject)) As IEnumerable(Of WebApiRequestJson)
        ' The transfer file's top-level object must hold exactly one property, or Single throws.
        ' That property's value is the request object that gets edited and posted.
        Dim request = CType(Newtonsoft.Json.Linq.JObject.Parse(IO.File.ReadAllText(IO.Path.Combine(_site.ExampleData, "gardelin-transfer.json"))).Properties().Single().Value, Newtonsoft.Json.Linq.JObject)
        ' The edit runs before the post, so a changed reference or pallet number is what reaches
        ' the server.
        edit(request)
        Dim helper = _site.Helper()
        Assert.True(helper.AuthenticatedPost(helper.WebApiUrl & "/requests/WebApiRequest/PH1", request).IsSuccessStatusCode)
        Dim errMsg As String = ""
        ' Fetches PH1's transfer requests whose status is SentToSite. On failure it returns
        ' Nothing and fills errMsg, which the assertion reports.
        Dim requests = WebApiRequestHandler.GetWebApiRequestsByFilter(helper, "PH1",
            New WebApiRequestHandler.WebApiRequestQuery With {.Type = RequestType.Transfer, .Status = RequestStatus.SentToSite}, errMsg)
        Assert.True(requests IsNot Nothing, errMsg)
        ' The server is shared by the whole class, so it may also hold requests posted by other
        ' tests. Filtering on this request's Reference keeps only the one just posted.
        Return requests.Where(Function(r) r.Reference = CStr(request("Reference"))).ToList()
    End Function

    ''' <summary>
    ''' Runs raw SQL against the catalog and returns the first column of the first row.
    ''' </summary>
    Private Function Scalar(ByVal sql As String) As Object
        Return _sysArgs.Db.ExecuteScalar(_sysArgs.Db.GetSqlStringCommand(sql))
    End Function

    <Fact>
    Public Sub InventoryImportMakesTheTransferredPalletWithItsPackAndIndicatorInTheFacility()
        ' An edit that does nothing, so the example request is imported as written (reference and
        ' pallet 900100).
        Dim requests = TransferRequests(Sub(r) Return)

        ' Imports into PH1. The pallet, its pack, the supplier reached through planting and
        ' supplier module, and the HOLD indicator are all read back with SQL below.
        Dim result = New WebApiInventoryImporter(_sysArgs).ProcessImport(requests, _site.Facility("PH1"), False)

        Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage)
        Dim pallet As New Pallet(_sysArgs)
        pallet.OpenRecordByPalletNumber("900100").ThrowIfError()
        Assert.Equal(CInt(_site.Facility("PH1").ID), pallet.FacilityId)
        Assert.Equal("P900100-1", Scalar("SELECT PackNumber FROM Pack WHERE PalletID = " & CInt(pallet.ID)))
        Assert.Equal("G100", Scalar("SELECT s.SupplierCode FROM Pack p INNER JOIN Planting pl ON pl.PlantingId = p.PlantingID INNER JOIN SupplierModule sm ON sm.SupplierModuleId = pl.SupplierModuleId INNER JOIN Supplier s ON s.SupplierId = sm.SupplierId WHERE p.PalletID = " & CInt(pallet.ID)))
        Assert.Equal("HOLD", Scalar("SELECT i.PalletIndicatorCode FROM PalletToPalletIndicator l INNER JOIN PalletIndicator i ON i.PalletIndicatorId = l.PalletIndicatorId WHERE l.PalletId = " & CInt(pallet.ID)))
    End Sub

    <Fact>
    Public Sub InventoryImportOfAPackhouseTheSiteDoesNotKnowMakesNothing()
        ' Uses a new reference, pallet and pack number so that this request does not collide with
        ' the unedited one on the shared server. It also sets the pack's packhouse code to P9,
        ' which the master data does not contain.
        Dim requests = TransferRequests(Sub(r)
                                            r("Reference") = "TR1009"
                                            Dim pallet = r("PalletTransfer")("TransferData")("TransferData")(0)
                                            pallet("PalletNumber") = "900109"
                                            pallet("Packs")(0)("PackNumber") = "P900109-1"
                                            pallet("Packs")(0)("Packhouse")("Code") = "P9"
                                        End Sub)

        Dim result = New WebApiInventoryImporter(_sysArgs).ProcessImport(requests, _site.Facility("PH1"), False)

        ' The missing packer makes the import fail with that message. No pallet 900109 may be left
        ' behind.
        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, result.Result)
        Assert.Contains("Could not find packer: P9", result.ErrorMessage)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Pallet WHERE PalletNumber = '900109'")))
    End Sub

    ''' <summary>The dispatches on the stand-in (examples/data/gardelin-dispatches.json), fetched as gardelin-dispatch-import fetches them; the receipts' supplier SUP1.</summary>
    Private Function SiteDispatches() As List(Of DispatchJson)
        ' Puts the dispatches file on the server every time this is called. Each test therefore
        ' fetches the same dispatch, whichever test runs first.
        Assert.Equal(0, DorleZaExamples.WebApi.GardeLinPut(_sysArgs, {IO.Path.Combine(_site.ExampleData, "gardelin-dispatches.json")}))
        Dim connection As New GardeLinApiConnection(_sysArgs)
        connection.OpenRecord(Registry.AppReg(_sysArgs).DefaultGardeLinApiConnectionId).ThrowIfError()
        ' Sets the connection's default supplier to SUP1 and saves it. The test below expects the
        ' receipt's supplier to be SUP1.
        connection.DefaultSupplierId = CInt(Scalar("SELECT SupplierId FROM Supplier WHERE SupplierCode = 'SUP1'"))
        connection.SaveRecord().ThrowIfError()
        Dim helper = _site.Helper()
        ' Fetches the dispatches endpoint through the authenticated client and deserialises the
        ' JSON into a list of DispatchJson.
        Return JsonSerialisationHelper.GetJsonObject(Of List(Of DispatchJson))(helper.AuthenticatedGet(helper.GetUri(WebApiCommunicationHelper.ApiOperations.Dispatches)))
    End Function

    <Fact>
    Public Sub DispatchImportReceivesTheContainerIntoTheChosenFacility()
        Dim dispatches = SiteDispatches()
        Dim destinationId = CInt(_site.Facility("PH2").ID)
        Dim asked As New List(Of String)

        ' The callback is asked for the destination facility of each container, given the
        ' container number and a default id. Here it records the container and always answers PH2.
        Dim result = New WebApiDispatchJsonImporter(_sysArgs).ProcessImport(dispatches, _site.Facility("PH1"), Function(container, defaultId)
                                                                                                                asked.Add(container)
                                                                                                                Return destinationId
                                                                                                            End Function)

        Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
        ' Only one container was asked about: MSKU1234567.
        Assert.Equal({"MSKU1234567"}, asked.ToArray())
        Dim receiptId = CInt(Scalar("SELECT InwardsReceiptId FROM InwardsReceipt WHERE ExternalLoadRef = 'D5001'"))
        Assert.Equal("SUP1", Scalar("SELECT s.SupplierCode FROM InwardsReceipt r INNER JOIN Supplier s ON s.SupplierId = r.SupplierId WHERE r.InwardsReceiptId = " & receiptId))
        Assert.Equal("SH-12", Scalar("SELECT s.ShipmentNumber FROM InwardsReceipt r INNER JOIN Shipment s ON s.ShipmentId = r.ShipmentId WHERE r.InwardsReceiptId = " & receiptId))
        Assert.Equal("MSKU1234567", Scalar("SELECT ShippingContainerNumber FROM ShippingContainer WHERE InwardsReceiptId = " & receiptId))
        Dim pallet As New Pallet(_sysArgs)
        pallet.OpenRecordByPalletNumber("900201").ThrowIfError()
        ' The pallet must now sit in the chosen facility (PH2, not the PH1 passed in) and be
        ' linked to the new receipt.
        Assert.Equal({destinationId, receiptId}, {pallet.FacilityId, CInt(Scalar("SELECT InwardsReceiptId FROM InwardsReceiptPallet WHERE PalletId = " & CInt(pallet.ID)))})
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Pack WHERE PalletID = " & CInt(pallet.ID))))
    End Sub

    <Fact>
    Public Sub DispatchImportReceivesADispatchOfNoShipment()
        ' Single requires the server to hold exactly one dispatch. That dispatch is then
        ' renumbered throughout (dispatch, container, pallet, pack) so it does not clash with
        ' D5001 in the shared catalog.
        Dim dispatch = SiteDispatches().Single()
        dispatch.DispatchNumber = "D5002"
        dispatch.Shipment = Nothing
        Dim container = dispatch.DispatchContainers.Single()
        container.ContainerNumber = "MSKU7654321"
        container.SohPallets.Single().PalletNumber = "900202"
        container.SohPallets.Single().Packs.Single().PackNumber = "P900202-1"

        Dim result = New WebApiDispatchJsonImporter(_sysArgs).ProcessImport({dispatch}, _site.Facility("PH1"), Function(c, defaultId) CInt(_site.Facility("PH2").ID))

        Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
        ' A dispatch with no shipment still makes a receipt, whose ShipmentId is -1.
        Assert.Equal(-1, CInt(Scalar("SELECT ShipmentId FROM InwardsReceipt WHERE ExternalLoadRef = 'D5002'")))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Pallet WHERE PalletNumber = '900202'")))
    End Sub

    <Fact>
    Public Sub DispatchImportIsCancelledWhenNoDestinationFacilityIsChosen()
        Dim dispatches = SiteDispatches()
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM InwardsReceipt"))

        ' Answering 0 for the destination cancels the import with an error. The receipt count
        ' taken beforehand must not change.
        Dim result = New WebApiDispatchJsonImporter(_sysArgs).ProcessImport(dispatches, _site.Facility("PH1"), Function(container, defaultId) 0)

        Assert.NotEqual(IMethodResult.MethodResultStatus.Successful, result.Result)
        Assert.Contains("no destination facility was selected", result.ErrorMessage)
        Assert.Equal(before, CInt(Scalar("SELECT COUNT(*) FROM InwardsReceipt")))
    End Sub

End Class
