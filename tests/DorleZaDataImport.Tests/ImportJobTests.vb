' Runs the picker file, custom file and purchase order file imports against a throwaway SQL Server
' catalog, calling them as the examples program does. The Catalog fixture is built once per class
' and shared by all tests. It installs the tables and seeds a packer, facility PH1 and pallet
' 880000101, which the custom-file tests update. Each test seeds any other rows it needs, writes a
' temporary input file, runs the importer chosen by a factory and reads the results back through
' business objects or SQL. The private helpers build custom file formats with their column
' mappings, run a format's importer with a log callback, and write a minimal .xlsx.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The picker file, custom file and order file imports as the examples program calls them, on a new catalog of the SQL
''' Server stand-in (127.0.0.1:1433) with the DorleZa tables installed once for the class.
''' </summary>
Public Class ImportJobTests
    Implements IClassFixture(Of ImportJobTests.Catalog)

    ''' <summary>One new catalog with the DorleZa tables, a facility with a packer and pallet 880000101 in it.</summary>
    Public Class Catalog
        ''' <summary>
        ''' The GUID suffix gives each fixture its own ImportTest catalog.
        ''' </summary>
        Public ReadOnly App As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=ImportTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        ''' <summary>
        ''' Id of facility PH1. Pallet 880000101 is created in this facility.
        ''' </summary>
        Public ReadOnly FacilityId As Integer

        ''' <summary>
        ''' Installation and notification registration come first, and AppUserId is set before any
        ''' save. The packer is saved before the facility because the facility stores its id.
        ''' </summary>
        Public Sub New()
            DorleZaApplication.InstallAndRegister(App.SysArgs).ThrowIfError()
            DorleZa.ApplicationLogic.NotificationHandlers.NotificationRegistry.Register(App)
            App.SysArgs.AppUserId = 1
            ' Packer P1 starts its pack and pallet counters at 1 and makes one batch per planting.
            Dim packer As New Packer(App.SysArgs) With {.PackerCode = "P1", .PackerDescription = "Line One", .PackerPackingCode = "88",
                .NextUniquePackNumber = 1, .NextUniquePalletNumber = 1, .BatchCreationRuleId = BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting}
            packer.SaveRecord().ThrowIfError()
            Dim site As New Facility(App.SysArgs) With {.FacilityCode = "PH1", .FacilityDescription = "Packhouse One", .PackerId = CInt(packer.ID)}
            site.SaveRecord().ThrowIfError()
            FacilityId = CInt(site.ID)
            Dim errMsg As String = ""
            ' CreateNewPallet returns False and fills errMsg on failure. Pallet 880000101 is the
            ' store pallet that the custom-file tests look up.
            If Not New Pallet(App.SysArgs).CreateNewPallet(-1, errMsg, 0, facilityId:=FacilityId, palletNumber:="880000101") Then Throw New Exception(errMsg)
        End Sub
    End Class

    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal catalog As Catalog)
        _sysArgs = catalog.App.SysArgs
    End Sub

    <Fact>
    Public Sub APickerFileAddsItsPickersToTheSeasonAndGroupAndCodesThoseWithoutOne()
        ' Season 25 spans 2025. Its id is expected on every imported picker.
        Dim season As New PayrollSeason(_sysArgs) With {.PayrollSeasonCode = "25", .PayrollSeasonStartDate = #1/1/2025#, .PayrollSeasonEndDate = #12/31/2025#}
        season.SaveRecord().ThrowIfError()
        Dim group As New PickerGroup(_sysArgs) With {.PickerGroupCode = "CREW1", .PickerGroupDescription = "Crew one"}
        group.SaveRecord().ThrowIfError()
        Dim file = Path.GetTempFileName()
        ' A header row, then two pickers. The first has no picker code and payroll code 7. The
        ' second has picker code 40 and payroll code 12.
        IO.File.WriteAllLines(file, {"Picker Code,Employee Surname,Employee First Name,Payroll Code", ",Tane,Aroha,7", "40,Ngata,Wiremu,12"})

        Dim importer = PickerImportFactory.GetPickerImporter(_sysArgs, PayrollExportFormat.PayrollExportFormatIndex.Montage)
        ' Returns one row per picker, with the outcome in the ImportResult column.
        Dim result As DataTable = importer.ImportPickerData(file, CInt(season.ID), CInt(group.ID))

        Assert.Equal({"Picker record saved", "Picker record saved"}, result.AsEnumerable().Select(Function(r) r.NzStr("ImportResult")))
        ' Payroll codes are padded to three digits; the picker without a code took the next one after none (1).
        Dim saved = {"007", "012"}.Select(Function(code)
                                              Dim picker As New Picker(_sysArgs)
                                              ' Looks each picker up by padded payroll code within
                                              ' the group. ThrowIfError fails the test if the
                                              ' picker was not saved there.
                                              picker.OpenRecordByFilterArguments(New Picker.FilterArguments With {.PayrollCode = code, .PickerGroupId = CInt(group.ID)}).ThrowIfError()
                                              Return $"{picker.PayrollCode} {picker.PickerCode} {picker.FirstName} {picker.LastName} {picker.PayrollSeasonId}"
                                          End Function)
        Assert.Equal({$"007 1 Aroha Tane {season.ID}", $"012 40 Wiremu Ngata {season.ID}"}, saved)

        ' A season that does not exist stops the import before the file is read.
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() importer.ImportPickerData(file, 999, CInt(group.ID)))
        Assert.StartsWith("Error opening specified payroll season", ex.Message)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ACustomFileSetsAlternatePalletNumbersFromCsvAndExcelAndAFormatWithoutTheirMappingIsRefused()
        ' One pallet that exists (880000101) and one that does not (880000199). The Note column
        ' has no mapping and is ignored.
        Dim csv = Path.GetTempFileName()
        IO.File.WriteAllLines(csv, {"Pallet No,Alt Pallet No,Note", "880000101,AC-101,first", "880000199,AC-199,not in store"})
        Dim log As New List(Of String)

        Dim result = Import(NewFormat("ALTCSV", CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Csv, "Alt Pallet No"), csv, log)
        Assert.True(result.IsSuccessful, result.ErrorMessage)
        ' The unknown pallet is logged and skipped rather than failing the import. The summary
        ' counts 1 updated out of the 2 data rows.
        Assert.Equal({"Unable to locate pallet 880000199.", "1 pallets were updated out of a total of 2"}, log)
        Assert.Equal("AC-101", AlternateNumber("880000101"))

        ' A unique name in the temp folder with an .xlsx extension.
        Dim xlsx = Path.Combine(Path.GetTempPath(), $"{Guid.NewGuid():N}.xlsx")
        ' A title row, then the header, then one data row. NewFormat gives Excel formats a row
        ' offset of 1, matching the title row.
        WriteWorkbook(xlsx, {"Pallets report"}, {"Pallet No", "Alt Pallet No"}, {"880000101", "AX-101"})
        log.Clear()
        result = Import(NewFormat("ALTXLS", CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Excel, "Alt Pallet No"), xlsx, log)
        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Assert.Equal("AX-101", AlternateNumber("880000101"))

        ' A format that maps no column to the alternate number is refused before any pallet is read.
        result = Import(NewFormat("ALTBAD", CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Csv, "Nothing Here"), csv, log)
        Assert.False(result.IsSuccessful)
        Assert.Contains("Alternate Pallet Number", result.ToValidationString())
        ' The refused import left the value set by the Excel import in place.
        Assert.Equal("AX-101", AlternateNumber("880000101"))
        IO.File.Delete(csv)
        IO.File.Delete(xlsx)
    End Sub

    <Fact>
    Public Sub APrimaryFormatThatChildFormatsNameCanStillBeEdited()
        Dim primary = NewFormat("PRIMARY", CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Csv, "Alt Pallet No")
        Dim child = NewFormat("CHILD", CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Csv, "Alt Pallet No")
        ' The child names the primary through PrimaryFileId. The primary is then reopened and
        ' renamed, and that save must still pass validation.
        child.PrimaryFileId = CInt(primary.ID)
        child.SaveRecord().ThrowIfError()

        Dim reopened As New CustomFileFormat(_sysArgs)
        reopened.OpenRecord(primary.ID).ThrowIfError()
        reopened.CustomFileFormatDescription = "Primary, renamed"
        Dim saved = reopened.SaveRecord()
        Assert.True(saved.IsSuccessful, saved.ErrorMessage & saved.ToValidationString())
    End Sub

    <Fact>
    Public Sub ABrarovanOrderFileWritesTheOrderItsDespatchAndLinesOnceForTheCustomer()
        ' Seeds a customer group, customer FRESHCO with an address, product APL-80 with customer
        ' product number 123, and carrier FRT1, all in raw SQL.
        For Each statement In {
            "INSERT INTO [dbo].[CustomerGroup] ([CustomerGroupCode]) VALUES ('BRAR')",
            "INSERT INTO [dbo].[Entity] ([EntityCode], [EntityName], [EntityTypeId]) VALUES ('FRESHCO', 'FreshCo', 2)",
            "INSERT INTO [dbo].[Customer] ([EntityID], [CustomerGroupID], [CustomerCode]) SELECT e.[EntityId], g.[CustomerGroupID], 'FRESHCO' FROM [dbo].[Entity] e, [dbo].[CustomerGroup] g WHERE e.[EntityCode] = 'FRESHCO'",
            "INSERT INTO [dbo].[EntityAddress] ([EntityId], [Suburb]) SELECT [EntityId], 'Te Puke' FROM [dbo].[Entity] WHERE [EntityCode] = 'FRESHCO'",
            "INSERT INTO [dbo].[Product] ([ProductCode]) VALUES ('APL-80')",
            "INSERT INTO [dbo].[CustomerGroupProductDefinition] ([ProductId], [CustomerGroupId], [CustomerProductNumber]) SELECT p.[ProductId], g.[CustomerGroupID], '123' FROM [dbo].[Product] p, [dbo].[CustomerGroup] g",
            "INSERT INTO [dbo].[TransportCompany] ([TransportCompanyCode]) VALUES ('FRT1')"}
            _sysArgs.Db.ExecuteNonQuery(_sysArgs.Db.GetSqlStringCommand(statement))
        Next
        Dim customer As New Customer(_sysArgs)
        customer.OpenRecordByCustomerCode("FRESHCO").ThrowIfError()
        Dim carrier As New TransportCompany(_sysArgs)
        carrier.OpenRecordByTransportCompanyCode("FRT1").ThrowIfError()
        ' Makes FRT1 the registry's default transport company. The order's despatch is expected to
        ' carry it.
        Registry.AppReg(_sysArgs).DefaultTransportCompany = CInt(carrier.ID)
        Dim file = Path.GetTempFileName()
        ' A purchase order for PO4501, version 2, due 2026-12-18, with one line: item >00123, 40
        ' trays at 21.50. The test expects that item to resolve to APL-80 through the customer
        ' product number seeded above.
        IO.File.WriteAllText(file, String.Join(vbCrLf, {"Brarovan Markets", "Deliver To,FreshCo DC,12 Jellicoe Street,Te Puke", "START OF PURCHASE ORDER",
            "Order Number:,PO4501", "Order Version:,2", "Order Status:,New Order", "Order Date:,2026-12-14", "Delivery Date:,2026-12-18",
            "*,Order Details", "Type,Item,Description,Unit,Quantity,Price,Amount", ",>00123,Royal Gala,TRAY,40,21.50,860.00", "*** END OF PURCHASE ORDER", ""}))

        Dim importer = OrderImportFactory.GetImporterInstance(_sysArgs, OrderImportFormat.OrderImportFormatIndex.Brarovan)
        Dim orderIds As New List(Of Integer)
        ' The importer adds the id of each order it creates to orderIds. Assert.Single below
        ' requires exactly one.
        Dim result = importer.ImportOrderFile(file, CInt(customer.ID), orderIds)

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Dim order As New Order(_sysArgs)
        order.OpenRecord(Assert.Single(orderIds)).ThrowIfError()
        ' A new order takes the next order number and starts at version 1, whatever version the file gives.
        Assert.Equal({"PO4501", "1", "2026-12-18"}, {order.PoNumber, CStr(order.VersionNo), order.RequiredDate.ToString("yyyy-MM-dd")})
        Dim line = Assert.Single(order.OrderLines)
        ' Formats quantity with no decimals and price with two, so the line reads "APL-80 40
        ' 21.50".
        Assert.Equal("APL-80 40 21.50", $"{line.Product.ProductCode} {line.Quantity:0} {line.PricePerUnit:0.00}")
        Dim despatch As New Despatch(_sysArgs)
        ' The despatch is found by the new order's id. It must exist, and its local carrier must
        ' be the default set earlier.
        despatch.OpenRecordByFilterArguments(New Despatch.FilterArguments With {.OrderId = CInt(order.ID)}).ThrowIfError()
        Assert.Equal(CInt(carrier.ID), despatch.LocalTransportCompanyId)

        ' The same purchase order a second time is refused and writes nothing.
        result = importer.ImportOrderFile(file, CInt(customer.ID), New List(Of Integer))
        Assert.False(result.IsSuccessful)
        Assert.Contains("PO Number PO4501 has already been imported", result.ErrorMessage)
        IO.File.Delete(file)
    End Sub

    ''' <summary>As the example does it: the importer of the format's import method, given the format and the file.</summary>
    Private Function Import(ByVal format As CustomFileFormat, ByVal file As String, ByVal log As List(Of String)) As IMethodResult
        ' The importer class is picked from the format's import method id, which NewFormat always
        ' sets to the alternate pallet number update.
        Dim importer = CustomFileImportFactory.GetImporterInstance(_sysArgs, format.CustomFileFormatImportMethodId)
        ' Collects every log message from the importer, including per-row messages such as a
        ' pallet that cannot be found.
        importer.OnLogReceived = Sub(message) log.Add(message)
        Return importer.ImportFile(format, file)
    End Function

    Private Function NewFormat(ByVal code As String, ByVal fileType As CustomFileFormatFileType.CustomFileFormatFileTypeIndex, ByVal alternateColumn As String) As CustomFileFormat
        ' Each format is saved as an import format reading the Pallets sheet. RowOffset is 1 for
        ' Excel and 0 for CSV.
        Dim format As New CustomFileFormat(_sysArgs) With {.CustomFileFormatCode = code, .CustomFileFormatDescription = code,
            .CustomFileFormatTypeId = CustomFileFormatType.CustomFileFormatTypeIndex.Import, .CustomFileFormatFileTypeId = fileType,
            .CustomFileFormatImportMethodId = CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.AlternatePalletNumberUpdate,
            .ExcelSheetName = "Pallets", .RowOffset = If(fileType = CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Excel, 1, 0)}
        format.SaveRecord().ThrowIfError()
        ' Two mappings: "Pallet No" to PalletNumber, and the given column to
        ' AlternatePalletNumber. If the given column does not appear in the file (as with "Nothing
        ' Here"), the format is refused before any pallet is read.
        For Each mapping In {({"Pallet No", "PalletNumber"}), ({alternateColumn, "AlternatePalletNumber"})}
            Dim row As New CustomFileFormatMapping(_sysArgs) With {.CustomFileFormatId = CInt(format.ID), .ColumnName = mapping(0), .ImportFieldName = mapping(1)}
            row.SaveRecord().ThrowIfError()
        Next
        Return format
    End Function

    ''' <summary>
    ''' Opens the pallet by number, failing the test if it is missing, and returns its alternate
    ''' number.
    ''' </summary>
    Private Function AlternateNumber(ByVal palletNumber As String) As String
        Dim pallet As New Pallet(_sysArgs)
        pallet.OpenRecordByPalletNumber(palletNumber).ThrowIfError()
        Return pallet.AlternatePalletNumber
    End Function

    ''' <summary>An .xlsx with one sheet, Pallets, of text cells (shared strings), with the stylesheet Excel writes.</summary>
    Private Shared Sub WriteWorkbook(ByVal path As String, ParamArray rows As String()())
        Using doc = SpreadsheetDocument.Create(path, SpreadsheetDocumentType.Workbook)
            Dim wb = doc.AddWorkbookPart()
            wb.Workbook = New Workbook(New Sheets())
            ' Every distinct cell text goes into the shared string table once. Each cell then
            ' stores its text's index in that list.
            Dim strings = rows.SelectMany(Function(r) r).Distinct().ToList()
            wb.AddNewPart(Of SharedStringTablePart)().SharedStringTable = New SharedStringTable(strings.Select(Function(s) New SharedStringItem(New Text(s))))
            ' A stylesheet with a single default cell format (number format 0).
            wb.AddNewPart(Of WorkbookStylesPart)().Stylesheet = New Stylesheet(New CellFormats(New CellFormat() With {.NumberFormatId = 0UI}))
            Dim data As New SheetData()
            For r = 0 To rows.Length - 1
                Dim row As New Row() With {.RowIndex = CUInt(r + 1)}
                For c = 0 To rows(r).Length - 1
                    ' ChrW(65 + c) gives the column letter and r + 1 the row. For example, the
                    ' third row's second cell, AX-101, becomes B3 with shared string index 4.
                    row.Append(New Cell(New CellValue(strings.IndexOf(rows(r)(c)).ToString())) With {.CellReference = ChrW(65 + c) & (r + 1), .DataType = CellValues.SharedString})
                Next
                data.Append(row)
            Next
            Dim ws = wb.AddNewPart(Of WorksheetPart)()
            ws.Worksheet = New Worksheet(data)
            ' The sheet is named Pallets, matching the ExcelSheetName that NewFormat sets.
            wb.Workbook.Sheets.Append(New Sheet() With {.Id = wb.GetIdOfPart(ws), .SheetId = 1UI, .Name = "Pallets"})
        End Using
    End Sub

End Class
