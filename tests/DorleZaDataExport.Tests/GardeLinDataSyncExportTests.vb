Imports DorleZa.ApplicationLogic.NotificationHandlers
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' 010's jobs that send to the GardeLin data sync WCF service, against its stand-in (stubs/GardeLinDataSync, run as its
''' own process: a service hosted in the test process leaves an ambient transaction on the threads it dispatched on) at
''' AppRegistry's GardeLinWebService, on a new catalog with the examples' records (examples/data, examples/WebApi.vb).
''' </summary>
Public Class GardeLinDataSyncExportTests
    Implements IClassFixture(Of GardeLinDataSyncExportTests.Catalog)

    ''' <summary>A new catalog with the DorleZa tables and master.sql's records.</summary>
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
            DorleZaExamples.ExampleRecords.Master(App.SysArgs, ExampleData)
        End Sub
    End Class

    ''' <summary>The stand-in's process on a free port with a data folder of its own, and what it keeps there.</summary>
    Private NotInheritable Class StandIn
        Implements IDisposable
        Public ReadOnly Url As String
        Public ReadOnly DataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "datasync-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly _process As Process

        Public Sub New()
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start() : Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port : probe.Stop()
            Url = $"http://127.0.0.1:{port}/GardeLinDataSync.svc"
            Dim exe = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GardeLinDataSyncStandIn.exe")
            _process = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" --listen http://127.0.0.1:{port} --data ""{DataDir}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Assert.StartsWith("GardeLin data sync stand-in on", _process.StandardOutput.ReadLine())
        End Sub

        ''' <summary>The rows of a table of what the stand-in kept (masterdata.xml or datasync.xml).</summary>
        Public Function Kept(ByVal file As String, ByVal table As String) As DataRow()
            Dim data As New DataSet()
            data.ReadXml(IO.Path.Combine(DataDir, file), XmlReadMode.ReadSchema)
            Return If(data.Tables.Contains(table), data.Tables(table).Select(), {})
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _process.Kill()
            _process.WaitForExit()
            IO.Directory.Delete(DataDir, True)
        End Sub
    End Class

    Private ReadOnly _catalog As Catalog
    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal catalog As Catalog)
        _catalog = catalog
        _sysArgs = catalog.App.SysArgs
    End Sub

    ''' <summary>Runs GardeLinMasterDataExport.ExportMasterData for the tables; returns its error, Nothing when it completed.</summary>
    Private Function ExportMasterData(ByVal ParamArray tables() As String) As String
        Dim failed As String = Nothing
        Dim completed As Boolean
        Dim export As New GardeLinMasterDataExport(_sysArgs) With {.TablesToExport = tables.ToList()}
        AddHandler export.ExportError, Sub(m) failed = m
        AddHandler export.ExportComplete, Sub() completed = True
        export.ExportMasterData()
        Assert.True(completed Xor failed IsNot Nothing)
        Return failed
    End Function

    <Fact>
    Public Sub MasterDataExportSendsTheTablesWhichTheServiceKeeps()
        Using host As New StandIn()
            Registry.AppReg(_sysArgs).GardeLinWebService = host.Url

            Assert.Null(ExportMasterData("Variety"))

            Dim kept = host.Kept("masterdata.xml", "Variety").Single(Function(r) CStr(r("VarietyCode")) = "ROY")
            Assert.Equal({"Royal Gala", "APL"}, {CStr(kept("VarietyDescription")), CStr(kept("ProduceCode"))})
        End Using
    End Sub

    <Fact>
    Public Sub MasterDataExportSendsTheSuppliersWithTheirAddresses()
        Using host As New StandIn()
            Registry.AppReg(_sysArgs).GardeLinWebService = host.Url
            Registry.AppReg(_sysArgs).PhysicalAddressTypeId = 1
            Registry.AppReg(_sysArgs).PostalAddressTypeId = 2
            _sysArgs.Db.ExecuteNonQuery(_sysArgs.Db.GetSqlStringCommand(
                "INSERT INTO EntityAddress (EntityId, EntityAddressTypeId, StreetNumber, StreetRoad, Suburb, CityTown, PostalCode, Country) " &
                "SELECT EntityId, 1, '5', 'Orchard Road', 'Te Puke', 'Tauranga', '3119', 'New Zealand' FROM Entity WHERE EntityCode = 'SUP1' UNION ALL " &
                "SELECT EntityId, 2, '', 'PO Box 42', '', 'Te Puke', '3153', '' FROM Entity WHERE EntityCode = 'SUP1'"))

            Assert.Null(ExportMasterData("Supplier"))

            Dim kept = host.Kept("masterdata.xml", "Supplier").Single(Function(r) CStr(r("SupplierCode")) = "SUP1")
            Dim lines = Function(c As String) CStr(kept(c)).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal("Orchard Supplies Ltd", CStr(kept("SupplierDescription")))
            Assert.Equal({"5 Orchard Road", "Te Puke", "Tauranga", "3119", "New Zealand"}, lines("PhysicalAddress"))
            Assert.Equal({"PO Box 42", "Te Puke", "3153"}, lines("PostalAddress"))
        End Using
    End Sub

    <Fact>
    Public Sub MasterDataExportReportsAServiceThatDoesNotAnswer()
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start() : Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port : probe.Stop()
        Registry.AppReg(_sysArgs).GardeLinWebService = $"http://127.0.0.1:{port}/GardeLinDataSync.svc"

        Assert.NotNull(ExportMasterData("Variety"))
    End Sub

    <Fact>
    Public Sub DispatchDataSyncSendsTheDespatch()
        Using host As New StandIn()
            Registry.AppReg(_sysArgs).GardeLinWebService = host.Url
            Dim despatchId = DorleZaExamples.WebApi.ExampleDespatch(_sysArgs, _catalog.ExampleData, "PH1")
            Dim despatch As New Despatch(_sysArgs)
            despatch.OpenRecord(despatchId).ThrowIfError()
            ' The packs' packrun of their planting and a batch of it, which the production run and product line fetches join.
            Dim packrunId = Scalar("SELECT MIN(pj.PackrunID) FROM PackJob pj INNER JOIN Pack p ON p.PackJobID = pj.PackJobID " &
                                   "INNER JOIN DespatchPack dp ON dp.PackId = p.PackID WHERE dp.DespatchId = " & despatchId)
            Dim plantingId = Scalar("SELECT MIN(p.PlantingID) FROM Pack p INNER JOIN DespatchPack dp ON dp.PackId = p.PackID WHERE dp.DespatchId = " & despatchId)
            Dim batchId = Scalar($"INSERT INTO Batch (BatchCode, PlantingId) VALUES ('B{packrunId}', {plantingId}); SELECT CAST(SCOPE_IDENTITY() AS INT)")
            Scalar($"UPDATE Packrun SET PlantingId = {plantingId}, BatchId = {batchId} WHERE PackrunId = {packrunId}")
            Scalar($"UPDATE Pack SET BatchId = {batchId} WHERE PackID IN (SELECT PackId FROM DespatchPack WHERE DespatchId = {despatchId})")
            ' A sale of no market (Order.MarketId -1, as an order without market requirements saves it).
            Scalar($"UPDATE [Order] SET MarketId = -1 WHERE OrderID = {despatch.OrderId}")
            Dim result As IMethodResult
            ' In the culture of a user whose translation is en-NZ (TranslationUtil sets the thread's): the product line
            ' fetch gives its dates as dd/mm/yyyy text for the set's date columns.
            Dim culture = Threading.Thread.CurrentThread.CurrentCulture
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-NZ")
            Try
                Using conn = _sysArgs.Db.CreateConnection()
                    conn.Open()
                    Dim tran = conn.BeginTransaction()
                    result = New DispatchDataSync().SyncData(_sysArgs, despatchId, tran, False)
                    tran.Commit()
                End Using
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try

            Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
            Dim kept = host.Kept("datasync.xml", "Dispatch").Single()
            Assert.Equal({despatch.DespatchRef, "FRESHCO", "PH1", "FRT1", "FRESHCO-DC"},
                         {"DispatchNumber", "CustomerCode", "SiteCode", "CarrierCode", "DeliveryAddressCode"}.Select(Function(c) CStr(kept(c))).ToArray())
            ' Its one pallet (made from no other, so no original pallet number), not the catalog's other despatch's.
            Dim palletNumber = CStr(_sysArgs.Db.ExecuteScalar(_sysArgs.Db.GetSqlStringCommand(
                "SELECT p.PalletNumber FROM Pallet p INNER JOIN DespatchPallet dp ON dp.PalletId = p.PalletId WHERE dp.DespatchId = " & despatchId)))
            Dim pallet = host.Kept("datasync.xml", "Pallet").Single()
            Assert.Equal(palletNumber, CStr(pallet("PalletNumber")))
            Assert.True(pallet.IsNull("OriginalPalletNumber"))
            Assert.Equal("PH1", CStr(pallet("SourceSiteCode")))
            ' Its line: the pallet's two packs of its product line, the packrun's product line of SUP1's APL-80 packed at PH1.
            Dim line = host.Kept("datasync.xml", "PalletLine").Single()
            Assert.Equal(palletNumber, CStr(line("PalletNumber")))
            Assert.Equal(2D, CDec(line("InstoreQuantity")))
            Dim packrunCode = CStr(_sysArgs.Db.ExecuteScalar(_sysArgs.Db.GetSqlStringCommand("SELECT PackrunCode FROM Packrun WHERE PackrunId = " & packrunId)))
            Dim productLine = host.Kept("datasync.xml", "ProductLine").Single()
            Assert.Equal({CStr(line("ProductLineCode")), packrunCode, "APL-80", "SUP1", "SUP1", "PH1"},
                         {"ProductLineCode", "ProductionRunCode", "ProductCode", "SupplierCode", "GrowerCode", "SiteCode"}.Select(Function(c) CStr(productLine(c))).ToArray())
            Assert.StartsWith($"{batchId}_{packrunId}_", CStr(productLine("ProductLineCode")))
            Dim run = host.Kept("datasync.xml", "ProductionRun").Single()
            Assert.Equal({packrunCode, "SUP1"}, {CStr(run("ProductionRunCode")), CStr(run("GrowerCode"))})
        End Using
    End Sub

    ''' <summary>Runs a statement of test data; its first value as an Integer (0 when it gives none).</summary>
    Private Function Scalar(ByVal sql As String) As Integer
        Dim value = _sysArgs.Db.ExecuteScalar(_sysArgs.Db.GetSqlStringCommand(sql))
        Return If(value Is Nothing OrElse IsDBNull(value), 0, CInt(value))
    End Function

    <Fact>
    Public Sub DispatchDataSyncRefusesADespatchThatDoesNotOpen()
        Using host As New StandIn()
            Registry.AppReg(_sysArgs).GardeLinWebService = host.Url
            Dim result As IMethodResult
            Using conn = _sysArgs.Db.CreateConnection()
                conn.Open()
                Dim tran = conn.BeginTransaction()
                result = New DispatchDataSync().SyncData(_sysArgs, Integer.MaxValue, tran, False)
                tran.Rollback()
            End Using

            Assert.Equal(IMethodResult.MethodResultStatus.DBError, result.Result)
            Assert.StartsWith("Error opening despatch record", result.ErrorMessage)
            Assert.False(IO.File.Exists(IO.Path.Combine(host.DataDir, "datasync.xml")))
        End Using
    End Sub

End Class
