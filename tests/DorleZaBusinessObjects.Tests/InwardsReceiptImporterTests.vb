Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The inwards receipt import from a workbook (format 1), read through the Excel stand-in. The importer
''' checks each product code and pallet type it reads against the database (the SQL Server stand-in,
''' 127.0.0.1:1433, a new catalog per run, the DorleZa tables installed) before it writes a receipt.
''' </summary>
Public Class InwardsReceiptImporterTests

    <Fact>
    Public Sub TheWorkbooksPalletLinesAreCheckedAndItsPalletsReceiptedIntoTheFacility()
        ' ZSHIP_CM's 23 columns; the importer finds its fields by position: pack type 11 (L),
        ' pallet number 15 (P), product code 16 (Q), pack quantity 21 (V).
        Dim lines As New List(Of Object()) From {
            Enumerable.Range(0, 23).Select(Function(i) CObj("Col" & i)).ToArray(),
            Line(1001, "APL-80", "B1", 10),
            Line(1001, "PEA-60", "C2", 4.5),
            Line(Nothing, "KIWI-99", "D1", 3),
            Line(1002, 4011, "B2", 20)}
        Dim fileName = WriteWorkbook("ZSHIP_CM", lines)
        Dim app As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=ReceiptTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
        DorleZa.ApplicationLogic.NotificationHandlers.NotificationRegistry.Register(app)
        app.SysArgs.AppUserId = 1
        Dim errors As New List(Of IMethodResult)
        Dim importer As New InwardsReceiptImporter(app.SysArgs, 1)
        AddHandler importer.ImportError, Sub(result) errors.Add(result)
        importer.Init(1, 1)

        importer.ImportFile(fileName)
        File.Delete(fileName)

        ' Nothing in the new catalog matches, so the import stops at the check, naming what it read:
        ' each product code once (a number as the cell holds it), each pallet type by its first letter.
        Dim message As String = Assert.Single(errors).ErrorMessage
        Assert.Equal(IMethodResult.MethodResultStatus.Failed, errors(0).Result)
        Dim reported = Regex.Matches(message, "Unable to open (Product|Pallet Type) record with code ([^.]*)\.").
            Cast(Of Match)().Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value).ToList()
        Assert.Equal({"Product APL-80", "Product PEA-60", "Product 4011", "Pallet Type B", "Pallet Type C"}, reported)
        ' The line without a pallet number (KIWI-99, pack type D) was dropped.

        ' With APL-80 and pallet type B on file (their handling unit and pallet base packaging materials,
        ' which the receipt's pallet fetch joins), a workbook of its two pallets is receipted into PH1:
        ' each pallet linked to the receipt, in the facility, its packs rolled up into a pallet line.
        Dim args = app.SysArgs
        Dim tray As New PackagingMaterial(args) With {.PackagingMaterialCode = "TRAY", .PackagingMaterialDescription = "Tray carton"}
        tray.SaveRecord().ThrowIfError()
        Dim base As New PackagingMaterial(args) With {.PackagingMaterialCode = "BINPAL", .PackagingMaterialDescription = "Bin pallet base"}
        base.SaveRecord().ThrowIfError()
        Dim unit As New HandlingUnit(args) With {.HandlingUnitCode = "TRAY", .DescriptionField = "Tray carton", .PackagingMaterialId = CInt(tray.ID)}
        unit.SaveRecord().ThrowIfError()
        Dim bins As New PalletType(args) With {.PalletTypeCode = "B", .PalletTypeDescription = "Bin pallet", .PackagingMaterialId = CInt(base.ID)}
        bins.SaveRecord().ThrowIfError()
        Dim apples As New Produce(args) With {.ProduceCode = "APL", .DescriptionField = "Apples"}
        apples.SaveRecord().ThrowIfError()
        Dim group As New ProductGroup(args) With {.ProductGroupCode = "APL", .DescriptionField = "Apples"}
        group.SaveRecord().ThrowIfError()
        Dim product As New Product(args) With {.ProductCode = "APL-80", .ProductDescription = "Apples count 80", .ProduceId = CInt(apples.ID),
            .HandlingUnitId = CInt(unit.ID), .Weight = 18.5D, .FruitPerPack = 80, .ProductGroupId = CInt(group.ID), .OrderUnitTypeId = 2}
        product.SaveRecord().ThrowIfError()
        Dim perPallet As New ProductToPalletType(args) With {.ProductId = CInt(product.ID), .PalletTypeId = CInt(bins.ID), .UnitsPerPallet = 48}
        perPallet.SaveRecord().ThrowIfError()
        Dim supplier As New Supplier(args) With {.SupplierCode = "SUP1", .DescriptionField = "Orchard Supplies"}
        supplier.SaveRecord().ThrowIfError()
        Dim packer As New Packer(args) With {.PackerCode = "P1", .PackerDescription = "Line One", .PackerPackingCode = "12",
            .NextUniquePackNumber = 1, .NextUniquePalletNumber = 1, .BatchCreationRuleId = BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting}
        packer.SaveRecord().ThrowIfError()
        Dim site As New Facility(args) With {.FacilityCode = "PH1", .FacilityDescription = "Packhouse One", .PackerId = CInt(packer.ID)}
        site.SaveRecord().ThrowIfError()
        fileName = WriteWorkbook("ZSHIP_CM", New List(Of Object()) From {lines(0), Line(1001, "APL-80", "B1", 10), Line(1002, "APL-80", "B2", 20)})
        errors.Clear()
        importer = New InwardsReceiptImporter(args, 1)
        AddHandler importer.ImportError, Sub(result) errors.Add(result)
        importer.Init(CInt(supplier.ID), CInt(site.ID))

        importer.ImportFile(fileName)
        File.Delete(fileName)

        Assert.Empty(errors.Select(Function(e) e.ErrorMessage))
        Dim receipt As New InwardsReceipt(args)
        Dim byFile As New InwardsReceipt.FilterArguments
        byFile.ImportFileName("=") = Path.GetFileName(fileName)
        receipt.OpenRecordByFilterArguments(byFile).ThrowIfError()
        Dim receipted = receipt.InwardsReceiptPallets.Select(Function(link) link.Pallet).
            Select(Function(p) $"{p.PalletNumber} in {p.FacilityId}: " & String.Join(", ", p.PalletLines.Select(Function(l) $"{l.ProductId} x {l.Quantity:0}"))).ToList()
        Assert.Equal({$"000001001 in {site.ID}: {product.ID} x 10", $"000001002 in {site.ID}: {product.ID} x 20"}, receipted)
    End Sub

    <Fact>
    Public Sub AWorkbookWithoutTheReceiptSheetIsRefusedByName()
        Dim fileName = WriteWorkbook("Sheet1", New List(Of Object()) From {Line(1001, "APL-80", "B1", 10)})
        Dim errors As New List(Of IMethodResult)
        ' The sheet is looked for before anything reads the database.
        Dim importer As New InwardsReceiptImporter(Nothing, 1)
        AddHandler importer.ImportError, Sub(result) errors.Add(result)

        importer.ImportFile(fileName)
        File.Delete(fileName)

        Assert.Equal(IMethodResult.MethodResultStatus.Failed, Assert.Single(errors).Result)
        Assert.Equal("The selected file does not contain a sheet called ZSHIP_CM", errors(0).ErrorMessage)
    End Sub

    ''' <summary>One receipt line of 23 cells: the pack type, pallet number, product and quantity, the rest empty.</summary>
    Private Shared Function Line(palletNumber As Object, productCode As Object, packType As String, quantity As Double) As Object()
        Dim cells(22) As Object
        cells(3) = "SHIP-7"
        cells(9) = "GR01"
        cells(11) = packType
        cells(15) = palletNumber
        cells(16) = productCode
        cells(21) = quantity
        Return cells
    End Function

    ''' <summary>An .xlsx of one sheet (up to 26 columns): text cells as shared strings, numbers as numbers.</summary>
    Private Shared Function WriteWorkbook(sheetName As String, rows As List(Of Object())) As String
        Dim fileName = Path.Combine(Path.GetTempPath(), $"receipt{Guid.NewGuid().ToString("N").Substring(0, 8)}.xlsx")
        Using doc = SpreadsheetDocument.Create(fileName, SpreadsheetDocumentType.Workbook)
            Dim book = doc.AddWorkbookPart()
            book.Workbook = New Workbook()
            Dim strings = book.AddNewPart(Of SharedStringTablePart)()
            strings.SharedStringTable = New SharedStringTable()
            Dim data As New SheetData()
            For r = 0 To rows.Count - 1
                Dim row As New Row() With {.RowIndex = CUInt(r + 1)}
                For c = 0 To rows(r).Length - 1
                    Dim value = rows(r)(c)
                    If value Is Nothing Then Continue For
                    Dim cell As New Cell() With {.CellReference = ChrW(AscW("A"c) + c) & (r + 1)}
                    If TypeOf value Is String Then
                        strings.SharedStringTable.AppendChild(New SharedStringItem(New Text(CStr(value))))
                        cell.DataType = CellValues.SharedString
                        cell.CellValue = New CellValue(CStr(strings.SharedStringTable.ChildElements.Count - 1))
                    Else
                        cell.CellValue = New CellValue(Convert.ToDouble(value).ToString(Globalization.CultureInfo.InvariantCulture))
                    End If
                    row.AppendChild(cell)
                Next
                data.AppendChild(row)
            Next
            Dim sheetPart = book.AddNewPart(Of WorksheetPart)()
            sheetPart.Worksheet = New Worksheet(data)
            book.Workbook.AppendChild(New Sheets(New Sheet() With {.Id = book.GetIdOfPart(sheetPart), .SheetId = 1UI, .Name = sheetName}))
        End Using
        Return fileName
    End Function

End Class
