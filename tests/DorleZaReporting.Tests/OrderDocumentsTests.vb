' Tests the order and despatch documents of the examples program against one catalog and one local
' mail sink, both shared by every test in the class. OrderDocumentsDatabase starts the sink with
' scripts/smtp-start, creates and installs the catalog as the logged-in admin, and exposes
' SysArgs, the repository Root and a Scalar helper for one-off SQL. OrderDocumentsTests receives
' it through IClassFixture and drives the examples' commands or ReportHelper directly. It reads
' results from files a command writes, from its captured console output, or from mail files that
' appeared in the sink's folder during the test. Rows inserted by one test stay in the shared
' catalog for the others.
Imports System.IO
Imports System.Text.RegularExpressions
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting
Imports DorleZaExamples
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' A new catalog on the SQL Server stand-in with the DorleZa tables, set up once for the class as the examples program
''' sets up its own (admin logged in), and the mail sink that scripts/smtp-start runs (127.0.0.1, port SMTP_PORT or
''' 2525, each message kept in .smtp/mail/new).
''' </summary>
Public Class OrderDocumentsDatabase

    ''' <summary>
    ''' CallerFilePath supplies the compile-time path of this source file, so Root is two folders
    ''' above its folder, where scripts and .smtp are looked up.
    ''' </summary>
    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(SourceFolder(), "..", ".."))
    Public ReadOnly SysArgs As ISystemArguments

    Public Sub New()
        ' The script runs through bash without the shell and must exit with 0 before any catalog
        ' is created. xUnit builds this fixture once for the whole test class.
        Using start = Process.Start(New ProcessStartInfo("bash", $"""{Root}/scripts/smtp-start""") With {.UseShellExecute = False})
            start.WaitForExit()
            Assert.Equal(0, start.ExitCode)
        End Using
        Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=OrderDocs{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        ' The login comes first and its success is asserted, so a failed login stops the fixture
        ' before any table is installed.
        Assert.True(app.Login("admin", "admin", False))
        DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
        SysArgs = app.SysArgs
    End Sub

    ''' <summary>Runs a statement of the test's own, @id the given id; returns the first column of the first row.</summary>
    Public Function Scalar(ByVal sql As String, ByVal id As Integer) As Object
        ' The caller's SQL refers to @id and may hold several statements. The tests pass an INSERT
        ' or UPDATE followed by a SELECT, and the first value of the first row is returned.
        Using cmd = SysArgs.Db.GetSqlStringCommand(sql)
            SysArgs.Db.AddInParameter(cmd, "id", DbType.Int32, id)
            Return SysArgs.Db.ExecuteScalar(cmd)
        End Using
    End Function

    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class

