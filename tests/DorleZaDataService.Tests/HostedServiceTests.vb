Imports System.ServiceModel
Imports Xunit

''' <summary>
''' The data service as scripts/start-service hosts it, called as the packing stations call it: SOAP 1.1
''' over basicHttpBinding, against the SQL Server stand-in that scripts/test provides.
''' </summary>
Partial Public Class HostedServiceTests
    Implements IClassFixture(Of HostedServiceFixture)

    Private ReadOnly _host As HostedServiceFixture

    Public Sub New(host As HostedServiceFixture)
        _host = host
    End Sub

    <Fact>
    Public Sub TheHostedServiceServesWsdlAndAnswersSoapCallsFromItsDatabase()
        ' The service's own catalog (its Web.config's "Primary") holds the setting that the call reads.
        DorleZa.BusinessObjects.Registry.AppReg(_host.App.SysArgs).UseAllocatedPalletStatus = True
        Try
            Using web As New Net.WebClient
                Assert.Contains("<wsdl:operation name=""GetServerDateTime"">", web.DownloadString(_host.Url & "PrintingService.svc?wsdl"))
            End Using
            Dim service = _host.Service
            Assert.Equal("True", service.IsServiceAvaliable())
            Assert.InRange(service.GetServerDateTime(), Now.AddMinutes(-5), Now.AddMinutes(5))
            Assert.Equal("True", service.GetUseAllocatedPalletStatusSetting())
        Finally
            DorleZa.BusinessObjects.Registry.AppReg(_host.App.SysArgs).UseAllocatedPalletStatus = False
        End Try
    End Sub

End Class
