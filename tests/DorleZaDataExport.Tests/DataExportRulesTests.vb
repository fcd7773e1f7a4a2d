Imports System.Data
Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The export jobs' choices and file shapes that need no database: which despatch EDI, ASN, POA
''' and stock-on-hand exporter a format id gets, which lines an accounting export taxes, and the
''' CSV and tab files that the freight EDI and MYOB AccountRight exports write.
''' </summary>
Public Class DataExportRulesTests

    <Fact>
    Public Sub EachExportFactoryGivesTheFormatsOwnExporterAndNothingForAnUnmappedFormat()
        ' Exporters whose constructors read no settings; the others are built from the registry.
        Assert.IsType(Of SmartFreshEdiExport)(DespatchEdiExportFactory.FetchExporterInstance(Nothing, EdiExportFormat.EdiExportFormatIndex.SFedIExport))
        Assert.IsType(Of PrilaVikEdiExport)(DespatchEdiExportFactory.FetchExporterInstance(Nothing, EdiExportFormat.EdiExportFormatIndex.PrilaVikOrderExport))
        Assert.IsType(Of SyviVikSOHEDIExport)(StockOnHandEDIExportFactory.FetchExporterInstance(Nothing, SohEdiExportFormat.SohEdiExportFormatIndex.SyviVik))
        Assert.IsType(Of SyviVikSOHEDIExport)(StockOnHandEDIExportFactory.FetchExporterInstance(Nothing, SohEdiExportFormat.SohEdiExportFormatIndex.SyviVikwithCount))

        For Each unmapped In {0, -1, 8, 99}
            Assert.Null(DespatchEdiExportFactory.FetchExporterInstance(Nothing, unmapped))
        Next
        ' ASN files exist only for B2Be and TrueCommerce, POA files only for B2Be.
        For Each noAsn In {0, 1, 2, 3, 4, 7, 8}
            Assert.Null(DespatchASNExportFactory.FetchExporterInstance(Nothing, noAsn))
        Next
        For Each noPoa In {0, 1, 3, 6, 7}
            Assert.Null(DespatchPOAExportFactory.FetchExporterInstance(Nothing, noPoa))
        Next
        For Each noSoh In {0, 3, -1}
            Assert.Null(StockOnHandEDIExportFactory.FetchExporterInstance(Nothing, noSoh))
        Next
    End Sub

    <Fact>
    Public Sub TheGstModeDecidesWhichFlagLeavesAnAccountingLineUntaxed()
        Dim dt As New DataTable()
        dt.Columns.Add("GSTApplicable", GetType(Boolean))
        dt.Columns.Add("GSTApplicableProduct", GetType(Boolean))
        dt.Columns.Add("Amount", GetType(Decimal))
        dt.Columns.Add("InvoiceDate", GetType(Date))
        Dim taxedBoth = dt.Rows.Add(True, True, 1000D, New Date(2024, 3, 1))
        Dim customerExempt = dt.Rows.Add(False, True, 1000D, New Date(2024, 3, 1))
        Dim productExempt = dt.Rows.Add(True, False, 1000D, New Date(2024, 3, 1))
        Dim sale = Util.InvoiceType.SalesInvoice

        ' No GST mode taxes nothing, whatever the flags say.
        Assert.Equal(0D, AccountingExportHelper.CalculateGst(Nothing, GSTModeHelper.GSTMode.None, sale, taxedBoth))
        ' Customer mode reads only the customer flag, Product mode only the product flag.
        Assert.Equal(0D, AccountingExportHelper.CalculateGst(Nothing, GSTModeHelper.GSTMode.Customer, sale, customerExempt))
        Assert.Equal(0D, AccountingExportHelper.CalculateGst(Nothing, GSTModeHelper.GSTMode.Product, sale, productExempt))
    End Sub

    <Fact>
    Public Sub TheMyobTabFileDropsExcludedColumnsAndPutsThePrependedLineFirst()
        Dim dt As New DataTable()
        dt.Columns.Add("Id", GetType(Integer))
        dt.Columns.Add("Card", GetType(String))
        dt.Columns.Add("Amount", GetType(String))
        dt.Rows.Add(11, "GROWER1", "$115.00")
        dt.Rows.Add(12, "GROWER2", "$23.00")
        Dim file = Path.Combine(Path.GetTempPath(), $"myob_{Guid.NewGuid():N}.txt")
        Try
            ' As the sales, credit and debit invoice exports call it.
            Assert.Equal(IMethodResult.MethodResultStatus.Success,
                         ExportUtil.DataTableToTabDelimitedCSV(dt, file, False, New List(Of String)({"Id"}), "").Result)
            Assert.Equal({"GROWER1" & vbTab & "$115.00", "GROWER2" & vbTab & "$23.00"}, System.IO.File.ReadAllLines(file))

            ' As the grower payment and purchase order group exports call it: "{}", then the headers.
            dt.Columns.Remove("Id")
            ExportUtil.DataTableToTabDelimitedCSV(dt, file, True, New List(Of String)({"Id"}), "{}")
            Assert.Equal({"{}", "Card" & vbTab & "Amount", "GROWER1" & vbTab & "$115.00", "GROWER2" & vbTab & "$23.00"},
                         System.IO.File.ReadAllLines(file))
        Finally
            System.IO.File.Delete(file)
        End Try

        ' A folder that does not exist comes back as a failed result, not an exception.
        Dim missing = Path.Combine(Path.GetTempPath(), $"nofolder_{Guid.NewGuid():N}", "x.txt")
        Dim failed = ExportUtil.DataTableToTabDelimitedCSV(dt, missing)
        Assert.NotEqual(IMethodResult.MethodResultStatus.Success, failed.Result)
        Assert.False(System.IO.File.Exists(missing))
    End Sub

    <Fact>
    Public Sub TheFreightEdiCsvQuotesTextLeavesNumbersBareAndBlanksNulls()
        Dim dt As New DataTable()
        dt.Columns.Add("ConNote", GetType(String))
        dt.Columns.Add("Pallets", GetType(Integer))
        dt.Columns.Add("Consignee", GetType(String))
        dt.Rows.Add("CN001", 4, "Fresh Co")
        dt.Rows.Add("CN002", DBNull.Value, DBNull.Value)

        Dim written = WriteCsv(dt, Nothing)
        Assert.Equal({"""ConNote"",""Pallets"",""Consignee""", """CN001"",4,""Fresh Co""", """CN002"",,"""""}, written)

        ' Given headers replace the column names.
        Assert.Equal("""Con Note"",""Qty"",""To""", WriteCsv(dt, {"Con Note", "Qty", "To"})(0))
    End Sub

    <Fact>
    Public Sub TheFreightEdiCsvKeepsABlankFirstNumberAsAFieldAndDoublesQuotesInText()
        Dim dt As New DataTable()
        dt.Columns.Add("Pallets", GetType(Integer))
        dt.Columns.Add("ConNote", GetType(String))
        dt.Columns.Add("Consignee", GetType(String))
        dt.Rows.Add(DBNull.Value, "CN003", "Fresh Co")
        dt.Rows.Add(2, "CN004", "Say ""Hi"" Ltd")

        Dim written = WriteCsv(dt, Nothing)
        ' The null count still leaves its empty field, so the row does not shift left.
        Assert.Equal(",""CN003"",""Fresh Co""", written(1))
        Assert.Equal("2,""CN004"",""Say """"Hi"""" Ltd""", written(2))
    End Sub

    Private Shared Function WriteCsv(dt As DataTable, headers As String()) As String()
        ' As ZenrolorEdiExporter.CreateEdiFile calls it; the stream must stay open for the attachment.
        Dim ms As New MemoryStream()
        ExportUtil.DataTableToCSV(dt, ms, headers)
        Assert.True(ms.CanRead)
        ms.Position = 0
        Using reader As New StreamReader(ms)
            Return reader.ReadToEnd().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

End Class
