Imports System.ServiceModel
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' One hosted data service for the tests of a class: a new catalog given the Core and DorleZa tables, a copy of
''' the service's web site whose Web.config's "Primary" names that catalog, started by scripts/start-service on
''' the ports of SERVICE_PORT and SERVICE_FCGI_PORT (defaults 8080 and 9000), and stopped at the end; and the
''' stations' TCP label printer, the stand-in (stubs/LabelPrinter) on a free port, writing its jobs to LabelFolder.
''' </summary>
Public Class HostedServiceFixture
    Implements IDisposable

    Public ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(SourceFolder(), "..", ".."))
    Public ReadOnly Catalog As String = $"DorleZaSvc{Guid.NewGuid().ToString("N").Substring(0, 8)}"
    Public ReadOnly App As CoreApplication
    Public ReadOnly Url As String = $"http://127.0.0.1:{If(Environment.GetEnvironmentVariable("SERVICE_PORT"), "8080")}/"
    Public ReadOnly Service As DorleZaDataService.IPrintingService
    Public ReadOnly FacilityId As Integer
    Public ReadOnly LabelFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), $"{Catalog}labels")
    Public ReadOnly LabelPrinterPort As Integer
    Private ReadOnly _labelPrinter As Process
    Private ReadOnly _site As String = IO.Path.Combine(IO.Path.GetTempPath(), Catalog)

    Public Sub New()
        App = New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog={Catalog};User ID=sa;Password=sa", False)
        Dim installed As IMethodResult = DorleZaApplication.InstallAndRegister(App.SysArgs)
        If installed.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installed.ErrorMessage)
        DorleZa.ApplicationLogic.NotificationHandlers.NotificationRegistry.Register(App)
        App.SysArgs.AppUserId = 1
        ' Rows that the service writes are read here as the service reads them, without the session cache.
        Application.SessionCache.DisableCache(App.SysArgs)
        ' A facility whose packer numbers its pallets and packs, the user's default facility.
        FacilityId = NewFacilityWithPacker(App.SysArgs)
        ' The user is the service's, admin (1): the user settings below are read under its id (none without it).
        App.AppUserId = 1
        Registry.UserReg(App.SysArgs).UserDefaultFacilityId = FacilityId
        ' The label printer, and the settings that send pack labels to it as a StarNet batch print service.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        LabelPrinterPort = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        IO.Directory.CreateDirectory(LabelFolder)
        Dim exe As String = IO.Path.Combine(Root, "stubs", "LabelPrinter", "bin", "Debug", "net48", "LabelPrinter.exe")
        _labelPrinter = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" 127.0.0.1:{LabelPrinterPort} ""{LabelFolder}""") With {.UseShellExecute = False})
        Registry.AppReg(App.SysArgs).EnableTcpIpPrinting = True
        Registry.ComputerReg(App.SysArgs).BatchPrintServiceIpAddress = "127.0.0.1"
        Registry.ComputerReg(App.SysArgs).BatchPrintServicePort = LabelPrinterPort.ToString()
        ' The site as it stands, but for the catalog its Web.config names.
        Dim src As String = IO.Path.Combine(Root, "017_DorleZaDataService", "src")
        IO.Directory.CreateDirectory(_site)
        For Each f In IO.Directory.GetFiles(src).Where(Function(n) n.EndsWith(".svc") OrElse n.EndsWith(".asmx"))
            IO.File.Copy(f, IO.Path.Combine(_site, IO.Path.GetFileName(f)))
        Next
        IO.File.WriteAllText(IO.Path.Combine(_site, "Web.config"),
            IO.File.ReadAllText(IO.Path.Combine(src, "Web.config")).Replace("Initial Catalog=DorleZa;", $"Initial Catalog={Catalog};"))
        Dim start As New ProcessStartInfo("bash", $"""{Root}/scripts/start-service""") With {.UseShellExecute = False}
        start.EnvironmentVariables("SERVICE_SITE") = _site
        start.EnvironmentVariables("SERVICE_BUILD") = IO.Path.Combine(src, "bin", "Debug", "net48")
        Using p = Process.Start(start)
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New ApplicationException("scripts/start-service failed")
        End Using
        Dim binding As New BasicHttpBinding With {.SendTimeout = TimeSpan.FromMinutes(3), .ReceiveTimeout = TimeSpan.FromMinutes(3),
            .MaxReceivedMessageSize = 16000000}
        Service = New ChannelFactory(Of DorleZaDataService.IPrintingService)(binding, Url & "PrintingService.svc").CreateChannel()
    End Sub

    ''' <summary>A facility PH1 with its packer P1, which numbers its pallets and packs; answers the facility's id.</summary>
    Public Shared Function NewFacilityWithPacker(sysArgs As ISystemArguments) As Integer
        Dim packer As New Packer(sysArgs) With {.PackerCode = "P1", .PackerDescription = "Line One", .PackerPackingCode = "12",
            .NextUniquePackNumber = 1, .NextUniquePalletNumber = 1, .BatchCreationRuleId = BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting}
        Succeeded(packer.SaveRecord())
        Dim site As New Facility(sysArgs) With {.FacilityCode = "PH1", .FacilityDescription = "Packhouse One", .PackerId = CInt(packer.ID)}
        Succeeded(site.SaveRecord())
        Return CInt(site.ID)
    End Function

    Public Shared Sub Succeeded(result As IMethodResult)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException($"{result.Result}: {result.ErrorMessage}{result.ToValidationString()}")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("bash", $"-c ""kill $(cat '{Root}/logs/service/fastcgi.pid' '{Root}/logs/service/nginx.pid')""").WaitForExit()
        IO.Directory.Delete(_site, True)
        _labelPrinter.Kill()
        _labelPrinter.WaitForExit()
        If IO.Directory.Exists(LabelFolder) Then IO.Directory.Delete(LabelFolder, True)
    End Sub

    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class
