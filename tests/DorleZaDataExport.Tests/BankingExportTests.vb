Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The banking file as the examples program exports it (BankingExportFactory.GetExporterInstance, ExportData), on
''' a new catalog of the SQL Server stand-in (127.0.0.1:1433) whose payment lines come from dbo.vw_ExportPaymentLines.
''' </summary>
Public Class BankingExportTests

    <Fact>
    Public Sub APaymentInvoiceGoesIntoTheAnzFileAndIsMarkedExportedAndAGrowerWithoutABankAccountIsRefused()
        Dim sysArgs = CatalogWithTwoGrowers("001")
        Dim folder = Path.Combine(Path.GetTempPath(), $"banking{Guid.NewGuid():N}")
        Directory.CreateDirectory(folder)
        Registry.AppReg(sysArgs).BankingExportFormatId = 1
        Registry.AppReg(sysArgs).BankingExportFilePath = folder

        Dim invoice As New PaymentInvoice(sysArgs)
        invoice.OpenRecordByFilterArguments(New PaymentInvoice.FilterArguments With {.InvoiceNumber = "INV-G1"}).ThrowIfError()
        Dim result = BankingExportFactory.GetExporterInstance(sysArgs).ExportData(Payments(invoice))

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        invoice.OpenRecord(CInt(invoice.ID)).ThrowIfError()
        Assert.True(invoice.ExportedToBanking)
        Dim lines = File.ReadAllLines(Path.Combine(folder, invoice.ExportedFile))
        ' The paying account in the header, the grower's account and 1000.00 in cents with the invoice number as
        ' reference, and the footer's total, count and hash of branch and account.
        Assert.Equal(3, lines.Length)
        Assert.StartsWith("1,,,,010123012345600,,", lines(0))
        Assert.StartsWith("2,0204560654321001,50,100000,Grower One,INV-G1,", lines(1))
        Assert.Equal("3,100000,1,04560654321", lines(2))

        ' A grower with no bank account stops the export before a file is written.
        invoice.OpenRecordByFilterArguments(New PaymentInvoice.FilterArguments With {.InvoiceNumber = "INV-G2"}).ThrowIfError()
        result = BankingExportFactory.GetExporterInstance(sysArgs).ExportData(Payments(invoice))
        Assert.False(result.IsSuccessful)
        Assert.StartsWith("Account name not set for grower Grower Two.", result.ErrorMessage)
        Assert.Single(Directory.GetFiles(folder))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ABnzFileRefusesAGrowerAccountWithAMissingPartAndStillChecksThePayingAccount()
        Dim sysArgs = CatalogWithTwoGrowers("")
        Dim folder = Path.Combine(Path.GetTempPath(), $"banking{Guid.NewGuid():N}")
        Directory.CreateDirectory(folder)
        Registry.AppReg(sysArgs).BankingExportFormatId = 2
        Registry.AppReg(sysArgs).BankingExportFilePath = folder

        ' Grower One's account has no suffix: no file is written and the invoice stays unexported.
        Dim invoice As New PaymentInvoice(sysArgs)
        invoice.OpenRecordByFilterArguments(New PaymentInvoice.FilterArguments With {.InvoiceNumber = "INV-G1"}).ThrowIfError()
        Dim result = BankingExportFactory.GetExporterInstance(sysArgs).ExportData(Payments(invoice))
        Assert.False(result.IsSuccessful)
        Assert.StartsWith("Incomplete bank details for grower Grower One.", result.ErrorMessage)
        Assert.Empty(Directory.GetFiles(folder))
        invoice.OpenRecord(CInt(invoice.ID)).ThrowIfError()
        Assert.False(invoice.ExportedToBanking)

        ' A complete grower account paid from a pool code without a suffix is refused the same way.
        sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand("UPDATE [dbo].[EntityBankAccount] SET [Suffix] = '001'"))
        sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand("UPDATE [dbo].[OnlineBankingCode] SET [Suffix] = ''"))
        result = BankingExportFactory.GetExporterInstance(sysArgs).ExportData(Payments(invoice))
        Assert.False(result.IsSuccessful)
        Assert.StartsWith("Incomplete bank details for grower Grower One.", result.ErrorMessage)
        Assert.Empty(Directory.GetFiles(folder))
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>A new catalog with growers G1 (an account with the given suffix) and G2 (none), each with an invoice of 1000.00 in pool POOL1, paid from GROW.</summary>
    Private Shared Function CatalogWithTwoGrowers(ByVal growerOneSuffix As String) As ISystemArguments
        Dim app As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=BankingTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Dim sysArgs As ISystemArguments = app.SysArgs
        DorleZaApplication.InstallAndRegister(sysArgs).ThrowIfError()
        sysArgs.AppUserId = 1
        For Each statement In {
            "INSERT INTO [dbo].[Entity] ([EntityCode], [EntityName], [EntityTypeId]) VALUES ('G1', 'Grower One', 1), ('G2', 'Grower Two', 1)",
            "INSERT INTO [dbo].[Supplier] ([EntityId], [SupplierCode], [SupplierDescription]) SELECT [EntityId], [EntityCode], [EntityName] FROM [dbo].[Entity]",
            $"INSERT INTO [dbo].[EntityBankAccount] ([EntityId], [Bank], [Branch], [AccountNo], [Suffix], [AccountName]) SELECT [EntityId], '02', '0456', '0654321', '{growerOneSuffix}', 'Grower One' FROM [dbo].[Entity] WHERE [EntityCode] = 'G1'",
            "INSERT INTO [dbo].[OnlineBankingCode] ([BankingCode], [OriginatorName], [OtherPartyReferenceEnumId], [Bank], [Branch], [AccountNo], [Suffix]) VALUES ('GROW', 'Packhouse Ltd', 5, '01', '0123', '0123456', '00')",
            "INSERT INTO [dbo].[PaymentPool] ([PaymentPoolCode], [OnlineBankingCodeId]) SELECT 'POOL1', [OnlineBankingCodeId] FROM [dbo].[OnlineBankingCode]",
            "INSERT INTO [dbo].[PaymentInvoice] ([PaymentPoolId], [SupplierId], [InvoiceNumber], [InvoiceDate]) SELECT p.[PaymentPoolId], s.[SupplierId], 'INV-' + s.[SupplierCode], '20261210' FROM [dbo].[PaymentPool] p, [dbo].[Supplier] s",
            "INSERT INTO [dbo].[PaymentInvoiceLine] ([PaymentInvoiceId], [Quantity], [Rate], [Total]) SELECT [PaymentInvoiceId], 100, 10, 1000 FROM [dbo].[PaymentInvoice]"}
            sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand(statement))
        Next
        Return sysArgs
    End Function

    ''' <summary>The rows the payment invoice screen hands on: the invoice's id and supplier.</summary>
    Private Shared Function Payments(ByVal invoice As PaymentInvoice) As DataTable
        Dim table As New DataTable()
        table.Columns.Add("ID", GetType(Integer))
        table.Columns.Add("SupplierId", GetType(Integer))
        table.Rows.Add(CInt(invoice.ID), invoice.SupplierId)
        Return table
    End Function

End Class
