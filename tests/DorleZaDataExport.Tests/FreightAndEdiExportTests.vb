Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport
Imports DorleZaExamples
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' 010's freight, ASN, amendment, stock-on-hand and port container EDI exports as the examples program's commands run them
''' (examples/FreightExports.vb, each on a despatch or stock it makes), on one new catalog with the examples' master records:
''' files in a temporary folder, posts to stubs/EdiPost (in process), mail to the mail sink of scripts/smtp-start
''' (SMTP_PORT or 2525, messages in .smtp/mail/new), the amendment to the sshd of scripts/sftp-start (SFTP_PORT or 2222).
''' Each error path runs the export's entry point again on the command's despatch.
''' </summary>
Public Class FreightAndEdiExportTests
    Implements IClassFixture(Of FreightAndEdiExportTests.Catalog)

    ''' <summary>
    ''' CallerFilePath gives this source file's folder, tests/DorleZaDataExport.Tests, so two levels
    ''' up is the root that holds scripts, .smtp and .sftp.
    ''' </summary>
    Private Shared ReadOnly _root As String = Path.GetFullPath(Path.Combine(SourceFolder(), "..", ".."))
    Private Shared ReadOnly _smtpPort As String = If(Environment.GetEnvironmentVariable("SMTP_PORT"), "2525")

    ''' <summary>A new catalog with the DorleZa tables and master.sql's records, admin signed in, the mail sink and SFTP server running.</summary>
    Public NotInheritable Class Catalog
        ''' <summary>
        ''' The random eight hex characters give each run a new catalog, so no earlier run's
        ''' despatches or settings are found.
        ''' </summary>
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=FreightEdi{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

        Public Sub New()
            ' Both scripts must exit with 0 before anything is installed; if either fails, the
            ' fixture's constructor throws and every fact in the class fails with it.
            For Each script In {"smtp-start", "sftp-start"}
                Using start = Process.Start(New ProcessStartInfo("bash", $"""{_root}/scripts/{script}""") With {.UseShellExecute = False})
                    start.WaitForExit()
                    Assert.Equal(0, start.ExitCode)
                End Using
            Next
            ' Signed in as the examples program is: the mail goes out from the user's address.
            Assert.True(App.Login("admin", "admin", False))
            ' ThrowIfError turns a failed install or record load into an exception, so a
            ' half-built catalog never reaches the facts.
            DorleZaApplication.InstallAndRegister(App.SysArgs).ThrowIfError()
            ExampleRecords.Master(App.SysArgs, ExampleFiles.DataFolder())
        End Sub
    End Class

    Private ReadOnly _sysArgs As ISystemArguments
    ''' <summary>
    ''' Because each fact gets a new instance, each gets its own folder name, and
    ''' Directory.GetFiles(_folder).Single() sees only that fact's file.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "freightedi" & Guid.NewGuid().ToString("N").Substring(0, 8))

    ''' <summary>
    ''' xUnit passes the same Catalog to every instance, so all facts share one database and its
    ''' settings.
    ''' </summary>
    Public Sub New(ByVal catalog As Catalog)
        _sysArgs = catalog.App.SysArgs
    End Sub

    <Fact>
    Public Sub NorreroWritesPostsAndMailsTheManifestAndADespatchWithoutPacksHasNoData()
        ' Port 0 leaves the choice of port to the system; the command is given receiver.Url rather
        ' than a fixed address.
        Using receiver As New EdiPostStandIn.Server("http://127.0.0.1:0")
            Assert.Equal(0, FreightExportExamples.NorreroEdiExport(_sysArgs, {_folder, receiver.Url, _smtpPort}))
            ' The despatch is opened after the command has run, so flags such as
            ' ConsignmentRequiresUpdate are read as the export saved them.
            Dim despatch As Despatch = LastDespatch("NOR")
            Dim manifest As String = File.ReadAllText(Directory.GetFiles(_folder).Single())
            Assert.Contains($"<ConsignmentNo>FF{despatch.DespatchRef}</ConsignmentNo>", manifest)
            Assert.Contains("<Items>4</Items>", manifest)
            Assert.Contains("<Total Units=""WEIGHT"">74.0000</Total>", manifest)
            Assert.Contains($"<MessageID>FF{despatch.DespatchRef}</MessageID>", receiver.Posts.Single())
            Dim mail As String = MailTo("bookings@carrier.test", despatch.DespatchRef)
            Assert.Contains($"Subject: Consignment Note - {despatch.DespatchRef} - Customer - Freight Co Markets", mail)
            Assert.True(despatch.ConsignmentRequiresUpdate)
        End Using

        ' A despatch with no packs makes the Norrero exporter return its no-data message rather
        ' than write a file.
        Dim result As IMethodResult = New NorreroEdiExport(_sysArgs).ExportEdiFile(New FreightEdiExportArgs With {.despatchID = EmptyDespatch()}, FreightEdiExportArgs.ViewIndex.Despatch)
        Assert.Equal("No data found for export.", result.ErrorMessage)
    End Sub

    <Fact>
    Public Sub DalnonexWritesAndMailsTheOrderAndRefusesAnExportedDespatch()
        Assert.Equal(0, FreightExportExamples.DalnonexEdiExport(_sysArgs, {_folder, _smtpPort}))
        Dim despatch As Despatch = LastDespatch("DAL")
        Dim order As String = File.ReadAllText(Directory.GetFiles(_folder).Single())
        Assert.Contains($"<ordernumber>{despatch.DespatchRef}</ordernumber>", order)
        Assert.Contains("<productcode>APL-80C</productcode>", order)
        Assert.Contains("<quantity>4</quantity>", order)
        Assert.Contains("filename=""Inwards-" & despatch.DespatchRef, MailTo("orders@dalnonex.test", despatch.DespatchRef))
        Assert.True(despatch.ConsignmentRequiresUpdate)

        ' The despatch was just exported by the command, so running the exporter on it again is
        ' refused, and the reason is returned under the exporter's own error prefix.
        Dim result As IMethodResult = New DalnonexEdiExporter(_sysArgs, FreightEdiExportFormat.FreightEdiExportFormatIndex.DalnoNexAuckland).ExportEdiFile(
            New FreightEdiExportArgs With {.despatchID = CInt(despatch.ID)}, FreightEdiExportArgs.ViewIndex.Despatch)
        Assert.Equal("Error exporting freight EDI: Cannot EDI despatch - the despatch has already been exported.", result.ErrorMessage)
    End Sub

    <Fact>
    Public Sub ZenrolorWritesTheFreightCsvAndNeedsTheOrganisationAddressCode()
        Assert.Equal(0, FreightExportExamples.ZenrolorEdiExport(_sysArgs, {_folder}))
        Dim despatch As Despatch = LastDespatch("ZEN")
        Dim lines As String() = File.ReadAllLines(Directory.GetFiles(_folder).Single())
        ' lines(0) is the header row, so lines(1) is the first data row; in it the text fields are
        ' quoted and the counts 4 and 1 are bare, as DataTableToCSV writes them.
        Assert.StartsWith("""FCPAY"",", lines(1))
        Assert.Contains($",""{despatch.DespatchRef}"",""PO{despatch.DespatchRef}"",""PH01"",", lines(1))
        Assert.Contains(",""FC01"",""40"",""Market Street"",""Otahuhu"",""Auckland"",4,1,""FRUIT"",", lines(1))
        Assert.True(despatch.ConsignmentRequiresUpdate)

        ' Blanking the code makes the exporter refuse before it reads any despatch data, so the
        ' already exported despatch is reused here.
        Registry.AppReg(_sysArgs).OrganisationAddressCode = ""
        Dim result As IMethodResult = New ZenrolorEdiExporter(_sysArgs).ExportEdiFile(New FreightEdiExportArgs With {.despatchID = CInt(despatch.ID)}, FreightEdiExportArgs.ViewIndex.Despatch)
        Assert.Equal("Organisation Address Code not set please set in application settings", result.ErrorMessage)
    End Sub

    <Fact>
    Public Sub TheTrueCommerceAsnIsSavedAndPostedAndAnUnfinalisedDespatchIsRefused()
        Using receiver As New EdiPostStandIn.Server("http://127.0.0.1:0")
            Assert.Equal(0, FreightExportExamples.TrueCommerceAsnExport(_sysArgs, {_folder, receiver.Url}))
            Dim despatch As Despatch = LastDespatch("ASN")
            Dim asn As String = File.ReadAllText(Directory.GetFiles(_folder).Single())
            Assert.Contains($"<PO>PO{despatch.DespatchRef}</PO>", asn)
            Assert.Contains("<ofCartonsShipped>4</ofCartonsShipped>", asn)
            Assert.Contains("<QuantityShipped>4</QuantityShipped>", asn)
            Assert.Contains("<GTIN>9421000000019</GTIN>", asn)
            Assert.Contains($"<Invoice>{despatch.DespatchRef}</Invoice>", receiver.Posts.Single())

            ' Setting Exported back to 0 makes the ASN exporter treat the same despatch as
            ' unfinalised, which produces the refusal the fact checks.
            Using cmd = _sysArgs.Db.GetSqlStringCommand("UPDATE [dbo].[Despatch] SET [Exported] = 0 WHERE [DespatchID] = @Id")
                _sysArgs.Db.AddInParameter(cmd, "Id", DbType.Int32, CInt(despatch.ID))
                _sysArgs.Db.ExecuteNonQuery(cmd)
            End Using
            Dim result As IMethodResult = DespatchASNExportFactory.FetchExporterInstance(_sysArgs, EdiExportFormat.EdiExportFormatIndex.TrueCommerceExport).ExportASNFile(CInt(despatch.ID))
            Assert.Equal("Despatch must be finalised before exporting.", result.ErrorMessage)
        End Using
    End Sub

    <Fact>
    Public Sub ThePurchaseOrderAmendmentIsSavedAndSentAndNeedsAnExportFolder()
        ' The server's fingerprint is read from .sftp/fingerprint under the root and passed to the
        ' command with the user name, the password and the save folder.
        Dim fingerprint As String = File.ReadAllText(Path.Combine(_root, ".sftp", "fingerprint")).Trim()
        Dim url As String = "sftp://127.0.0.1:" & If(Environment.GetEnvironmentVariable("SFTP_PORT"), "2222")
        Assert.Equal(0, FreightExportExamples.B2bePoaExport(_sysArgs, {url, "dorleza-sftp", "dorleza-sftp", fingerprint, _folder}))
        Dim despatch As Despatch = LastDespatch("POA")
        Dim saved As String = Directory.GetFiles(_folder).Single()
        ' The server keeps uploads under .sftp/files by their own name, so matching the saved
        ' file's name and text shows that the same bytes were sent.
        Dim sent As String = Path.Combine(_root, ".sftp", "files", Path.GetFileName(saved))
        Assert.Equal(File.ReadAllText(saved), File.ReadAllText(sent))
        Assert.Contains($"<PONumber>PO{despatch.DespatchRef}</PONumber>", File.ReadAllText(sent))
        Assert.Contains("<InternalProductCode>APL-80C</InternalProductCode>", File.ReadAllText(sent))
        Assert.Equal(1, despatch.EdiVersionNumber)
        Assert.True(despatch.ConsignmentRequiresUpdate)
        ' Deleting the uploaded copy leaves the server folder without this run's file.
        File.Delete(sent)

        Dim format As New EdiExportFormat(_sysArgs)
        format.OpenRecord(EdiExportFormat.EdiExportFormatIndex.B2BeExport).ThrowIfError()
        ' The empty folder is saved to the format record, so it stays for any later fact that
        ' exports through B2Be.
        format.ExportFolder = ""
        format.SaveRecord().ThrowIfError()
        Dim result As IMethodResult = DespatchPOAExportFactory.FetchExporterInstance(_sysArgs, EdiExportFormat.EdiExportFormatIndex.B2BeExport).ExportPOAFile(CInt(despatch.ID))
        Assert.Equal("Please set the B2Be export file path", result.ErrorMessage)
    End Sub

    <Fact>
    Public Sub TheStockOnHandFileHasAPalletLineAndNoStockWritesNone()
        Assert.Equal(0, FreightExportExamples.SohEdiExport(_sysArgs, {"2", _folder}))
        Dim lines As String() = File.ReadAllLines(Directory.GetFiles(_folder).Single())
        Assert.Equal("Packhouse,PickDate,PackDate,GrowerCode,GrowerDescription,PalletNumber,Class,Size,Count,Packs,PackType,Material,Pool,Packrun", lines(0))
        ' The last line is the pallet's line: two dates of two, two and four digits, a pallet
        ' number of 88 followed by ten digits, and empty fields where the pallet has no pack type
        ' or pool.
        Assert.Matches("^FRT,\d\d/\d\d/\d{4},\d\d/\d\d/\d{4},SUP2,Hillside Growers Ltd,88\d{10},EXP,80,80,4,,APL-80C,,R2001$", lines.Last())

        ' An empty DataTable gives the exporter no rows, so it writes no file and returns its
        ' no-data message.
        Dim result As IMethodResult = StockOnHandEDIExportFactory.FetchExporterInstance(_sysArgs, 1).ExportEDIFile(1, New DataTable(), _folder)
        Assert.Equal("No data returned for export.", result.ErrorMessage)
    End Sub

    <Fact>
    Public Sub TheContainerMessageIsMailedAndNeedsTheSenderOrganisation()
        Assert.Equal(0, FreightExportExamples.PortVgmEdi(_sysArgs, {_smtpPort}))
        Dim despatch As Despatch = LastDespatch("VGM")
        Dim mail As String = MailTo("vgm@port.test", despatch.DespatchRef)
        ' The mail's last part starts at its final "filename=". The attachment body follows the
        ' first blank line, in either line-ending style, and runs up to the first '-' of the MIME
        ' boundary. No '-' occurs in base64, so the cut keeps the whole body, which is then
        ' decoded as UTF-8.
        Dim message As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(mail.Substring(mail.LastIndexOf("filename=")).Split({vbLf & vbLf, vbCrLf & vbCrLf}, 2, StringSplitOptions.None)(1).Split("-"c)(0)))
        Assert.Contains("<Number>MSKU1234565</Number>", message)
        Assert.Contains("<VerifiedGrossMass>24000.000</VerifiedGrossMass>", message)
        Assert.Contains("<LineOperator>OCL</LineOperator>", message)

        Registry.AppReg(_sysArgs).SenderOrganisation = ""
        Dim errMsg As String = ""
        ' CreateAndSendEDI reports failure by returning False and gives its reason through errMsg,
        ' which is passed by reference.
        Assert.False(New PortEDIExportHelper(_sysArgs).CreateAndSendEDI(CInt(despatch.ID), errMsg))
        Assert.Equal("Sender Organisation is not set in Settings.", errMsg)
    End Sub

    ''' <summary>The last despatch whose reference starts with the command's prefix, as saved.</summary>
    Private Function LastDespatch(ByVal prefix As String) As Despatch
        Dim id As Integer
        ' MAX takes the newest despatch whose reference starts with the prefix, so a command run
        ' twice still resolves to its latest despatch.
        Using cmd = _sysArgs.Db.GetSqlStringCommand("SELECT MAX([DespatchID]) FROM [dbo].[Despatch] WHERE [DespatchRef] LIKE @Prefix")
            _sysArgs.Db.AddInParameter(cmd, "Prefix", DbType.String, prefix & "%")
            ' When no reference matches, MAX gives DBNull and CInt throws, so the fact fails here
            ' rather than opening record 0.
            id = CInt(_sysArgs.Db.ExecuteScalar(cmd))
        End Using
        Dim despatch As New Despatch(_sysArgs)
        despatch.OpenRecord(id).ThrowIfError()
        Return despatch
    End Function

    ''' <summary>A despatch with no pallets or packs.</summary>
    Private Function EmptyDespatch() As Integer
        ' Only DespatchRef is set, so the despatch has no pallets or packs. SCOPE_IDENTITY is cast
        ' to INT so the scalar converts directly, and each call adds another row named EMPTY.
        Return CInt(_sysArgs.Db.ExecuteScalar(_sysArgs.Db.GetSqlStringCommand("INSERT INTO [dbo].[Despatch] ([DespatchRef]) VALUES ('EMPTY'); SELECT CAST(SCOPE_IDENTITY() AS INT)")))
    End Function

    ''' <summary>The message the mail sink kept for the address that names the despatch.</summary>
    Private Function MailTo(ByVal address As String, ByVal despatchRef As String) As String
        ' Single throws when no message or more than one message names both the address and the
        ' reference, so each despatch reference must appear in exactly one message to that
        ' address.
        Return Directory.GetFiles(Path.Combine(_root, ".smtp", "mail", "new")).Select(Function(f) File.ReadAllText(f)).
            Single(Function(m) m.Contains("To: " & address) AndAlso m.Contains(despatchRef))
    End Function

    ''' <summary>
    ''' The compiler fills the path argument with this source file's path, so the result does not
    ''' depend on the folder the tests run from.
    ''' </summary>
    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class
