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
''' 127.0.0.1:1433, a new catalog per run) before it writes a receipt.
''' </summary>
Public Class InwardsReceiptImporterTests

    <Fact>
    Public Sub TheWorkbooksPalletLinesAreReadAndTheirProductsAndPalletTypesChecked()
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