''' <summary>
''' 016's order and despatch documents that only the DorleZa screens call, each through its entry point as the examples
''' program's command (examples/OrderDocuments.vb) calls it, on the rows the command makes.
''' </summary>
Public Class OrderDocumentsTests
    Implements IClassFixture(Of OrderDocumentsDatabase)

    Private ReadOnly _db As OrderDocumentsDatabase
    Private ReadOnly _sysArgs As ISystemArguments
    ''' <summary>
    ''' Each test gets its own folder, because xUnit creates a new instance of the class for each
    ''' test. The example commands write their text files into it.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "orderdocs" & Guid.NewGuid().ToString("N").Substring(0, 8))

    Public Sub New(ByVal db As OrderDocumentsDatabase)
        _db = db
        _sysArgs = db.SysArgs
    End Sub

    <Fact>
    Public Sub EachDespatchDocumentArrivesByMailWithItsPdf()
        ' Files already in the sink's new-mail folder are recorded first, so only messages sent
        ' during this test are read.
        Dim mailbox As String = Path.Combine(_db.Root, ".smtp", "mail", "new")
        Dim before As String() = If(Directory.Exists(mailbox), Directory.GetFiles(mailbox), {})
        ' The command gets the sink's host and port, with the port defaulting to 2525 as in the
        ' start script, and must return exit code 0.
        Assert.Equal(0, OrderDocuments.EmailDocuments(_sysArgs, {"127.0.0.1", If(Environment.GetEnvironmentVariable("SMTP_PORT"), "2525")}))

        ' Only messages from the office sender are kept. Each is keyed by recipient plus its
        ' subject cut at the first space that is followed by D or O and a digit, which drops the
        ' trailing reference. ToDictionary throws on a repeated key, so each document may reach
        ' each recipient only once.
        Dim attachments = Directory.GetFiles(mailbox).Except(before).Select(Function(f) File.ReadAllText(f)).
            Where(Function(m) m.Contains("From: office@dorleza.test")).
            ToDictionary(Function(m) Regex.Match(m, "^To: (.*?)\r?$", RegexOptions.Multiline).Groups(1).Value & " " & Regex.Match(m, "^Subject: (.*?) [DO]\d", RegexOptions.Multiline).Groups(1).Value, Function(m) Attachment(m))
        ' Ordinal sorting fixes the order of the five expected keys whatever order the mail
        ' arrived in. The consignment note goes to two recipients.
        Assert.Equal({"freight@dorleza.test Consignment Note -", "orders@freshmarket.test Bill of Lading -", "orders@freshmarket.test Consignment Note -",
                      "orders@freshmarket.test DeliveryDocket", "sales@dorleza.test Order Summary"}, attachments.Keys.OrderBy(Function(k) k, StringComparer.Ordinal))
        ' Every decoded attachment must begin with the PDF header.
        Assert.All(attachments.Values, Sub(pdf) Assert.StartsWith("%PDF", pdf))
        Assert.Contains("Market Road", attachments("freight@dorleza.test Consignment Note -"))
        Assert.Contains("Apples 12.5 kg", attachments("sales@dorleza.test Order Summary"))
    End Sub

    <Fact>
    Public Sub AConsignmentNoteOfADespatchWithoutPalletsIsNotMailed()
        Dim despatch As New Despatch(_sysArgs)
        ' The example's customer despatch has no pallets, so the consignment note is refused
        ' before any mail is sent.
        despatch.OpenRecord(Documents.CustomerDespatch(_sysArgs)).ThrowIfError()
        Dim result As IMethodResult = ReportHelper.EmailConsignmentNote(_sysArgs, despatch, False)
        ' The refusal comes back as an IMethodResult, not as an exception, with a status asking
        ' for the user to be told.
        Assert.Equal(IMethodResult.MethodResultStatus.UnsuccessfulTellUser, result.Result)
        Assert.Equal("Despatch is empty, cannot email consignment note.", result.ErrorMessage)
    End Sub

    <Fact>
    Public Sub TheOrderConfirmationsSummaryAndPickTicketShowTheOrderLineAndShipTo()
        ' Printed captures the command's console lines and asserts exit code 0. The summary, pick
        ' ticket and confirmation are then read from files it wrote into this test's folder.
        Dim output = Printed(Function() OrderDocuments.OrderDocumentsCommand(_sysArgs, {_folder}))
        Assert.Contains("Apples 12.5 kg, 6, 24.00, 75.0", output)
        Dim summary As String = File.ReadAllText(Path.Combine(_folder, "order-summary.txt"))
        Assert.Contains("Apples 12.5 kg" & vbTab & "6.0000", summary)
        Assert.Contains("Number of Orders:" & vbTab & "1" & vbTab & "Number of Order Lines:" & vbTab & "1", summary)
        Assert.Contains(File.ReadAllLines(Path.Combine(_folder, "pick-ticket.txt")), Function(l) l.Trim() = "12 Market Road")
        ' 6 at 24.00 comes to 144.00, the figure a line of the sale confirmation must end with.
        Assert.Contains(File.ReadAllLines(Path.Combine(_folder, "sale-confirmation.txt")), Function(l) l.EndsWith("144.00"))
    End Sub

    <Fact>
    Public Sub ADespatchWithoutPacksHasNoPickTicket()
        ' The despatch gets no packs, and its OrderID is the -1 passed through @id. The batch
        ' returns the new identity.
        Dim despatchId = CInt(_db.Scalar("INSERT INTO [dbo].[Despatch] (DespatchRef, OrderID) VALUES ('EMPTY', @id); SELECT CAST(SCOPE_IDENTITY() AS INT)", -1))
        ' For a despatch with no packs, CreatePickTicketReport returns Nothing rather than an
        ' empty report.
        Assert.Null(ReportHelper.CreatePickTicketReport(_sysArgs, despatchId))
    End Sub

    <Fact>
    Public Sub ADespatchWithoutPickTicketCommentsHasAPickTicketToTheShipTo()
        Dim despatchId As Integer = Documents.CustomerDespatch(_sysArgs)
        ' With the comments cleared, the pick ticket must still build and carry the ship-to street
        ' line.
        _db.Scalar("UPDATE [dbo].[Despatch] SET PickTicketComments = NULL WHERE DespatchID = @id", despatchId)
        Dim pickTicket = ReportHelper.CreatePickTicketReport(_sysArgs, despatchId)
        Using ms As New MemoryStream()
            pickTicket.ExportToText(ms)
            Assert.Contains("12 Market Road", Text.Encoding.UTF8.GetString(ms.ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub TheExportDocumentsShowTheShipmentAndTheDeclarationItsMarket()
        Dim output = Printed(Function() OrderDocuments.ExportDocuments(_sysArgs, {_folder}))
        ' The shipment line must be a G followed by digits, then 0.075 with either decimal
        ' separator so the culture does not matter, then a number starting with 9.
        Assert.Contains(output, Function(l) Regex.IsMatch(l, "^G\d+, 0[.,]075, 9\d+$"))
        Dim billOfLading As String = File.ReadAllText(Path.Combine(_folder, "bill-of-lading.txt"))
        Assert.Contains("6" & vbTab & "________" & vbTab & "Apples 12.5 kg carton", billOfLading)
        Assert.Contains("Keep at 1 C", billOfLading)
        Dim certificate As String() = File.ReadAllLines(Path.Combine(_folder, "heat-treatment-certificate.txt"))
        Assert.Contains("Vessel/Voyage:" & vbTab & "Southern Star SS042", certificate)
        Assert.Contains("MSCU 123456-7" & vbTab & "S-998877", certificate)
        Dim declaration As String = File.ReadAllText(Path.Combine(_folder, "declaration-of-conformity.txt"))
        Assert.Contains("EXPORT Apples   FOR: Southern Star   PORT OF: Napier", declaration)
        Assert.Contains("Countries for which product is cleared:" & vbTab & "Japan", declaration)
    End Sub

    <Fact>
    Public Sub NoDeclarationOfConformityForAnOrderInspectedTooLongBefore()
        ' This is set on the shared SysArgs before the declaration is requested, so the seven-day
        ' limit applies to it.
        Registry.AppReg(_sysArgs).InspectionDays = "7"
        Dim despatchId As Integer = Documents.CustomerDespatch(_sysArgs)
        ' The inspection falls nine days before the order date, past the seven allowed. The batch
        ' updates the despatch's order and then returns that order's id.
        Dim orderId = CInt(_db.Scalar("UPDATE [dbo].[Order] SET OrderDate = '20260310', InspectionDate = '20260301' WHERE OrderID = (SELECT OrderID FROM [dbo].[Despatch] WHERE DespatchID = @id); SELECT OrderID FROM [dbo].[Despatch] WHERE DespatchID = @id", despatchId))
        ' The refusal is a plain Exception whose message names the day limit taken from the
        ' registry.
        Dim refused = Assert.Throws(Of Exception)(Function() ReportHelper.CreateDorrotiaDeclarationOfConformity(_sysArgs, orderId))
        Assert.Equal("Unable to produce DOC. The inspection date is older than 7 days. Please reinspect the order first.", refused.Message)
    End Sub

    <Fact>
    Public Sub TheInventoryReportCountsEachGrowersPacksAndThePortalOnlyTheGrantedGrowers()
        Dim output = Printed(Function() OrderDocuments.ProductInventoryReport(_sysArgs, {_folder}))
        ' FindIndex gives -1 when there is no portal header, and that fails the positive check
        ' too. The full report's lines come before the header and the portal's lines after it, and
        ' the output is shown on failure.
        Dim portal As Integer = output.FindIndex(Function(l) l.StartsWith("web portal user"))
        Assert.True(portal > 0, String.Join(vbLf, output))
        ' Lines starting with RG80 are reduced to the text after their first comma and space,
        ' which is the grower and its pack count. The full report lists two growers, with 4 and 3
        ' packs; the portal lists only the grower with 4.
        Assert.Equal({"Hillside Orchards, 4", "Riverbank Fruit, 3"}, output.Take(portal).Where(Function(l) l.StartsWith("RG80")).Select(Function(l) l.Substring(l.IndexOf(", ") + 2)).OrderBy(Function(l) l))
        Assert.Equal({"Hillside Orchards, 4"}, output.Skip(portal).Where(Function(l) l.StartsWith("RG80")).Select(Function(l) l.Substring(l.IndexOf(", ") + 2)))
    End Sub

    <Fact>
    Public Sub ThePortalGivesNoInventoryReportWithoutAUsersSecurity()
        ' An empty user string and no security object give Nothing instead of a report.
        Assert.Null(WebPortalReportHelper.GetInventoryReport(_sysArgs, New vw_ProductInventoryList.FilterArguments, "", Nothing, Functionality.FunctionalityIndex.Inventory))
    End Sub

    ''' <summary>The lines a command prints (exit code 0) while it runs.</summary>
    Private Shared Function Printed(ByVal command As Func(Of Integer)) As List(Of String)
        ' The current writer is saved and restored in Finally, so console output goes back to it
        ' even when the command throws or its exit-code assert fails.
        Dim console As TextWriter = System.Console.Out
        Using writer As New StringWriter()
            System.Console.SetOut(writer)
            Try
                Assert.Equal(0, command())
            Finally
                System.Console.SetOut(console)
            End Try
            ' Lines are split on both line endings with empty ones dropped. Unlike the report
            ' exports, they are not trimmed.
            Return writer.ToString().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).ToList()
        End Using
    End Function

    ''' <summary>The text of a message's (base64) attachment.</summary>
    Private Shared Function Attachment(ByVal message As String) As String
        ' Matches the first filename header, any further header lines, the blank line, and then
        ' the run of base64 characters and line breaks after it.
        Dim part As Match = Regex.Match(message, "filename=""[^""]+""(?:\r?\n[^\r\n]+)*\r?\n\r?\n(?<data>[A-Za-z0-9+/=\r\n]+)", RegexOptions.IgnoreCase)
        ' Line breaks are removed before base64 decoding. The bytes are turned into a string with
        ' code page 28591 so the PDF header and its text can be searched.
        Return Text.Encoding.GetEncoding(28591).GetString(Convert.FromBase64String(Regex.Replace(part.Groups("data").Value, "\s", "")))
    End Function

End Class
