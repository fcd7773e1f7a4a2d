Imports System.IO
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The SmartFresh despatch EDI file (DespatchEdiExportFactory by the customer's EDI format) as the example
''' despatch-edi-export runs it, on a new catalog with the examples' master records (despatch D-2001 of one pallet); its
''' rows are ordered by the create script's dbo.fnSortNumericAlpha.
''' </summary>
Public Class DespatchEdiExportTests

    <Fact>
    Public Sub ADespatchsPalletGoesIntoTheEdiFileAndADespatchWithoutPalletsWritesNone()
        Dim app As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=EdiTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
        app.SysArgs.AppUserId = 1
        DorleZaExamples.ExampleRecords.Master(app.SysArgs, ExampleFiles.DataFolder())
        Dim despatch As New Despatch(app.SysArgs)
        despatch.OpenRecordByFilterArguments(New Despatch.FilterArguments With {.DespatchRef = "D-2001"}).ThrowIfError()
        Dim formatId As Integer = despatch.Order.Customer.CustomerGroup.EdiExportFormatId
        Dim format As New EdiExportFormat(app.SysArgs)
        format.OpenRecord(formatId).ThrowIfError()
        format.ExportFolder = Path.Combine(Path.GetTempPath(), $"edi{Guid.NewGuid():N}")
        format.SaveRecord().ThrowIfError()
        Directory.CreateDirectory(format.ExportFolder)
        Registry.AppReg(app.SysArgs).SmartFreshPackhouseCode = "PH1"

        Dim result As IMethodResult = DespatchEdiExportFactory.FetchExporterInstance(app.SysArgs, formatId).ExportEdiFile(CInt(despatch.ID))

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Dim line As String = File.ReadAllLines(Directory.GetFiles(format.ExportFolder).Single()).Single()
        Assert.StartsWith("PH1,FRESHCO,D-2001,", line)
        Assert.Contains(",880000201,", line)

        ' A despatch with no pallets has no rows to export and writes no file.
        Dim empty As Integer = CInt(app.SysArgs.Db.ExecuteScalar(app.SysArgs.Db.GetSqlStringCommand(
            "INSERT INTO Despatch (DespatchRef) VALUES ('D-EMPTY'); SELECT CAST(SCOPE_IDENTITY() AS INT)")))
        result = DespatchEdiExportFactory.FetchExporterInstance(app.SysArgs, formatId).ExportEdiFile(empty)
        Assert.False(result.IsSuccessful)
        Assert.Equal("No data returned for export.", result.ErrorMessage)
        Assert.Single(Directory.GetFiles(format.ExportFolder))
        Directory.Delete(format.ExportFolder, True)
    End Sub

End Class
