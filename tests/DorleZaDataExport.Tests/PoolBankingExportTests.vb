Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' A pool's payment invoice in the ASB banking file (format 3), as the example banking-export writes it, on a new
''' catalog with the examples' records (master.sql: invoice GP-1001 of pool POOL1, paid from online banking code GROW).
''' </summary>
Public Class PoolBankingExportTests

    <Fact>
    Public Sub APoolsInvoiceGoesIntoTheAsbFileAndAPoolCodeWithoutAnOriginatorNameIsRefusedByName()
        Dim app As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=BankingTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        Dim sysArgs = app.SysArgs
        DorleZaApplication.InstallAndRegister(sysArgs).ThrowIfError()
        sysArgs.AppUserId = 1
        DorleZaExamples.ExampleRecords.Master(sysArgs, ExampleFiles.DataFolder())
        Dim folder = Path.Combine(Path.GetTempPath(), $"banking{Guid.NewGuid():N}")

        Assert.Equal(0, DorleZaExamples.ExportExamples.BankingExport(sysArgs, {"3", folder, "GP-1001"}))
        Dim invoice As New PaymentInvoice(sysArgs)
        invoice.OpenRecordByFilterArguments(New PaymentInvoice.FilterArguments With {.InvoiceNumber = "GP-1001"}).ThrowIfError()
        Assert.True(invoice.ExportedToBanking)
        ' The pool's account and name, 850.00 in cents, the pool and grower codes, the invoice and the grower's account.
        Dim line As String = File.ReadAllLines(Path.Combine(folder, invoice.ExportedFile)).Single()
        Assert.StartsWith("Packhouse Ltd,", line)
        Assert.Contains(",010123012345600,85000,POOL1,SUP1,GP-1001,0204560654321001,", line)

        ' An invoice of a second pool, paid from its own code GROW2, carries that code's account and name, not the first invoice's.
        For Each statement In {
            "INSERT INTO [dbo].[OnlineBankingCode] ([BankingCode], [OriginatorName], [OtherPartyCodeEnumId], [OtherPartyReferenceEnumId], [OtherPartyParticularsEnumId], [Bank], [Branch], [AccountNo], [Suffix], [AccountName]) VALUES ('GROW2', 'Packhouse Two', 1, 5, 3, '03', '0200', '7654321', '01', 'Packhouse Two')",
            "INSERT INTO [dbo].[PaymentPool] ([PaymentPoolCode], [OnlineBankingCodeId]) SELECT 'POOL2', [OnlineBankingCodeId] FROM [dbo].[OnlineBankingCode] WHERE [BankingCode] = 'GROW2'",
            "INSERT INTO [dbo].[PaymentInvoice] ([PaymentPoolId], [SupplierId], [InvoiceNumber], [InvoiceDate]) SELECT p.[PaymentPoolId], s.[SupplierId], 'GP-1002', '20261210' FROM [dbo].[PaymentPool] p, [dbo].[Supplier] s WHERE p.[PaymentPoolCode] = 'POOL2' AND s.[SupplierCode] = 'SUP1'",
            "INSERT INTO [dbo].[PaymentInvoiceLine] ([PaymentInvoiceId], [Quantity], [Rate], [Total]) SELECT [PaymentInvoiceId], 50, 10, 500 FROM [dbo].[PaymentInvoice] WHERE [InvoiceNumber] = 'GP-1002'"}
            sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand(statement))
        Next
        Assert.Equal(0, DorleZaExamples.ExportExamples.BankingExport(sysArgs, {"3", folder, "GP-1001", "GP-1002"}))
        Dim second As New PaymentInvoice(sysArgs)
        second.OpenRecordByFilterArguments(New PaymentInvoice.FilterArguments With {.InvoiceNumber = "GP-1002"}).ThrowIfError()
        Dim lines = File.ReadAllLines(Path.Combine(folder, second.ExportedFile))
        Assert.Equal(2, lines.Length)
        Dim lineOne = lines.Single(Function(l) l.Contains(",GP-1001,"))
        Assert.StartsWith("Packhouse Ltd,", lineOne)
        Assert.Contains(",010123012345600,85000,POOL1,SUP1,GP-1001,", lineOne)
        Dim lineTwo = lines.Single(Function(l) l.Contains(",GP-1002,"))
        Assert.StartsWith("Packhouse Two,", lineTwo)
        Assert.Contains(",030200765432101,50000,POOL2,SUP1,GP-1002,", lineTwo)

        ' The pool's banking code without an originator name stops the export, naming the code.
        sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand("UPDATE [dbo].[OnlineBankingCode] SET [OriginatorName] = ''"))
        Dim payments As New DataTable()
        payments.Columns.Add("ID", GetType(Integer))
        payments.Columns.Add("SupplierId", GetType(Integer))
        payments.Rows.Add(CInt(invoice.ID), invoice.SupplierId)
        Dim result = BankingExportFactory.GetExporterInstance(sysArgs).ExportData(payments)
        Assert.False(result.IsSuccessful)
        Assert.Equal("Originator name not set for online banking codes GROW." & vbCrLf, result.ErrorMessage)
        Directory.Delete(folder, True)
    End Sub

End Class
