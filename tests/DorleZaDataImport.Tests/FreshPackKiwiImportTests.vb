Imports DorleZa.ApplicationLogic.NotificationHandlers
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports FreshPackKiwiStandIn
Imports Newtonsoft.Json.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' FreshPackKiwiPalletImport.ImportPalletData fetches the inventory records kept since the last import from the FreshPack
''' RF web service's stand-in (stubs/FreshPackKiwi) and makes their packruns, pallets and packs, on a new catalog with the
''' examples' settings and records (FreshPackKiwiExamples.UseFreshPackKiwi, examples/data).
''' </summary>
Public Class FreshPackKiwiImportTests
    Implements IClassFixture(Of FreshPackKiwiImportTests.Catalog), IDisposable

    ''' <summary>A new catalog with the DorleZa tables, installed once for the class.</summary>
    Public NotInheritable Class Catalog
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Public ReadOnly ExampleData As String

        Public Sub New()
            Dim installed = DorleZaApplication.InstallAndRegister(App.SysArgs)
            If installed.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installed.ErrorMessage)
            NotificationRegistry.Register(App)
            App.SysArgs.AppUserId = 1
            ExampleData = ExampleFiles.DataFolder()
        End Sub
    End Class

    Private ReadOnly _catalog As Catalog
    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal catalog As Catalog)
        _catalog = catalog
        _sysArgs = catalog.App.SysArgs
        ' The session cache would read the settings (PalletsCreatedInPackedStatus) of whichever catalog read them
        ' first; it reads this catalog's, uncached, as a service's does, while a test runs.
        DorleZa.BusinessObjects.Application.SessionCache.DisableCache(_sysArgs)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DorleZa.BusinessObjects.Application.SessionCache.DisableCache(Nothing)
    End Sub

    Private Function Scalar(ByVal sql As String) As Object
        Return _sysArgs.Db.ExecuteScalar(_sysArgs.Db.GetSqlStringCommand(sql))
    End Function

    <Fact>
    Public Sub TheRecordsSinceTheLastImportBecomeAPalletOfPacksOnTheirPackrunAndASecondImportFindsNone()
        Using service As New Server("http://127.0.0.1:0")
            DorleZaExamples.FreshPackKiwiExamples.UseFreshPackKiwi(_sysArgs, _catalog.ExampleData, service.Url, "MKT1", "KP1")
            service.Keep(JArray.Parse(IO.File.ReadAllText(IO.Path.Combine(_catalog.ExampleData, "freshpack-kiwi-inventory.json"))))
            ' The last import date is kept to the second: the records were posted in an earlier second than the import.
            Threading.Thread.Sleep(1100)

            Dim result = New FreshPackKiwiPalletImport(_sysArgs).ImportPalletData()

            Assert.True(result.Result = IMethodResult.MethodResultStatus.Success, result.ErrorMessage)
            Assert.Contains("000004001", result.ErrorMessage)
            Dim pallet As New Pallet(_sysArgs)
            pallet.OpenRecordByPalletNumber("000004001").ThrowIfError()
            Assert.Equal(Registry.AppReg(_sysArgs).CM_FacilityId, pallet.FacilityId)
            Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM Pack p INNER JOIN PackJob j ON j.PackJobID = p.PackJobID INNER JOIN Packrun r ON r.PackrunId = j.PackrunID WHERE r.PackrunCode = 'KP4001' AND p.PalletID = " & CInt(pallet.ID))))
            Assert.Equal("APL-80", Scalar("SELECT pr.ProductCode FROM Pack p INNER JOIN Product pr ON pr.ProductId = p.ProductID WHERE p.PalletID = " & CInt(pallet.ID) & " GROUP BY pr.ProductCode"))

            Dim again = New FreshPackKiwiPalletImport(_sysArgs).ImportPalletData()

            Assert.Equal(IMethodResult.MethodResultStatus.Success, again.Result)
            Assert.StartsWith("No data found", again.ErrorMessage)
            Assert.Equal({"GetFPMultiInventory", "GetFPMultiInventory"}, service.Log.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub AServiceThatDoesNotAnswerFailsTheImportAndKeepsTheLastImportDate()
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start() : Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port : probe.Stop()
        DorleZaExamples.FreshPackKiwiExamples.UseFreshPackKiwi(_sysArgs, _catalog.ExampleData, $"http://127.0.0.1:{port}/FreshPackRF.asmx", "MKT1", "KP1")
        Dim lastImport = Registry.AppReg(_sysArgs).CM_LastPalletImportDate

        Dim result = New FreshPackKiwiPalletImport(_sysArgs).ImportPalletData()

        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, result.Result)
        Assert.Equal(lastImport, Registry.AppReg(_sysArgs).CM_LastPalletImportDate)
    End Sub

End Class
