' Starts GardeLinDataSyncStandIn.exe under mono as a separate process, over a temporary folder
' holding two DataSet XML files, and puts its URL into the registry before each test.
' GardeLinMasterDataProvider.GetData and SalesOrderDetailsImport.GetSalesDespatchAddress are then
' called and checked against the rows written in the fixture. The process and folder live for the
' whole class; Dispose kills the process and deletes the folder.
Imports DorleZa.ApplicationLogic.NotificationHandlers
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' 011's jobs that fetch from the GardeLin data sync WCF service (GardeLinMasterDataProvider, SalesOrderDetailsImport),
''' against its stand-in (stubs/GardeLinDataSync, run as its own process) at AppRegistry's GardeLinWebService; the stand-in
''' serves what an earlier run kept in its data folder (master data sent by a site, a dispatch synced), on a new catalog.
''' </summary>
Public Class GardeLinDataSyncImportTests
    Implements IClassFixture(Of GardeLinDataSyncImportTests.Site)

    ''' <summary>A new catalog; the stand-in started on a free port over a data folder holding a Variety row and a dispatch.</summary>
    Public NotInheritable Class Site
        Implements IDisposable
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Public ReadOnly Url As String
        ''' <summary>
        ''' A per-fixture folder name, so concurrent runs don't read each other's files.
        ''' </summary>
        Private ReadOnly _dataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "datasync-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly _process As Process

        Public Sub New()
            Dim installed = DorleZaApplication.InstallAndRegister(App.SysArgs)
            If installed.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installed.ErrorMessage)
            NotificationRegistry.Register(App)
            App.SysArgs.AppUserId = 1
            IO.Directory.CreateDirectory(_dataDir)
            Dim master As New DataSet("MasterDataSet")
            With master.Tables.Add("Variety")
                .Columns.Add("VarietyCode") : .Columns.Add("VarietyDescription") : .Columns.Add("ProduceCode")
                .Rows.Add("ROY", "Royal Gala", "APL")
            End With
            ' WriteSchema stores the table's schema in the file together with the ROY row.
            master.WriteXml(IO.Path.Combine(_dataDir, "masterdata.xml"), XmlWriteMode.WriteSchema)
            Dim synced As New DataSet("DataSyncDataSet")
            With synced.Tables.Add("Dispatch")
                .Columns.Add("DispatchNumber") : .Columns.Add("CustomerCode") : .Columns.Add("DeliveryAddressCode")
                .Rows.Add("GD1001", "FRESHCO", "FRESHCO-DC")
            End With
            synced.WriteXml(IO.Path.Combine(_dataDir, "datasync.xml"), XmlWriteMode.WriteSchema)
            ' Binds port 0 to learn a free port, then releases it so the child process can bind
            ' it.
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start() : Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port : probe.Stop()
            Url = $"http://127.0.0.1:{port}/GardeLinDataSync.svc"
            Dim exe = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GardeLinDataSyncStandIn.exe")
            ' UseShellExecute must be False for RedirectStandardOutput to work; the redirected
            ' output is read on the next line.
            _process = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" --listen http://127.0.0.1:{port} --data ""{_dataDir}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Blocks until the process prints its first line, and throws unless that line shows it
            ' is listening.
            If Not _process.StandardOutput.ReadLine().StartsWith("GardeLin data sync stand-in on") Then Throw New ApplicationException("the stand-in did not start")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Waiting for exit after Kill lets the process release the folder before it is
            ' deleted.
            _process.Kill()
            _process.WaitForExit()
            IO.Directory.Delete(_dataDir, True)
        End Sub
    End Class

    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal site As Site)
        _sysArgs = site.App.SysArgs
        ' Each test's class instance writes the fixture's URL into the registry before the test
        ' runs.
        Registry.AppReg(_sysArgs).GardeLinWebService = site.Url
    End Sub

    <Fact>
    Public Sub MasterDataProviderFetchesTheKeptRowsOfTheTablesAsked()
        Dim provider As New GardeLinMasterDataProvider()

        Dim result = provider.GetData(_sysArgs, New List(Of String) From {"Variety"})

        Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
        Dim row = provider.MasterDataSet.Tables("Variety").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"ROY", "Royal Gala", "APL"}, {CStr(row("VarietyCode")), CStr(row("VarietyDescription")), CStr(row("ProduceCode"))})
    End Sub

    <Fact>
    Public Sub MasterDataProviderAnswersTheServicesMessageForATableItDoesNotHave()
        Dim result = New GardeLinMasterDataProvider().GetData(_sysArgs, New List(Of String) From {"NoSuchTable"})

        ' An unknown table gives Failed, with the table name in the message.
        Assert.Equal(IMethodResult.MethodResultStatus.Failed, result.Result)
        Assert.Contains("NoSuchTable", result.ErrorMessage)
    End Sub

    <Fact>
    Public Sub SalesOrderDetailsImportGetsTheAddressOfASyncedDispatch()
        Assert.Equal("FRESHCO-DC", New SalesOrderDetailsImport().GetSalesDespatchAddress(_sysArgs, "GD1001"))
        ' An unknown dispatch number gives an empty string, not an error.
        Assert.Equal("", New SalesOrderDetailsImport().GetSalesDespatchAddress(_sysArgs, "GD9999"))
    End Sub

End Class
