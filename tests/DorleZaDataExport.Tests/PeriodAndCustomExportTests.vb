Imports System.IO
Imports System.Text.RegularExpressions
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport
Imports DorleZaExamples
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The packrun invoicing period file (PackrunInvoicingExport.Export), the grower returns file
''' (GrowerReturnExportPaymentsPlus.ExportGrowerReturn) and the custom-format files of a packrun, an inwards receipt and
''' operational costs (CustomFileExportHelper.ExportEdiFile by a File Export delivery method) as the examples
''' packrun-invoicing-export, grower-return-export and custom-file-export run them, on the rows those commands make, in
''' one new catalog of the SQL Server stand-in.
''' </summary>
Public Class PeriodAndCustomExportTests
    Implements IClassFixture(Of PeriodAndCustomExportTests.Catalog)

    ''' <summary>A new catalog with the DorleZa tables, installed once for the class.</summary>
    Public NotInheritable Class Catalog
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)

        Public Sub New()
            DorleZaApplication.InstallAndRegister(App.SysArgs).ThrowIfError()
            App.SysArgs.AppUserId = 1
        End Sub
    End Class

    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal catalog As Catalog)
        _sysArgs = catalog.App.SysArgs
    End Sub

    ''' <summary>A new empty folder under the temporary folder (short: a delivery method's export folder holds 50 characters).</summary>
    Private Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "x" & Guid.NewGuid().ToString("N").Substring(0, 12))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    <Fact>
    Public Sub APeriodsThroughputAndPackagingLinesGoIntoItsInvoiceFileWithGstAndAMissingFolderWritesNone()
        Dim periodId As Integer = PeriodExportExamples.MakePackrunInvoicePeriod(_sysArgs)
        Dim folder As String = NewFolder()
        Registry.AppReg(_sysArgs).PackrunInvoiceOutputFolder = folder

        Dim result As IMethodResult = New PackrunInvoicingExport(_sysArgs).Export(periodId)

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Dim file As String = Directory.GetFiles(folder).Single()
        Assert.Matches($"PI_\d+_{Now:yy-MM-dd}\.csv$", file)
        Dim lines = IO.File.ReadAllLines(file)
        ' Gross: 140 at 0.50 of throughput and 40.00 of packaging (200 at 0.10, 50 at 0.40); GST 15% of it.
        Assert.Matches("^HEAD,PI-\d+,[^,]+,[^,]+,[^,]+,16\.500000,110\.000000$", lines(0))
        Assert.Matches("^LINE,B\d+,HW\d+,Hayward,1\d+,T\d+,Throughput,140\.0000,0\.500000$", lines(1))
        Assert.Matches("^LINE,B\d+,HW\d+,Hayward,1\d+,PACK,PACKAGING,1\.000,40\.000000$", lines(2))
        Assert.Equal(3, lines.Length)

        ' An output folder that does not exist stops the export before a file is written.
        Registry.AppReg(_sysArgs).PackrunInvoiceOutputFolder = Path.Combine(folder, "missing")
        result = New PackrunInvoicingExport(_sysArgs).Export(periodId)
        Assert.Equal(IMethodResult.MethodResultStatus.VerificationFailed, result.Result)
        Assert.StartsWith("Unable to export, packrun invoice export path not valid", result.ErrorMessage)
        Assert.Single(Directory.GetFiles(folder))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub AGrowersReturnGoesIntoTheReturnsFileOnceAndIsMarkedExported()
        Dim growerReturnId As Integer = PeriodExportExamples.MakeGrowerReturn(_sysArgs)
        Dim folder As String = NewFolder()
        Registry.AppReg(_sysArgs).GrowerReturnExportFolder = folder

        Dim result As IMethodResult = New GrowerReturnExportPaymentsPlus(_sysArgs).ExportGrowerReturn()

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Dim lines = File.ReadAllLines(Directory.GetFiles(folder, "PaymentDataExtract_*.csv").Single())
        Assert.Equal("""loadoutnumber"",""material"",""fruitsize"",""fruitclass"",""datepaymentreceived"",""kpin"",""trays"",""packs"",""amount""", lines(0))
        ' 12 packs of 1.2 tray equivalents at 6.25, paid today.
        Assert.Matches($"^""LO-\d+"",""KG27-\d+"",""27"",""1\d+"",""{Today:dd/MM/yyyy}"",""K\d+"",14\.4000,12,75\.0000$", lines(1))
        Assert.Equal(2, lines.Length)
        Dim growerReturn As New GrowerReturn(_sysArgs)
        growerReturn.OpenRecord(growerReturnId).ThrowIfError()
        Assert.True(growerReturn.Exported)

        ' The return is exported, so the next export finds none and writes no file.
        result = New GrowerReturnExportPaymentsPlus(_sysArgs).ExportGrowerReturn()
        Assert.False(result.IsSuccessful)
        Assert.Equal("No grower returns to export", result.ErrorMessage)
        Assert.Single(Directory.GetFiles(folder))
        Directory.Delete(folder, True)
    End Sub

    <Theory>
    <InlineData("packrun", "^R\d+\.csv$", "^""Packrun"",""Start"",""Pallet"",""Pallet10"",""Product"",""Variety""\r\n""R\d+"",""\d\d/\d\d/\d{4}"",""\d{3}(\d{10})"",""\1"",""KG27-\d+"",""Hayward""\r\n$")>
    <InlineData("receipt", "^IR\d+\.csv$", "^""Receipt"",""Grower"",""Pallet"",""Pallet type"",""Product"",""Packs"",""Gross kg""\r\n""IR\d+"",""S\d+"",""77000\d{8}"",""B\d+"",""KG27-\d+"",""48"",""952\.0""\r\n$")>
    <InlineData("costs", "^OperationalCosts\d+\.csv$", "^""Type"",""Vendor"",""Invoice"",""City"",""Account"",""Quantity"",""Price"",""Amount""\r\n" &
        """Packrun"",""Vendor \d+"","""",""Napier"",""5100"",""48\.00"",""0\.35"",""16\.80""\r\n""Despatch"",""Vendor \d+"",""INV-\d+"",""Napier"",""5100"",""1\.00"",""120\.00"",""120\.00""\r\n$")>
    Public Sub ACustomFormatFileOfTheRecordsIsSavedIntoTheDeliveryMethodsFolder(ByVal kind As String, ByVal fileName As String, ByVal content As String)
        Dim instance As ICustomFileExport = PeriodExportExamples.CustomFileExportOf(_sysArgs, kind)
        Dim folder As String = NewFolder()

        Dim result As IMethodResult = CustomFileExportHelper.ExportEdiFile(instance, PeriodExportExamples.MakeFileDeliveryMethod(_sysArgs, folder))

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Dim file As String = Directory.GetFiles(folder).Single()
        Assert.Matches(fileName, Path.GetFileName(file))
        Assert.Matches(content, IO.File.ReadAllText(file))
        ' The operational costs are marked exported once the file is saved.
        If TypeOf instance Is OperationalCostCustomFileExport Then
            For Each costs In CType(instance, OperationalCostCustomFileExport).MyIds
                Assert.True(PeriodExportExamples.OperationalCostExported(_sysArgs, costs.Key, costs.Value.Single()))
            Next
        End If
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ACustomFormatExportWithoutADeliveryMethodIsRefused()
        Dim instance As ICustomFileExport = PeriodExportExamples.CustomFileExportOf(_sysArgs, "costs")

        Dim result As IMethodResult = CustomFileExportHelper.ExportEdiFile(instance, Nothing)

        Assert.Equal(IMethodResult.MethodResultStatus.InvalidData, result.Result)
        Assert.Equal("Please specify the EDI Format and Delivery Method.", result.ErrorMessage)
        For Each costs In CType(instance, OperationalCostCustomFileExport).MyIds
            Assert.False(PeriodExportExamples.OperationalCostExported(_sysArgs, costs.Key, costs.Value.Single()))
        Next
    End Sub

End Class
