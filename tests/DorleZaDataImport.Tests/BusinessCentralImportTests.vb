' Runs BCImport and BusinessCentral.PackagingReceiptImport against a local HTTP server that each
' test starts and stops, after the examples helpers write the server's URL and credentials into
' the catalog's settings and post records onto the server. xUnit builds one Catalog for the class
' and hands it to the constructor, so all four tests share one database and its registry. Each
' test therefore uses its own codes (EOM20, NET7, 300001, 300003) so rows don't collide. Success
' cases check the records written; wrong-password cases check that an error is reported and that
' the expected record never appears.
Imports DorleZa.ApplicationLogic.NotificationHandlers
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The Business Central imports against the stand-in (stubs/BusinessCentral), on one new catalog with the DorleZa
''' tables; the records are put on the stand-in as the examples program's bc-import puts them.
''' </summary>
Public Class BusinessCentralImportTests
    Implements IClassFixture(Of BusinessCentralImportTests.Catalog)

    ''' <summary>A new catalog with the DorleZa tables, installed once for the class.</summary>
    Public NotInheritable Class Catalog
        ''' <summary>
        ''' The catalog name gets an 8-hex-character suffix from a new GUID, so each run installs
        ''' into an empty database.
        ''' </summary>
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

        ''' <summary>
        ''' A failed install throws here, so every test in the class fails at fixture creation
        ''' instead of running against a half-built schema.
        ''' </summary>
        Public Sub New()
            Dim installed = DorleZaApplication.InstallAndRegister(App.SysArgs)
            If installed.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installed.ErrorMessage)
            NotificationRegistry.Register(App)
            App.SysArgs.AppUserId = 1
        End Sub
    End Class

    ''' <summary>
    ''' SysArgs of the shared catalog; every business object and import in these tests is built on
    ''' it, so settings written by one test remain for the next.
    ''' </summary>
    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal catalog As Catalog)
        _sysArgs = catalog.App.SysArgs
    End Sub

    ''' <summary>
    ''' Builds a BCImport limited to the named tables, adds each ImportError message to the caller's
    ''' list, runs ImportMasterData and returns the importer. The handler is attached before the
    ''' run, so an empty list after the call means no error was raised.
    ''' </summary>
    Private Function Import(ByVal errors As List(Of String), ByVal ParamArray tables() As String) As BCImport
        Dim imp As New BCImport(_sysArgs) With {.TablesToImport = tables.ToList()}
        AddHandler imp.ImportError, Sub(m) errors.Add(m)
        imp.ImportMasterData()
        Return imp
    End Function

    <Fact>
    Public Sub BcImportMakesThePaymentTermsAndTheCustomerWithItsEntityAndTerms()
        ' Port 0 lets the OS pick a free port, and bc.Url carries the chosen one; End Using stops
        ' the server before the next test.
        Using bc As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            ' Writes the server URL, user, password and company into the catalog with the same
            ' credentials the server accepts, so the import can sign in.
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, bc.Url, "dorleza", "s3cret", "Produce Co")
            DorleZaExamples.Accounting.PostToBusinessCentral(bc.Url, "dorleza", "s3cret", "Produce Co", "paymentTerms",
                New With {.code = "EOM20", .description = "20th of next month", .dueDateCalculation = "CM+20D"})
            ' C200's posting group EXPORT gets no data mapping below, which is what keeps it out
            ' of the import.
            DorleZaExamples.Accounting.PostToBusinessCentral(bc.Url, "dorleza", "s3cret", "Produce Co", "customers",
                New With {.no = "C100", .name = "Harbour Fruit", .email = "orders@harbour.test", .customerPostingGroup = "DOMESTIC", .paymentTermsCode = "EOM20"},
                New With {.no = "C200", .name = "Unmapped", .customerPostingGroup = "EXPORT"})
            ' Only DOMESTIC is mapped, so C100 qualifies and C200 does not.
            DorleZaExamples.Accounting.MakeCustomerDataMapping(_sysArgs, "DOMESTIC")
            Dim errors As New List(Of String)

            Import(errors, "PaymentTerms", "Customer")

            Assert.Empty(errors)
            Dim terms As New PaymentTerms(_sysArgs)
            Assert.Equal(IMethodResult.MethodResultStatus.Success, terms.OpenRecordByPaymentTermsCode("EOM20").Result)
            ' CM+20D is expected to become 20 days counted from end of month; the values are
            ' compared as strings so one array covers text, integer and boolean.
            Assert.Equal({"20th of next month", "20", "True"}, {terms.PaymentTermsText, CStr(terms.NumberOfDays), CStr(terms.FromEndOfMonth)})
            Dim cust As New Customer(_sysArgs)
            Assert.Equal(IMethodResult.MethodResultStatus.Success, cust.OpenRecordByCustomerCode("C100").Result)
            Assert.Equal({"Harbour Fruit", "orders@harbour.test", "C100"}, {cust.CustomerDescription, cust.Email, cust.Entity.EntityCode})
            ' C100's paymentTermsCode EOM20 must resolve to the row imported from the paymentTerms
            ' list.
            Assert.Equal(CInt(terms.ID), cust.PaymentTermsId)
            ' A customer whose posting group has no data mapping is left out.
            Assert.NotEqual(IMethodResult.MethodResultStatus.Success, New Customer(_sysArgs).OpenRecordByCustomerCode("C200").Result)
        End Using
    End Sub

    <Fact>
    Public Sub BcImportReportsARefusedTokenAndWritesNothing()
        Using bc As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            DorleZaExamples.Accounting.PostToBusinessCentral(bc.Url, "dorleza", "s3cret", "Produce Co", "paymentTerms",
                New With {.code = "NET7", .description = "7 days", .dueDateCalculation = "7D"})
            ' Records are posted with the right password first, then the settings are written with
            ' a wrong one, so the server holds data the import cannot reach.
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, bc.Url, "dorleza", "wrong", "Produce Co")
            Dim errors As New List(Of String)

            Import(errors, "PaymentTerms")

            ' Assert.Single checks that exactly one error arrived and returns it for the text
            ' check.
            Assert.Contains("Payment Terms import error", Assert.Single(errors))
            Assert.NotEqual(IMethodResult.MethodResultStatus.Success, New PaymentTerms(_sysArgs).OpenRecordByPaymentTermsCode("NET7").Result)
        End Using
    End Sub

    <Fact>
    Public Sub PackagingReceiptImportMakesTheSupplierMaterialAndReceiptOfEachLotAndNotesTheLastEntry()
        Using bc As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, bc.Url, "dorleza", "s3cret", "Produce Co")
            ' The helper's document number 300001 shows up in every expected code below:
            ' GRN300001, V300001, CTN300001.
            DorleZaExamples.Accounting.MakePackagingReceiptsToImport(_sysArgs, bc.Url, "dorleza", "s3cret", "Produce Co", "300001")

            ' Import returns a task; .Result blocks until it finishes.
            Dim result = New BusinessCentral.PackagingReceiptImport(_sysArgs, Nothing).Import().Result

            Assert.True(result.IsSuccessful, result.ErrorMessage)
            Dim receipt As New PackagingMaterialReceipt(_sysArgs)
            Dim receiptArgs As New PackagingMaterialReceipt.FilterArguments
            receiptArgs.PoNumber = "GRN300001"
            Assert.True(receipt.OpenRecordByFilterArguments(receiptArgs).IsSuccessful)
            Dim supplier As New PackagingMaterialSupplier(_sysArgs)
            Assert.True(supplier.OpenRecord(receipt.PackagingMaterialSupplierId).IsSuccessful)
            Assert.Equal({"V300001", "Carton Makers"}, {supplier.PackagingMaterialSupplierCode, supplier.PackagingMaterialSupplierDescription})
            Dim lineArgs As New PackagingMaterialReceiptMaterial.FilterArguments
            lineArgs.PackagingMaterialReceiptId = CInt(receipt.ID)
            Dim lines = DirectCast(New PackagingMaterialReceiptMaterial(_sysArgs).FetchListWithProperties(lineArgs, {"BatchNumber", "Quantity"}), DataTable)
            ' Quantities are formatted without decimals and sorted, so the check ignores line
            ' order: lot L1 holds 500 and L2 holds 250.
            Assert.Equal({"L1:500", "L2:250"}, lines.AsEnumerable().Select(Function(r) $"{r("BatchNumber")}:{CDec(r("Quantity")):0}").OrderBy(Function(x) x).ToArray())
            Dim material As New PackagingMaterial(_sysArgs)
            Dim materialArgs As New PackagingMaterial.FilterArguments
            materialArgs.PackagingMaterialCode = "CTN300001"
            Assert.True(material.OpenRecordByFilterArguments(materialArgs).IsSuccessful)
            Assert.Equal("Export carton 18kg", material.PackagingMaterialDescription)
            ' The registry keeps 300002 as the last processed entry number after the run.
            Assert.Equal(300002, Registry.AppReg(_sysArgs).BcLastProcessedPackagingReceiptEntryNo)
        End Using
    End Sub

    <Fact>
    Public Sub PackagingReceiptImportFailsWithoutWritingWhenTheTokenIsRefused()
        Using bc As New BusinessCentralStandIn.Server("http://127.0.0.1:0", "dorleza", "s3cret")
            DorleZaExamples.Accounting.MakePackagingReceiptsToImport(_sysArgs, bc.Url, "dorleza", "s3cret", "Produce Co", "300003")
            ' Receipts are placed first, then the settings get the wrong password, so the failure
            ' comes from the refused sign-in and not from missing data.
            DorleZaExamples.Accounting.UseBusinessCentral(_sysArgs, bc.Url, "dorleza", "wrong", "Produce Co")

            Dim result = New BusinessCentral.PackagingReceiptImport(_sysArgs, Nothing).Import().Result

            Assert.False(result.IsSuccessful)
            Dim receiptArgs As New PackagingMaterialReceipt.FilterArguments
            receiptArgs.PoNumber = "GRN300003"
            Assert.False(New PackagingMaterialReceipt(_sysArgs).OpenRecordByFilterArguments(receiptArgs).IsSuccessful)
        End Using
    End Sub

End Class
