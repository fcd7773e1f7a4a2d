' Runs the B2Be EDI export for one despatch through WinSCP over SFTP. It checks that the invoice
' file is written to a local export folder and that an identical copy reaches the server, and then
' that a wrong password returns Failure with the server's message. The shared fields set
' everything up once for the class: a script starts the server, and a new catalog is installed and
' filled with one finalised despatch whose id is kept. FormatSettings rewrites the registry and
' the B2Be format row before each export, so the password it is given is the only thing that
' changes between the two runs.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The B2Be invoice upload over SFTP (WinSCP stand-in) to the SFTP server that scripts/sftp-start runs (sshd on
''' 127.0.0.1, port SFTP_PORT or 2222, files in .sftp/files), for a finalised despatch on a new catalog.
''' </summary>
Public Class B2beEdiSftpTests

    ''' <summary>
    ''' This is the repository root, two folders up from this source file's folder, and it holds the
    ''' start script and the server's .sftp folder.
    ''' </summary>
    Private Shared ReadOnly _root As String = Path.GetFullPath(Path.Combine(SourceFolder(), "..", ".."))
    ''' <summary>
    ''' A unique temp folder per class means Single() in the test sees only this run's invoice file.
    ''' </summary>
    Private Shared ReadOnly _exportFolder As String = Path.Combine(Path.GetTempPath(), "b2be" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Private Shared _despatchId As Integer
    ''' <summary>
    ''' Shared field initialisers run in the order they are written, so _root and _exportFolder
    ''' already hold values when NewCatalogWithADespatch runs here. That call also sets _despatchId
    ''' as a side effect.
    ''' </summary>
    Private Shared ReadOnly _sysArgs As ISystemArguments = NewCatalogWithADespatch()

    <Fact>
    Public Sub TheInvoiceFileIsSavedAndSentToTheServerAndAWrongPasswordIsRefused()
        FormatSettings("dorleza-sftp")
        ' The factory returns the exporter for the B2Be format, which picks up the settings
        ' FormatSettings has just saved.
        Dim result As IMethodResult = DespatchEdiExportFactory.FetchExporterInstance(_sysArgs, EdiExportFormat.EdiExportFormatIndex.B2BeExport).ExportEdiFile(_despatchId)
        Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
        Dim saved As String = Directory.GetFiles(_exportFolder).Single()
        ' The uploaded copy is looked for under the same file name as the local one.
        Dim sent As String = Path.Combine(_root, ".sftp", "files", Path.GetFileName(saved))
        Assert.True(File.Exists(sent))
        Assert.Equal(File.ReadAllText(saved), File.ReadAllText(sent))
        ' PHB2BE1 is the facility's EdiName PH followed by the despatch ref B2BE1. The product
        ' code sent is the ExternalProductCode APL-12, not the ProductCode APL12.
        Assert.Contains("<InvoiceNumber>PHB2BE1</InvoiceNumber>", File.ReadAllText(sent))
        Assert.Contains("<PONumber>4500012345</PONumber>", File.ReadAllText(sent))
        Assert.Contains("<ProductCode>APL-12</ProductCode>", File.ReadAllText(sent))
        ' The uploaded file is deleted so that a later run's upload is not mistaken for this one.
        File.Delete(sent)

        FormatSettings("wrong")
        result = DespatchEdiExportFactory.FetchExporterInstance(_sysArgs, EdiExportFormat.EdiExportFormatIndex.B2BeExport).ExportEdiFile(_despatchId)
        ' This exporter reports Failure, not Failed, and puts its own prefix before the server's
        ' message.
        Assert.Equal(IMethodResult.MethodResultStatus.Failure, result.Result)
        Assert.Contains("Unable to upload file to server. MESSAGE - Permission denied", result.ErrorMessage)
    End Sub

    ''' <summary>The B2Be format row's url and sign-in, and the settings' WinSCP over SFTP with the server's host key.</summary>
    Private Shared Sub FormatSettings(ByVal password As String)
        With Registry.AppReg(_sysArgs)
            .UseWinSCP = True
            .UseWinSCPSftp = True
            ' WinSCP checks the server against this host key fingerprint, read from
            ' .sftp/fingerprint.
            .PurchaseOrderFTPFingerPrint = File.ReadAllText(Path.Combine(_root, ".sftp", "fingerprint")).Trim()
        End With
        Dim format As New EdiExportFormat(_sysArgs)
        format.OpenRecord(EdiExportFormat.EdiExportFormatIndex.B2BeExport).ThrowIfError()
        ' The port is SFTP_PORT when that variable is set and 2222 otherwise, since the
        ' two-argument If falls back only when the first value is Nothing.
        format.ExportUrl = "sftp://127.0.0.1:" & If(Environment.GetEnvironmentVariable("SFTP_PORT"), "2222")
        format.ExportUsername = "dorleza-sftp"
        format.ExportPassword = password
        ' The exporter saves its local copy here, and Directory.GetFiles in the test looks in this
        ' folder.
        format.ExportFolder = _exportFolder
        format.SaveRecord().ThrowIfError()
    End Sub

    ''' <summary>The server, and a new catalog with a finalised despatch of 40 cartons from facility PH1 to a customer.</summary>
    Private Shared Function NewCatalogWithADespatch() As ISystemArguments
        ' The server script must exit with 0 before anything else is built. UseShellExecute False
        ' starts bash as a child process whose exit code can be read.
        Using start = Process.Start(New ProcessStartInfo("bash", $"""{_root}/scripts/sftp-start""") With {.UseShellExecute = False})
            start.WaitForExit()
            Assert.Equal(0, start.ExitCode)
        End Using
        Directory.CreateDirectory(_exportFolder)
        ' A GUID fragment in the catalog name gives each class run its own database.
        Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=B2beTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Dim sysArgs As ISystemArguments = app.SysArgs
        DorleZaApplication.InstallAndRegister(sysArgs).ThrowIfError()
        sysArgs.AppUserId = 1
        Dim vendor As New Entity(sysArgs) With {.EntityCode = "PH1", .EntityName = "Packhouse One"}
        vendor.SaveRecord().ThrowIfError()
        Dim buyer As New Entity(sysArgs) With {.EntityCode = "ALDI", .EntityName = "ALDI DC1"}
        buyer.SaveRecord().ThrowIfError()
        ' Both addresses take the registry's default despatch address type.
        Dim addressType As Integer = Registry.AppReg(sysArgs).DefaultDespatchAddressType
        Dim vendorAddress As New EntityAddress(sysArgs) With {.EntityId = CInt(vendor.ID), .EntityAddressTypeId = addressType, .StreetRoad = "Orchard Road"}
        vendorAddress.SaveRecord().ThrowIfError()
        Dim buyerAddress As New EntityAddress(sysArgs) With {.EntityId = CInt(buyer.ID), .EntityAddressTypeId = addressType, .StreetRoad = "Distribution Drive"}
        buyerAddress.SaveRecord().ThrowIfError()
        Dim site As New Facility(sysArgs) With {.FacilityCode = "PH1", .FacilityDescription = "Packhouse One", .EntityId = CInt(vendor.ID), .EdiName = "PH"}
        site.SaveRecord().ThrowIfError()
        Dim customer As New Customer(sysArgs) With {.EntityId = CInt(buyer.ID), .CustomerCode = "ALDI", .CustomerDescription = "ALDI DC1", .ExternalCustomerCode = "ALDI-DC1"}
        customer.SaveRecord().ThrowIfError()
        Dim unitType As New OrderUnitType(sysArgs) With {.OrderUnitTypeCode = "CTN"}
        unitType.SaveRecord().ThrowIfError()
        Dim group As New ProductGroup(sysArgs) With {.ProductGroupCode = "APL", .DescriptionField = "Apples"}
        group.SaveRecord().ThrowIfError()
        Dim product As New Product(sysArgs) With {.ProductCode = "APL12", .ProductDescription = "Apples 12kg", .ExternalProductCode = "APL-12",
            .ProductGroupId = CInt(group.ID), .OrderUnitTypeId = CInt(unitType.ID), .FruitPerPack = 12, .Weight = 12D}
        product.SaveRecord().ThrowIfError()
        Dim order As New Order(sysArgs) With {.CustomerId = CInt(customer.ID), .OrderNumber = "SO1", .PoNumber = "4500012345", .OrderDate = Today}
        order.SaveRecord().ThrowIfError()
        Dim carrier As New TransportCompany(sysArgs) With {.TransportCompanyCode = "OWN", .TransportCompanyDescription = "Own truck"}
        carrier.SaveRecord().ThrowIfError()
        Dim despatch As New Despatch(sysArgs) With {.DespatchRef = "B2BE1", .DespatchDate = Today, .OrderId = CInt(order.ID), .SourceFacilityId = CInt(site.ID),
            .EntityAddressId = CInt(buyerAddress.ID), .LocalTransportCompanyId = CInt(carrier.ID), .Exported = True}
        despatch.SaveRecord().ThrowIfError()
        ' The order line ties the order, product and despatch together; 40 cartons at 18.5 make
        ' 740.
        Dim line As New OrderLine(sysArgs) With {.OrderId = CInt(order.ID), .ProductId = CInt(product.ID), .DespatchId = CInt(despatch.ID),
            .OrderUnitTypeId = CInt(unitType.ID), .Quantity = 40, .PricePerUnit = 18.5D}
        line.SaveRecord().ThrowIfError()
        ' The id is kept in the shared field for the test to export.
        _despatchId = CInt(despatch.ID)
        Return sysArgs
    End Function

    ''' <summary>
    ''' CallerFilePath fills the optional argument with the full path of the calling source file, so
    ''' the folder returned is that of this test file rather than that of the running assembly.
    ''' </summary>
    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class
