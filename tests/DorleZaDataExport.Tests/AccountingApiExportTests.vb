' Runs the accounting exports end to end against local HTTP servers that keep what they receive,
' on one freshly installed database that every test in the class shares. Each test points the
' registry at its own server's URL, builds source documents through DorleZaExamples.Accounting and
' runs one export. It then reads back both what the server got and the source record, to check
' that the record was marked exported. Refusal behaves differently per exporter: MyobAdvanceExport
' throws, BusinessCentralExport returns Failed, and AlratraDataExport returns a status other than
' Complete with the service's message.
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic.NotificationHandlers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The accounting exports that post to an outside ledger, each against its stand-in in stubs/, on one new catalog
''' with the DorleZa tables; the data is the examples program's (examples/Accounting.vb).
''' </summary>
Public Class AccountingApiExportTests
    Implements IClassFixture(Of AccountingApiExportTests.Catalog)

    ''' <summary>A new catalog with the DorleZa tables, installed once for the class.</summary>
    Public NotInheritable Class Catalog
        ''' <summary>
        ''' The Initial Catalog name ends in eight hex characters of a new GUID, so each run
        ''' installs into a catalog of its own.
        ''' </summary>
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

        ''' <summary>
        ''' The DorleZa schema is installed first, and anything but Success throws with the
        ''' install's message, so no test runs on a failed install. Notification handlers are
        ''' registered only after that, and user 1 becomes the acting user for every later save.
        ''' </summary>
        Public Sub New()
            Dim installed = DorleZaApplication.InstallAndRegister(App.SysArgs)
            If installed.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installed.ErrorMessage)
            NotificationRegistry.Register(App)
            App.SysArgs.AppUserId = 1
        End Sub
    End Class

    ''' <summary>
    ''' These are the shared catalog's system arguments, passed to every registry read, business
    ''' object and export in the tests.
    ''' </summary>
    Private ReadOnly _sysArgs As ISystemArguments

    ''' <summary>
    ''' Through IClassFixture, xUnit builds the Catalog once and passes the same instance to each
    ''' test's constructor, so all tests write to one database. Each test uses its own document
    ''' number (100001, 200001 and so on) to keep its records apart.
    ''' </summary>
    Public Sub New(ByVal catalog As Catalog)
        _sysArgs = catalog.App.SysArgs
    End Sub

    ''' <summary>
    ''' Writes the URL, sign-in, company and branch into the registry settings that
    ''' MyobAdvanceExport uses. The user name and company match what the test's server is started
    ''' with, so only the password decides whether sign-in succeeds.
    ''' </summary>
    Private Sub UseMyob(ByVal url As String, ByVal password As String)
        With Registry.AppReg(_sysArgs)
            .AccountingAPIUrl = url
            .AccountingAPIUserName = "exporter"
            .AccountingAPIPassword = password
            .AccountingAPICompany = "Packhouse"
            .MYOBBranch = "MAIN"
        End With
    End Sub

    <Fact>
    Public Sub MyobAdvanceExportPutsEachSalesInvoiceWithItsLinesAndTaxTotals()
        ' The server is given port 0 and the test reads the address to use back from ledger.Url.
        ' Using shuts the server down even when an assert fails.
        Using ledger As New MyobAdvancedStandIn.Server("http://127.0.0.1:0", "exporter", "pw", "Packhouse")
            UseMyob(ledger.Url, "pw")
            ' SalesInvoiceLinesToExport turns the invoice made for 100001 into the rows that
            ' Export takes.
            Dim rows = DorleZaExamples.Accounting.SalesInvoiceLinesToExport(_sysArgs, DorleZaExamples.Accounting.MakeSalesInvoice(_sysArgs, "100001"))

            Dim result = New DorleZa.DataExport.MyobAdvanceExport(_sysArgs).Export(rows)

            ' Exports report Successful, which is a different member of MethodResultStatus from
            ' the Success returned by OpenRecord and the install, so the two must not be swapped
            ' in these asserts.
            Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
            Dim inv = ledger.Records("Invoice").Single()
            ' The reference, customer and customer order all carry the number passed to
            ' MakeSalesInvoice, and each field is read through its "value" wrapper.
            Assert.Equal({"S100001/1", "FC100001", "PO-100001"}, {"ReferenceNbr", "Customer", "CustomerOrder"}.Select(Function(k) CStr(inv(k)("value"))).ToArray())
            ' There are two detail lines in order, 125 on a PACK line and 120 on a KG line, so the
            ' 15% tax on the first works out to 125 × 0.15 = 18.75.
            Assert.Equal({125D, 120D}, inv("Details").Select(Function(d) CDec(d("Amount")("value"))).ToArray())
            Assert.Equal({"PACK", "KG"}, inv("Details").Select(Function(d) CStr(d("UOM")("value"))).ToArray())
            Assert.Equal("4100001", CStr(inv("Details")(0)("Account")("value")))
            ' GST 15% on the tray line only; the bin line goes into the GST-free total.
            Assert.Equal({18.75D, 0D}, inv("TaxDetails").Select(Function(t) CDec(t("TaxAmount")("value"))).ToArray())
            Assert.Equal(120D, CDec(inv("TaxDetails")(1)("TaxableAmount")("value")))
        End Using
    End Sub

    <Fact>
    Public Sub MyobAdvanceExportStopsWhenTheLedgerRefusesTheSignIn()
        Using ledger As New MyobAdvancedStandIn.Server("http://127.0.0.1:0", "exporter", "pw", "Packhouse")
            UseMyob(ledger.Url, "wrong")
            Dim rows = DorleZaExamples.Accounting.SalesInvoiceLinesToExport(_sysArgs, DorleZaExamples.Accounting.MakeSalesInvoice(_sysArgs, "100002"))

            ' A refused sign-in comes out of Export as an HttpRequestException instead of a failed
            ' result, and the empty Invoice records show nothing reached the ledger.
            Assert.Throws(Of Net.Http.HttpRequestException)(Function() New DorleZa.DataExport.MyobAdvanceExport(_sysArgs).Export(rows))
            Assert.Empty(ledger.Records("Invoice"))
        End Using
    End Sub

    <Fact>
    Public Sub BusinessCentralExportPostsEachSalesInvoiceAsATransactionAndMarksItExported()
        ' UseBusinessCentral stores the URL, credentials and company name, and the server files
        ' its records under that same company name.
        Using ledger As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, ledger.Url, "dorleza", "s3cret", "Produce Co")
            Dim invoiceId = DorleZaExamples.Accounting.MakeSalesInvoice(_sysArgs, "200001")

            Dim result = New DorleZa.DataExport.BusinessCentralExport(_sysArgs).Export(DorleZaExamples.Accounting.SalesInvoiceLinesToExport(_sysArgs, invoiceId))

            Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
            ' Each document arrives as one integrationTransactions record: its type names the
            ' document kind and its payload holds the document as a JSON string, hence the second
            ' parse.
            Dim sent = ledger.Records("Produce Co", "integrationTransactions").Single()
            Assert.Equal("Sales Document", CStr(sent("type")))
            Dim doc = Newtonsoft.Json.Linq.JObject.Parse(CStr(sent("payload")))
            Assert.Equal({"S200001/1", "FC200001", "PO-200001"}, {"documentNumber", "sellToCustomerNumber", "externalDocumentNumber"}.Select(Function(k) CStr(doc(k))).ToArray())
            ' Sales line numbers step by 10000 from 10000, one per exported line.
            Assert.Equal({"10000", "20000"}, doc("salesLines").Select(Function(l) CStr(l("lineNumber"))).ToArray())
            Assert.Equal({"41000", "41000"}, doc("salesLines").Select(Function(l) CStr(l("number"))).ToArray())
            ' Reopening the invoice from the database shows that Export wrote back both the
            ' invoice's Exported flag and its despatch's SentToAccounts flag.
            Dim inv As New SalesInvoice(_sysArgs)
            Assert.Equal(IMethodResult.MethodResultStatus.Success, inv.OpenRecord(invoiceId).Result)
            Assert.True(inv.Exported)
            Assert.True(inv.Despatch.SentToAccounts)
        End Using
    End Sub

    <Fact>
    Public Sub BusinessCentralExportPostsASalesCreditAsACreditMemoAndMarksItExported()
        Using ledger As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, ledger.Url, "dorleza", "s3cret", "Produce Co")
            Dim creditId = DorleZaExamples.Accounting.MakeSalesCredit(_sysArgs, DorleZaExamples.Accounting.MakeSalesInvoice(_sysArgs, "200003"), "200003")
            ' The accounting export's row of a credit note: its id, of type 2.
            Dim rows As New DataTable()
            rows.Columns.Add("Id", GetType(Integer))
            rows.Columns.Add("TypeId", GetType(Integer))
            rows.Rows.Add(creditId, 2)

            ' The same Export entry point takes every document kind here, and the TypeId in each
            ' row chooses what is sent: a credit memo for 2, and later in the file purchase
            ' invoices for 5 and 4.
            Dim result = New DorleZa.DataExport.BusinessCentralExport(_sysArgs).Export(rows)

            Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
            Dim sent = ledger.Records("Produce Co", "integrationTransactions").Single()
            Assert.Equal("Sales Document", CStr(sent("type")))
            Dim doc = Newtonsoft.Json.Linq.JObject.Parse(CStr(sent("payload")))
            ' The posting date is today formatted as yyyy-MM-dd, so the test relies on the credit
            ' being made and exported on the day it runs.
            Assert.Equal({"Credit Memo", "C200003", "FC200003", Today.ToString("yyyy-MM-dd")},
                         {"documentType", "documentNumber", "sellToCustomerNumber", "postingDate"}.Select(Function(k) CStr(doc(k))).ToArray())
            Dim line = doc("salesLines").Single()
            Assert.Equal({"10000", "41100", "TRAY200003 - Apples tray"}, {"lineNumber", "number", "description"}.Select(Function(k) CStr(line(k))).ToArray())
            ' There is one line of 2 trays at 12.5 each, 25 in all.
            Assert.Equal({12.5D, 2D}, {CDec(line("unitPrice")), CDec(line("quantity"))})
            Dim credit As New CreditNote(_sysArgs)
            Assert.Equal(IMethodResult.MethodResultStatus.Success, credit.OpenRecord(creditId).Result)
            Assert.True(credit.Exported)
        End Using
    End Sub

    <Fact>
    Public Sub BusinessCentralExportPostsAGrowerPaymentInvoiceAsAPurchaseInvoiceAndMarksItExported()
        Using ledger As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, ledger.Url, "dorleza", "s3cret", "Produce Co")
            Dim invoiceId = DorleZaExamples.Accounting.MakeGrowerInvoice(_sysArgs, "200004")
            ' The accounting export's row of a grower payment invoice: its id, of type 5.
            Dim rows As New DataTable()
            rows.Columns.Add("Id", GetType(Integer))
            rows.Columns.Add("TypeId", GetType(Integer))
            rows.Rows.Add(invoiceId, 5)

            Dim result = New DorleZa.DataExport.BusinessCentralExport(_sysArgs).Export(rows)

            Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
            Dim sent = ledger.Records("Produce Co", "integrationTransactions").Single()
            Assert.Equal("Purchase Document", CStr(sent("type")))
            Dim doc = Newtonsoft.Json.Linq.JObject.Parse(CStr(sent("payload")))
            Assert.Equal({"Invoice", "GPP200004", "GR200004", Today.ToString("yyyy-MM-dd")},
                         {"documentType", "documentNumber", "buyFromVendorNumber", "documentDate"}.Select(Function(k) CStr(doc(k))).ToArray())
            ' The grower has no GL code, so the line takes the grower payment GL code.
            Dim line = doc("purchaseLines").Single()
            Assert.Equal({"10000", "50000", " - Export - Count 36", "Unit"},
                         {"lineNumber", "number", "description", "unitOfMeasureCode"}.Select(Function(k) CStr(line(k))).ToArray())
            ' 100 units at 2.5 make a line of 250.
            Assert.Equal({2.5D, 100D}, {CDec(line("directUnitCost")), CDec(line("quantity"))})
            Dim invoice As New PaymentInvoice(_sysArgs)
            Assert.Equal(IMethodResult.MethodResultStatus.Success, invoice.OpenRecord(invoiceId).Result)
            Assert.True(invoice.Exported)
        End Using
    End Sub

    <Fact>
    Public Sub BusinessCentralExportPostsAPurchaseOrderWithItsCostAsAPurchaseInvoiceAndMarksItExported()
        Using ledger As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, ledger.Url, "dorleza", "s3cret", "Produce Co")
            Dim orderId = DorleZaExamples.Accounting.MakePurchaseOrder(_sysArgs, "200005")
            ' The accounting export's row of a purchase order: its id, of type 4.
            Dim rows As New DataTable()
            rows.Columns.Add("Id", GetType(Integer))
            rows.Columns.Add("TypeId", GetType(Integer))
            rows.Rows.Add(orderId, 4)

            Dim result = New DorleZa.DataExport.BusinessCentralExport(_sysArgs).Export(rows)

            Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
            Dim sent = ledger.Records("Produce Co", "integrationTransactions").Single()
            Assert.Equal("Purchase Document", CStr(sent("type")))
            Dim doc = Newtonsoft.Json.Linq.JObject.Parse(CStr(sent("payload")))
            ' The document number is the order number PO200005 with a "PO " prefix.
            Assert.Equal({"Invoice", "PO PO200005", "GR200005", "PF200005", Today.ToString("yyyy-MM-dd")},
                         {"documentType", "documentNumber", "buyFromVendorNumber", "locationCode", "documentDate"}.Select(Function(k) CStr(doc(k))).ToArray())
            ' The product line (the grower has no GL code: the grower payment GL code), then the sundry cost at minus its rate.
            Assert.Equal({"10000", "20000"}, doc("purchaseLines").Select(Function(l) CStr(l("lineNumber"))).ToArray())
            Assert.Equal({"50000", "61000"}, doc("purchaseLines").Select(Function(l) CStr(l("number"))).ToArray())
            Assert.Equal({" - Export - Count 36", "FRT200005 - Freight"}, doc("purchaseLines").Select(Function(l) CStr(l("description"))).ToArray())
            Assert.Equal({"Kgs", "Bin"}, doc("purchaseLines").Select(Function(l) CStr(l("unitOfMeasureCode"))).ToArray())
            ' The product line is 3.2 × 50 Kgs = 160 and the freight line is −15 × 2 bins = −30,
            ' so the invoice nets 130.
            Assert.Equal({3.2D, -15D}, doc("purchaseLines").Select(Function(l) CDec(l("directUnitCost"))).ToArray())
            Assert.Equal({50D, 2D}, doc("purchaseLines").Select(Function(l) CDec(l("quantity"))).ToArray())
            Dim order As New PurchaseOrder(_sysArgs)
            Assert.Equal(IMethodResult.MethodResultStatus.Success, order.OpenRecord(orderId).Result)
            Assert.True(order.Exported)
        End Using
    End Sub

    <Fact>
    Public Sub BusinessCentralPackagingConsumptionPostsAManualAdjustmentAsAnItemJournalAndMarksItExported()
        Using ledger As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, ledger.Url, "dorleza", "s3cret", "Produce Co")
            Dim transactionId = DorleZaExamples.Accounting.MakePackagingAdjustment(_sysArgs, "200006")

            ' The date passed is one day before today, which is the day MakePackagingAdjustment
            ' records the adjustment.
            Dim result = New DorleZa.DataExport.BusinessCentralExport(_sysArgs).ExportPackagingConsumption(Today.AddDays(-1))

            Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
            Dim sent = ledger.Records("Produce Co", "integrationTransactions").Single()
            Assert.Equal("Item Journal", CStr(sent("type")))
            Dim line = Newtonsoft.Json.Linq.JObject.Parse(CStr(sent("payload")))("itemjournalLines").Single()
            ' -5 in stock: a negative adjustment of 5 of the material at its facility, at its cost per item.
            Assert.Equal({"CTN200006", "PS200006", "Negative Adjmt.", Today.ToString("yyyy-MM-dd")},
                         {"itemNo", "locationCode", "entryType", "postingDate"}.Select(Function(k) CStr(line(k))).ToArray())
            ' The quantity is sent as a positive 5, with the direction carried by entryType; the
            ' unit cost is 1.2 per item.
            Assert.Equal({5D, 1.2D}, {CDec(line("quantity")), CDec(line("unitCost"))})
            Dim transaction As New TransPackagingMaterialInventory(_sysArgs)
            Assert.Equal(IMethodResult.MethodResultStatus.Success, transaction.OpenRecord(transactionId).Result)
            Assert.True(transaction.Exported)
        End Using
    End Sub

    <Fact>
    Public Sub BusinessCentralProductInventoryPostsDebitAndCreditLinesAsARecurringJournal()
        Using ledger As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, ledger.Url, "dorleza", "s3cret", "Produce Co")
            Dim rows As New DataTable()
            For Each column In {"GLCode", "CreditGLCode", "ProductGroupDescription", "SubVarietyCode", "AccountingBranchCode"}
                rows.Columns.Add(column, GetType(String))
            Next
            rows.Columns.Add("amount", GetType(Decimal))
            ' There is one inventory row of 1250.5, between GL code 13100 and credit code 13150.
            rows.Rows.Add("13100", "13150", "Apples", "ROYGAL", "HB", 1250.5D)

            ' In an en-GB user's culture (TranslationUtil sets the thread's), whose times are 24-hour: the job writes its
            ' export time as d/M/yyyy h:mm:ss tt whatever the culture, which the registry reads back.
            Dim result As IMethodResult
            ' The thread's culture is saved and restored in Finally, so a failing export cannot
            ' leave en-GB set on the test thread for later tests.
            Dim culture = Threading.Thread.CurrentThread.CurrentCulture
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
            Try
                result = New DorleZa.DataExport.BusinessCentralExport(_sysArgs).ExportProductInventory(rows)
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try

            Assert.True(result.Result = IMethodResult.MethodResultStatus.Successful, result.ErrorMessage)
            Dim sent = ledger.Records("Produce Co", "integrationTransactions").Single()
            Assert.Equal("Rec G/L Journal", CStr(sent("type")))
            Dim lines = Newtonsoft.Json.Linq.JObject.Parse(CStr(sent("payload")))("journalLines")
            Assert.Equal({"10000", "20000"}, lines.Select(Function(l) CStr(l("lineNumber"))).ToArray())
            Assert.Equal({"13100", "13150"}, lines.Select(Function(l) CStr(l("accountNumber"))).ToArray())
            ' Each row becomes a pair of journal lines: the amount on GLCode and its negative on
            ' CreditGLCode, so the journal sums to zero.
            Assert.Equal({1250.5D, -1250.5D}, lines.Select(Function(l) CDec(l("amount"))).ToArray())
            ' Only the date of LatestBCInventoryExport is compared, because its time is that of
            ' the run.
            Assert.Equal(Today, Registry.AppReg(_sysArgs).LatestBCInventoryExport.Date)
        End Using
    End Sub

    <Fact>
    Public Sub BusinessCentralExportFailsAndMarksNothingWhenTheTokenIsRefused()
        Using ledger As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            ' The credentials differ from the server's only in the secret.
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, ledger.Url, "dorleza", "wrong", "Produce Co")
            Dim invoiceId = DorleZaExamples.Accounting.MakeSalesInvoice(_sysArgs, "200002")

            Dim result = New DorleZa.DataExport.BusinessCentralExport(_sysArgs).Export(DorleZaExamples.Accounting.SalesInvoiceLinesToExport(_sysArgs, invoiceId))

            ' Unlike MyobAdvanceExport, a refused token comes back here as a Failed result rather
            ' than as an exception.
            Assert.Equal(IMethodResult.MethodResultStatus.Failed, result.Result)
            Assert.Empty(ledger.Records("Produce Co", "integrationTransactions"))
            Dim inv As New SalesInvoice(_sysArgs)
            Assert.Equal(IMethodResult.MethodResultStatus.Success, inv.OpenRecord(invoiceId).Result)
            ' Reopening the invoice shows the failed export left it unmarked.
            Assert.False(inv.Exported)
        End Using
    End Sub

    <Fact>
    Public Sub AlratraUploadSendsTheTraysFileItWroteToTheArchive()
        Using alratra As New AlratraUploadStandIn.Server("http://127.0.0.1:0", "packhouse", "pw")
            ' A fresh temp folder per test means the single file found later is the one this
            ' upload archived.
            Dim archive = IO.Path.Combine(IO.Path.GetTempPath(), "alratra-" & Guid.NewGuid().ToString("N"))
            ' UseAlratra stores the service URL, login, archive folder and packer code 400001.
            ' AlratraPacks then adds packs for that packer, whose pack date the expected row gives
            ' as today.
            DorleZaExamples.Accounting.UseAlratra(_sysArgs, alratra.Url, "packhouse", "pw", archive, "400001")
            DorleZaExamples.Accounting.AlratraPacks(_sysArgs, "400001")

            ' The window runs from seven days ago to today, which takes in the packs made today.
            Dim result = New DorleZa.DataExport.AlratraDataExport(_sysArgs).UploadData(Today.AddDays(-7), Today)

            ' This exporter reports Complete rather than Successful.
            Assert.True(result.Result = IMethodResult.MethodResultStatus.Complete, result.ErrorMessage)
            Dim sent = alratra.Files.Single()
            ' The uploaded name holds AICPKR_A, two digits and PK400001, then digit groups of
            ' eight and six, and ends in .csv.
            Assert.Matches("^AICPKR_A\d\dPK400001_\d{8}_\d{6}\.csv$", sent.Key)
            Dim archived = IO.Directory.GetFiles(archive).Single()
            ' Text decodes the uploaded bytes, and the archived copy must match them exactly.
            Assert.Equal(IO.File.ReadAllText(archived), AlratraUploadStandIn.Server.Text(sent.Value))
            ' The upload is split on both CRLF and LF with empty entries dropped, so the two
            ' expected rows match whatever line ending or trailing newline the file uses.
            Dim season As New Season(_sysArgs)
            ' The season is opened from the registry's AlratraSeasonId only to get the
            ' AlratraSeason value that the first CSV column must hold.
            Assert.Equal(IMethodResult.MethodResultStatus.Success, season.OpenRecord(Registry.AppReg(_sysArgs).AlratraSeasonId).Result)
            ' The header, then the three packs' trays of the day, grower, product and growing method.
            Assert.Equal({"season,packercode,grower,variety,growmethod,packdate,size,class,trays",
                          $"{season.AlratraSeason},PK400001,GR400001,V400001,M400001,{Today:dd/MM/yyyy},33,C1,3"},
                         AlratraUploadStandIn.Server.Text(sent.Value).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        End Using
    End Sub

    <Fact>
    Public Sub AlratraUploadFailsWithTheServicesMessageWhenTheLoginIsRefused()
        Using alratra As New AlratraUploadStandIn.Server("http://127.0.0.1:0", "packhouse", "pw")
            Dim archive = IO.Path.Combine(IO.Path.GetTempPath(), "alratra-" & Guid.NewGuid().ToString("N"))
            ' Only the password differs from the server's. No packs are made for packer 400002,
            ' yet the expected message shows the login is still attempted.
            DorleZaExamples.Accounting.UseAlratra(_sysArgs, alratra.Url, "packhouse", "wrong", archive, "400002")

            Dim result = New DorleZa.DataExport.AlratraDataExport(_sysArgs).UploadData(Today.AddDays(-7), Today)

            ' A failure is checked as any status but Complete, and the message must carry the
            ' service's "Login failed" text.
            Assert.NotEqual(IMethodResult.MethodResultStatus.Complete, result.Result)
            Assert.Contains("Login failed", result.ErrorMessage)
            ' Nothing was uploaded.
            Assert.Empty(alratra.Files)
        End Using
    End Sub

End Class
