' Tests two file exports on one catalog installed once by the Catalog fixture, with rows written
' straight into tables by Insert. The payroll test inserts a season, a picker and two field packs.
' It runs the Montage payroll exporter into a temporary folder and checks the CSV and the packs'
' exported flags. It then checks that a second run and an unknown season add no file. The
' accounting test inserts a payment invoice with one sales line and one cost line. It passes the
' invoice to XeroExport as a DataTable of IDs and invoice types and checks the two CSV lines.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The payroll file (PayrollExportFactory.GetPayrollExporter, Montage) and the accounting export of payment invoices
''' (IAccountingExport.Export of the Xero export) as the examples payroll-export and accounting-export run them, on one
''' new catalog of the SQL Server stand-in whose views vw_MontagePayrollExport and vw_InvoiceLinesExportBcti they read.
''' </summary>
Public Class PayrollAndAccountingExportTests
    Implements IClassFixture(Of PayrollAndAccountingExportTests.Catalog)

    ''' <summary>A new catalog with the DorleZa tables, installed once for the class.</summary>
    Public NotInheritable Class Catalog
        ''' <summary>
        ''' The random 8-hex-digit suffix gives each fixture its own database.
        ''' </summary>
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

        Public Sub New()
            ' ThrowIfError makes a failed install fail the fixture, and so every test in the
            ' class.
            DorleZaApplication.InstallAndRegister(App.SysArgs).ThrowIfError()
            App.SysArgs.AppUserId = 1
        End Sub
    End Class

    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal catalog As Catalog)
        _sysArgs = catalog.App.SysArgs
    End Sub

    ''' <summary>Inserts one row of the given column values into [dbo].[table] and returns its identity.</summary>
    Private Function Insert(ByVal table As String, ByVal ParamArray values() As Object) As Integer
        ' values alternates column names and values, for example ("A", 1, "B", "x") gives the
        ' names A and B. Integer division drops a trailing name that has no value.
        Dim names = Enumerable.Range(0, values.Length \ 2).Select(Function(i) CStr(values(2 * i))).ToList()
        ' The parameters are named after the columns, and SCOPE_IDENTITY returns the identity of
        ' this insert, cast to INT.
        Using cmd = _sysArgs.Db.GetSqlStringCommand($"INSERT INTO [dbo].[{table}] ({String.Join(", ", names)}) VALUES (@{String.Join(", @", names)}); SELECT CAST(SCOPE_IDENTITY() AS INT)")
            For i As Integer = 0 To names.Count - 1
                ' The parameter type comes from the boxed value: Integer becomes Int32, Decimal
                ' becomes Decimal, and anything else, dates included, becomes String. That is why
                ' dates are passed as yyyyMMdd strings.
                _sysArgs.Db.AddInParameter(cmd, names(i), If(TypeOf values(2 * i + 1) Is Integer, DbType.Int32, If(TypeOf values(2 * i + 1) Is Decimal, DbType.Decimal, DbType.String)), values(2 * i + 1))
            Next
            Return CInt(_sysArgs.Db.ExecuteScalar(cmd))
        End Using
    End Function

    <Fact>
    Public Sub APickersFieldPacksGoIntoTheMontageFileOnceAndAnUnknownSeasonWritesNoFile()
        ' The season covers the whole current year, so packs dated today fall inside it.
        Dim seasonId = Insert("PayrollSeason", "PayrollSeasonCode", "26", "PayrollSeasonStartDate", New Date(Today.Year, 1, 1).ToString("yyyyMMdd"), "PayrollSeasonEndDate", New Date(Today.Year, 12, 31).ToString("yyyyMMdd"))
        ' The nested Insert creates the picker group first and passes its identity as
        ' PickerGroupId.
        Dim pickerId = Insert("Picker", "PickerCode", "1", "FirstName", "Aroha", "LastName", "Tane", "PayrollCode", "007", "PayrollSeasonId", seasonId, "PickerGroupId", Insert("PickerGroup", "PickerGroupCode", "CREW1"))
        Dim supplierId = Insert("Supplier", "SupplierCode", "SUP1", "SupplierDescription", "Orchard Supplies")
        Dim varietyId = Insert("Variety", "VarietyCode", "ROY", "VarietyDescription", "Royal Gala")
        Dim plantingId = Insert("Planting", "SupplierModuleId", Insert("SupplierModule", "SupplierId", supplierId, "SupplierModuleCode", "ORCH1"), "VarietyId", varietyId, "PlantingCode", "ORCH1-ROY")
        Dim rateId = Insert("PickRate", "PickRateCode", "A", "PayrollCode", "PIECE-A")
        Dim qualityId = Insert("FieldPackQuality", "FieldPackQualityCode", "OK", "ExportCode", "N")
        Dim packIds As New List(Of Integer)
        For i As Integer = 1 To 2
            ' Creates packs 2600700001 and 2600700002, both in store, weighing 18.5 and picked by
            ' the one picker at rate A.
            packIds.Add(Insert("Pack", "PackNumber", "2600700" & i.ToString("000"), "PickerId", pickerId, "PickRateId", rateId, "FieldPackQualityId", qualityId, "PlantingID", plantingId,
                               "HarvestDate", Today.ToString("yyyyMMdd"), "PackedOnDate", Today.ToString("yyyyMMdd"), "BestBeforeDate", Today.AddDays(30).ToString("yyyyMMdd"),
                               "Weight", 18.5D, "PackStatusID", CInt(PackStatus.PackStatusIndex.Instore)))
        Next
        Dim folder = Path.Combine(Path.GetTempPath(), $"payroll{Guid.NewGuid():N}")
        Directory.CreateDirectory(folder)
        ' The exporter reads the season and the output folder from these registry settings.
        Registry.AppReg(_sysArgs).PayrollSeasonId = seasonId
        Registry.AppReg(_sysArgs).PayrollExportFolder = folder

        Dim result = PayrollExportFactory.GetPayrollExporter(_sysArgs, PayrollExportFormat.PayrollExportFormatIndex.Montage).ExportPayrollFile()

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Dim lines = File.ReadAllLines(Directory.GetFiles(folder).Single())
        Assert.Equal("BucketNumber,BadBucket,Imported,Weight,PickGrade,Line,PayrollID,Season,Grower,PickDate,ScanTime,VarietyCode,VarietyDescription", lines(0))
        ' One header line plus one line for each of the two packs.
        Assert.Equal(3, lines.Length)
        ' Weight 18.5 appears as 18.5000 and the pick grade is the rate's PayrollCode. The grower
        ' is the module code ORCH1 and the pick date is today at midnight. ScanTime varies, so
        ' only the prefix is compared.
        Assert.StartsWith($"2600700001,N,0,18.5000,PIECE-A,,007,26,ORCH1,{Today:yyyy-MM-dd} 00:00:00,", lines(1))
        Assert.EndsWith(",ROY,Royal Gala", lines(1))
        For Each packId In packIds
            Dim pack As New Pack(_sysArgs)
            pack.OpenRecord(packId).ThrowIfError()
            Assert.True(pack.PayrollExported)
        Next
        ' The packs are marked exported, so a second export writes no second file.
        Assert.True(PayrollExportFactory.GetPayrollExporter(_sysArgs, PayrollExportFormat.PayrollExportFormatIndex.Montage).ExportPayrollFile().IsSuccessful)
        ' The folder still holds one file, so the second, successful run wrote nothing.
        Assert.Single(Directory.GetFiles(folder))

        ' A payroll season that does not open stops the export before any file is written.
        Registry.AppReg(_sysArgs).PayrollSeasonId = 9999
        result = PayrollExportFactory.GetPayrollExporter(_sysArgs, PayrollExportFormat.PayrollExportFormatIndex.Montage).ExportPayrollFile()
        Assert.False(result.IsSuccessful)
        Assert.StartsWith("Error exporting payroll file:", result.ErrorMessage)
        ' The failed run added no file.
        Assert.Single(Directory.GetFiles(folder))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub APaymentInvoicesSalesAndCostLinesGoIntoTheXeroFile()
        Dim entityId = Insert("Entity", "EntityCode", "G1", "EntityName", "Grower One")
        Dim supplierId = Insert("Supplier", "EntityId", entityId, "SupplierCode", "G1", "SupplierDescription", "Grower One")
        Dim invoiceId = Insert("PaymentInvoice", "SupplierId", supplierId, "InvoiceNumber", "GP-7", "InvoiceDate", "20261210")
        ' The sales line totals 1000 (100 at 10) and the cost line totals 150 (100 at 1.5).
        Insert("PaymentInvoiceLine", "PaymentInvoiceId", invoiceId, "Quantity", 100D, "Rate", 10D, "Total", 1000D)
        Dim costTypeId = Insert("CostType", "CostTypeCode", "PACK", "AccountingDescription", "Packing charges", "AccountingCode", "310", "AccountingTaxType", "GST on Expenses")
        Insert("PaymentInvoiceCostLine", "PaymentInvoiceId", invoiceId, "CostTypeId", costTypeId, "Quantity", 100D, "Rate", 1.5D, "Total", 150D)
        Dim folder = Path.Combine(Path.GetTempPath(), $"xero{Guid.NewGuid():N}")
        Directory.CreateDirectory(folder)
        ' The sales line is posted to the account, description and tax type set here; the cost
        ' line takes its own from the cost type.
        With Registry.AppReg(_sysArgs)
            .InvoiceExportFolder = folder
            .SalesAccountingDescription = "Fruit purchases"
            .SalesAccountingCode = "300"
            .SalesAccountTaxType = "GST on Expenses"
        End With
        ' Export takes a table of invoices, each row holding an invoice's ID and its invoice type.
        Dim invoices As New DataTable()
        invoices.Columns.Add("Id", GetType(Integer))
        invoices.Columns.Add("TypeId", GetType(Integer))
        invoices.Rows.Add(invoiceId, DorleZa.BusinessObjects.Util.InvoiceType.BuyerCreatedTaxInvoice)

        Dim result = CType(New XeroExport(_sysArgs), IAccountingExport).Export(invoices)

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Dim lines = File.ReadAllLines(Directory.GetFiles(folder).Single())
        ' The header and one line each for the invoice's sales (on the sales account) and its packing charge (negative).
        Assert.Equal(3, lines.Length)
        Assert.StartsWith("""Grower One"",", lines(1))
        ' The invoice date 20261210 is written day first as 10/12/2026 in both date columns. The
        ' sales line is written as quantity 1 at 1000.00 on account 300.
        Assert.Contains(",""GP-7"",""10/12/2026"",""10/12/2026"","""",""Fruit purchases"",1,1000.00,""300"",""GST on Expenses"",", lines(1))
        ' The packing charge is written as -150.00 on the cost type's account 310.
        Assert.Contains(",""GP-7"",""10/12/2026"",""10/12/2026"","""",""Packing charges"",1,-150.00,""310"",""GST on Expenses"",", lines(2))
        Directory.Delete(folder, True)
    End Sub

End Class
