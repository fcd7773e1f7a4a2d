Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport

''' <summary>
''' The 010 exports, each doing what its screen does: the settings the export reads, then the exporter chosen
''' by its factory, given the records picked on the screen. The records come from examples/data/master.sql
''' (ExampleRecords.Master).
''' </summary>
Public Module ExportExamples

    ''' <summary>
    ''' banking-export format folder invoice...: the banking file of payment invoices (by number) in the
    ''' format of BankingExportFormatId (1 ANZ, 2 BNZ, 3 ASB) written to the folder of BankingExportFilePath
    ''' (BankingExportFactory.GetExporterInstance, ExportData); prints the file and the invoices marked exported.
    ''' </summary>
    Public Function BankingExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        ExampleRecords.Master(sysArgs, "examples/data")
        Registry.AppReg(sysArgs).BankingExportFormatId = CInt(args(0))
        Registry.AppReg(sysArgs).BankingExportFilePath = args(1)
        IO.Directory.CreateDirectory(args(1))

        Dim payments As New DataTable()
        payments.Columns.Add("ID", GetType(Integer))
        payments.Columns.Add("SupplierId", GetType(Integer))
        Dim invoices As New List(Of PaymentInvoice)
        For Each number In args.Skip(2)
            Dim invoice As New PaymentInvoice(sysArgs)
            invoice.OpenRecordByFilterArguments(New PaymentInvoice.FilterArguments With {.InvoiceNumber = number}).ThrowIfError()
            payments.Rows.Add(CInt(invoice.ID), invoice.SupplierId)
            invoices.Add(invoice)
        Next

        Dim result As IMethodResult = BankingExportFactory.GetExporterInstance(sysArgs).ExportData(payments)
        If Not result.IsSuccessful Then Console.WriteLine(result.ErrorMessage) : Return 1
        For Each invoice In invoices
            invoice.OpenRecord(CInt(invoice.ID)).ThrowIfError()
            Console.WriteLine($"{invoice.InvoiceNumber}: exported {invoice.ExportedToBanking} in {invoice.ExportedFile}")
            Console.Write(IO.File.ReadAllText(IO.Path.Combine(args(1), invoice.ExportedFile)))
        Next
        Return 0
    End Function

End Module
