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

    ''' <summary>
    ''' payroll-export format folder season: the payroll file of the packs picked in a payroll season
    ''' (PayrollExportFactory.GetPayrollExporter; 1 Montage, 2 Zambion) with PayrollSeasonId and
    ''' PayrollExportFolder set as the payroll settings set them; the season and its pickers come from
    ''' picker-import, and each picker gets two field packs (FieldPacks) unless the season has some.
    ''' </summary>
    Public Function PayrollExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim season As New PayrollSeason(sysArgs)
        season.OpenRecordByPayrollSeasonCode(args(2)).ThrowIfError()
        FieldPacks(sysArgs, CInt(season.ID))
        IO.Directory.CreateDirectory(args(1))
        Registry.AppReg(sysArgs).PayrollSeasonId = CInt(season.ID)
        Registry.AppReg(sysArgs).PayrollExportFolder = args(1)

        Dim exporter = PayrollExportFactory.GetPayrollExporter(sysArgs, CType(CInt(args(0)), PayrollExportFormat.PayrollExportFormatIndex))
        If TypeOf exporter Is ZambionExport Then
            With CType(exporter, ZambionExport)
                ._exportFolder = args(1)
                ._startDate = season.PayrollSeasonStartDate
                ._endDate = season.PayrollSeasonEndDate
            End With
        End If
        Dim result As IMethodResult = exporter.ExportPayrollFile()
        If Not result.IsSuccessful Then Console.WriteLine(result.ErrorMessage) : Return 1
        For Each file In IO.Directory.GetFiles(args(1))
            Console.WriteLine(file & ":")
            Console.Write(IO.File.ReadAllText(file))
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The field packs (buckets) that a receipt of a grower's bins would record for the pickers of a payroll season:
    ''' two a picker, numbered by Picker.GenerateFieldPackNumbers, picked today at pick rate A from master.sql's
    ''' planting ORCH2-ROY, of quality OK; made when no pack of the season's pickers exists.
    ''' </summary>
    Private Sub FieldPacks(ByVal sysArgs As ISystemArguments, ByVal seasonId As Integer)
        ExampleRecords.Master(sysArgs, "examples/data")
        Dim pickerIds As New List(Of Object)
        Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT [PickerId] FROM [dbo].[Picker] WHERE [PayrollSeasonId] = @SeasonId AND NOT EXISTS (SELECT * FROM [dbo].[Pack] p INNER JOIN [dbo].[Picker] k ON k.[PickerId] = p.[PickerId] WHERE k.[PayrollSeasonId] = @SeasonId)")
            sysArgs.Db.AddInParameter(cmd, "SeasonId", DbType.Int32, seasonId)
            For Each row As DataRow In sysArgs.Db.ExecuteDataSet(cmd).Tables(0).Rows
                pickerIds.Add(row("PickerId"))
            Next
        End Using
        If pickerIds.Count = 0 Then Return
        Dim rateId = PackingLine.Insert(sysArgs, "PickRate", "PickRateCode", "A", "PickRateDescription", "Grade A picking", "PayrollCode", "PIECE-A")
        Dim qualityId = PackingLine.Insert(sysArgs, "FieldPackQuality", "FieldPackQualityCode", "OK", "FieldPackQualityDescription", "Good bucket", "ExportCode", "N")
        Dim planting As New Planting(sysArgs)
        planting.OpenRecordByFilterArguments(New Planting.FilterArguments With {.PlantingCode = "ORCH2-ROY"}).ThrowIfError()
        Dim plantingId = CInt(planting.ID)
        Dim picker As New Picker(sysArgs)
        For Each pickerId In pickerIds
            For Each label In picker.GenerateFieldPackNumbers({pickerId}, 2)
                PackingLine.Insert(sysArgs, "Pack", "PackNumber", label(0), "PickerId", CInt(pickerId), "PickRateId", rateId, "FieldPackQualityId", qualityId,
                                   "PlantingID", plantingId, "HarvestDate", Today.ToString("yyyyMMdd"), "PackedOnDate", Today.ToString("yyyyMMdd"), "BestBeforeDate", Today.AddDays(30).ToString("yyyyMMdd"),
                                   "Weight", 18.5D, "PackStatusID", CInt(PackStatus.PackStatusIndex.Instore))
            Next
        Next
    End Sub

    ''' <summary>
    ''' despatch-edi-export folder despatch: the EDI file of a despatch (by reference) in its customer group's
    ''' EDI format (DespatchEdiExportFactory.FetchExporterInstance, ExportEdiFile), the format's export folder
    ''' and the packhouse code set as the settings screens set them; despatch D-2001 of FRESHCO comes from
    ''' master.sql.
    ''' </summary>
    Public Function DespatchEdiExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        ExampleRecords.Master(sysArgs, "examples/data")
        Dim despatch As New Despatch(sysArgs)
        despatch.OpenRecordByFilterArguments(New Despatch.FilterArguments With {.DespatchRef = args(1)}).ThrowIfError()
        Dim formatId As Integer = despatch.Order.Customer.CustomerGroup.EdiExportFormatId
        Dim format As New EdiExportFormat(sysArgs)
        format.OpenRecord(formatId).ThrowIfError()
        format.ExportFolder = args(0)
        format.SaveRecord().ThrowIfError()
        Registry.AppReg(sysArgs).SmartFreshPackhouseCode = "PH1"
        IO.Directory.CreateDirectory(args(0))

        Dim result As IMethodResult = DespatchEdiExportFactory.FetchExporterInstance(sysArgs, formatId).ExportEdiFile(CInt(despatch.ID))
        Console.WriteLine(If(result.IsSuccessful, "exported: " & String.Join(", ", IO.Directory.GetFiles(args(0))), result.ErrorMessage))
        Return If(result.IsSuccessful, 0, 1)
    End Function

    ''' <summary>
    ''' accounting-export folder invoice...: payment invoices (by number, as buyer-created tax invoices) in the
    ''' accounting import layout (IAccountingExport.Export of the Xero export) into InvoiceExportFolder, the sales
    ''' lines on the sales account of the accounting settings; prints the file.
    ''' </summary>
    Public Function AccountingExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        ExampleRecords.Master(sysArgs, "examples/data")
        IO.Directory.CreateDirectory(args(0))
        With Registry.AppReg(sysArgs)
            .InvoiceExportFolder = args(0)
            .SalesAccountingDescription = "Fruit purchases"
            .SalesAccountingCode = "300"
            .SalesAccountTaxType = "GST on Expenses"
        End With
        Dim invoices As New DataTable()
        invoices.Columns.Add("Id", GetType(Integer))
        invoices.Columns.Add("TypeId", GetType(Integer))
        For Each number In args.Skip(1)
            Dim invoice As New PaymentInvoice(sysArgs)
            invoice.OpenRecordByFilterArguments(New PaymentInvoice.FilterArguments With {.InvoiceNumber = number}).ThrowIfError()
            invoices.Rows.Add(CInt(invoice.ID), Util.InvoiceType.BuyerCreatedTaxInvoice)
        Next

        Dim exporter As IAccountingExport = New XeroExport(sysArgs)
        Dim result As IMethodResult = exporter.Export(invoices)
        If Not result.IsSuccessful Then Console.WriteLine(result.ErrorMessage) : Return 1
        For Each file In IO.Directory.GetFiles(args(0))
            Console.WriteLine(file & ":")
            Console.Write(IO.File.ReadAllText(file))
        Next
        Return 0
    End Function

End Module
