Imports System.ServiceModel
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' The data service as scripts/start-service hosts it, called as the packing stations call it: SOAP 1.1
''' over basicHttpBinding, against the SQL Server stand-in that scripts/test provides.
''' </summary>
Public Class HostedServiceTests

    <Fact>
    Public Sub TheHostedServiceServesWsdlAndAnswersSoapCallsFromItsDatabase()
        Dim root As String = IO.Path.GetFullPath(IO.Path.Combine(SourceFolder(), "..", ".."))
        ' The service's own catalog (its Web.config's "Primary") holds the setting that the call reads.
        Dim coreApp As New CoreApplication("Data Source=127.0.0.1,1433;Initial Catalog=DorleZa;User ID=sa;Password=sa", False)
        DorleZa.BusinessObjects.Registry.AppReg(coreApp.SysArgs).UseAllocatedPalletStatus = True
        Try
            Using start = Process.Start(New ProcessStartInfo("bash", $"""{root}/scripts/start-service""") With {.UseShellExecute = False})
                start.WaitForExit()
                Assert.Equal(0, start.ExitCode)
            End Using
            Using web As New Net.WebClient
                Assert.Contains("<wsdl:operation name=""GetServerDateTime"">", web.DownloadString("http://127.0.0.1:8080/PrintingService.svc?wsdl"))
            End Using
            Dim binding As New BasicHttpBinding With {.SendTimeout = TimeSpan.FromMinutes(3), .ReceiveTimeout = TimeSpan.FromMinutes(3)}
            Dim service = New ChannelFactory(Of DorleZaDataService.IPrintingService)(binding, "http://127.0.0.1:8080/PrintingService.svc").CreateChannel()
            Assert.Equal("True", service.IsServiceAvaliable())
            Assert.InRange(service.GetServerDateTime(), Now.AddMinutes(-5), Now.AddMinutes(5))
            Assert.Equal("True", service.GetUseAllocatedPalletStatusSetting())
        Finally
            DorleZa.BusinessObjects.Registry.AppReg(coreApp.SysArgs).UseAllocatedPalletStatus = False
            Process.Start("bash", $"-c ""kill $(cat '{root}/logs/service/fastcgi.pid' '{root}/logs/service/nginx.pid')""").WaitForExit()
        End Try
    End Sub

    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class
