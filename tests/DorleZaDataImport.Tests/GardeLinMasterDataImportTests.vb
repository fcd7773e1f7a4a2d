' Each test gets its own GardeLinWebApiServer on a free port over a new temporary folder, plus a
' new GardeLinApiConnection row holding a key issued by that server. The catalog is shared and
' installed once in the shared constructor. Tests post data through WebApiCommunicationHelper,
' clear the server's request log, run ImportMasterData, then compare the logged method-and-path
' lines and the saved records. Dispose stops the server and deletes the folder.
Imports System.Net
Imports System.Net.Sockets
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports FPMGardeLinWebApiCommunication
Imports GardeLinWebApiStandIn
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The GardeLin master data import: GardeLinWebApiMasterDataImport.ImportMasterData signs in with the key of a
''' GardeLinApiConnection row, fetches each master data route of the chosen groups from the web API's stand-in
''' (stubs/GardeLinWebApi, holding what the site posted) and saves the records, on a new catalog.
''' </summary>
Public Class GardeLinMasterDataImportTests
    Implements IDisposable

    ''' <summary>
    ''' Shared, so every test instance's connection row is saved into the same catalog.
    ''' </summary>
    Private Shared ReadOnly _app As CoreApplication = New CoreApplication(
        $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
    Private ReadOnly _dataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "gardelin-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _server As GardeLinWebApiServer
    ''' <summary>
    ''' Field initializers run before the constructor body, so the connection object exists when
    ''' AddNew is called.
    ''' </summary>
    Private ReadOnly _connection As New GardeLinApiConnection(_app.SysArgs)

    Shared Sub New()
        DorleZaApplication.InstallAndRegister(_app.SysArgs)
        _app.SysArgs.AppUserId = 1
    End Sub

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start() : Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        _server = New GardeLinWebApiServer($"http://127.0.0.1:{port}/", _dataDir)
        ' AddKey returns a record whose ApiKeyId and Secret are copied into the connection so
        ' sign-in succeeds.
        Dim key = _server.AddKey("tests")
        _connection.AddNew()
        ' Adding the port to the code keeps the rows saved by different test instances distinct in
        ' the shared catalog.
        _connection.GardeLinApiConnectionCode = "T" & port
        _connection.GardeLinApiUrl = $"http://127.0.0.1:{port}/api"
        _connection.GardeLinApiKey = CStr(key("ApiKeyId"))
        _connection.GardeLinApiKeySecret = CStr(key("Secret"))
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _connection.SaveRecord().Result)
    End Sub

    <Fact>
    Public Sub ThePalletIndicatorGroupIsFetchedFromTheApiAndSavedWithItsType()
        ' What the site holds on the API.
        Dim helper As New WebApiCommunicationHelper(_app.SysArgs, CInt(_connection.ID))
        helper.AuthenticatedPost(helper.GetUri(WebApiCommunicationHelper.ApiOperations.PalletIndicatorTypes),
            {New PalletIndicatorTypeJson With {.Code = "QC", .Description = "Quality hold", .SendToPackhouse = True, .DeletedDate = New Date(2099, 12, 31)}})
        ' The indicator refers to its type only by code QC; the import is expected to link it to
        ' the saved type and its description.
        helper.AuthenticatedPost(helper.GetUri(WebApiCommunicationHelper.ApiOperations.PalletIndicators),
            {New PalletIndicatorJson With {.Code = "HOLD", .Description = "On hold", .PalletIndicatorType = New PalletIndicatorTypeJson With {.Code = "QC"}, .DeletedDate = New Date(2099, 12, 31)}})
        ' Clearing the log drops the setup posts, so the assertion below sees only the import's
        ' own requests.
        _server.Requests.Clear()

        Dim result = New GardeLinWebApiMasterDataImport(_app.SysArgs).ImportMasterData(CInt(_connection.ID), "PH1", New HashSet(Of String) From {"PALIND"})

        Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
        ' The expected order is sign-in, then the type route, then the indicator route.
        Assert.Equal({"POST /api/security/token", "GET /api/masterdata/PalletIndicatorType", "GET /api/masterdata/PalletIndicator"},
                     _server.Requests.Select(Function(r) r(0)).ToArray())
        Dim indicator As New PalletIndicator(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, indicator.OpenRecordByPalletIndicatorCode("HOLD").Result)
        Assert.Equal({"On hold", "QC", "Quality hold"},
                     {indicator.PalletIndicatorDescription, indicator.PalletIndicatorType.PalletIndicatorTypeCode, indicator.PalletIndicatorType.PalletIndicatorTypeDescription})
    End Sub

    <Fact>
    Public Sub ARefusedSignInStopsTheImportWithTheServersReason()
        ' Saving a different secret makes the server refuse the token request.
        _connection.GardeLinApiKeySecret = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("not-the-secret"))
        Assert.Equal(IMethodResult.MethodResultStatus.Success, _connection.SaveRecord().Result)

        Dim result = New GardeLinWebApiMasterDataImport(_app.SysArgs).ImportMasterData(CInt(_connection.ID), "PH1", New HashSet(Of String) From {"PALIND"})

        Assert.Equal(IMethodResult.MethodResultStatus.Exception, result.Result)
        Assert.Contains("Invalid signature", result.ErrorMessage)
        ' Only the token request reaches the server; no master data route is fetched after the
        ' refusal.
        Assert.Equal({"POST /api/security/token"}, _server.Requests.Select(Function(r) r(0)).ToArray())
    End Sub

    ''' <summary>
    ''' Stops the server, then deletes its data folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _server.Dispose()
        IO.Directory.Delete(_dataDir, True)
    End Sub
End Class
