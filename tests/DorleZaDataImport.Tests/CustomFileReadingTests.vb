' Calls DataImportMethods.OpenCsvFile and OpenExcelFile directly on temporary files that each test
' writes and later deletes. The CSV tests write plain text lines, then check column names, row
' count and cell values after the skipped offset lines. The Excel test builds a workbook with the
' Open XML SDK: a shared string table, a stylesheet with two date formats, and two sheets made
' through AddSheet from cells made by S and N.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DorleZa.DataImport
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' The first step of every custom file import (BaseCustomFileImport.ImportCsvFile/ImportExcelFile):
''' the file is read into a table whose headings are later matched to the format's mappings.
''' </summary>
Public Class CustomFileReadingTests

    <Fact>
    Public Sub CsvFileSkipsOffsetLinesStripsQuotesAndRejectsRowsWiderThanTheHeader()
        Dim path = IO.Path.GetTempFileName()
        File.WriteAllLines(path, {"Exported 05/03/2024", """PalletNumber"",""AlternatePalletNumber"",Note",
                                  """P100"",ALT-1,ok", "P101,""ALT-2""", "P102,ALT-3,a""b"})
        Dim dt = DataImportMethods.OpenCsvFile(path, 1)

        Assert.Equal({"PalletNumber", "AlternatePalletNumber", "Note"}, dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal({"P100", "ALT-1", "ok"}, dt.Rows(0).ItemArray)
        Assert.Equal("ALT-2", dt.Rows(1)("AlternatePalletNumber"))
        Assert.True(IsDBNull(dt.Rows(1)("Note")))
        Assert.Equal("a""b", dt.Rows(2)("Note"))

        ' A fourth cell on a row under a three-column header makes OpenCsvFile throw an exception
        ' derived from ArgumentException.
        File.AppendAllLines(path, {"P103,ALT-4,x,extra"})
        Assert.ThrowsAny(Of ArgumentException)(Function() DataImportMethods.OpenCsvFile(path, 1))
        File.Delete(path)
        ' Once the file is deleted, calling without an offset surfaces a FileNotFoundException.
        Assert.Throws(Of FileNotFoundException)(Function() DataImportMethods.OpenCsvFile(path))
    End Sub

    <Fact>
    Public Sub CsvFileKeepsACommaInsideAQuotedCellAndReadsAnInchMarkInsideAnUnquotedCellAsText()
        Dim path = IO.Path.GetTempFileName()
        ' The quoted cell keeps its comma. The unquoted cell ending in a quote mark still splits
        ' at the following comma, so Qty reads 6.
        File.WriteAllLines(path, {"PalletNumber,Note,Qty", "P200,""Box, large"",5", "P201,Tray 12"",6"})
        Dim dt = DataImportMethods.OpenCsvFile(path, 0)

        Assert.Equal(3, dt.Columns.Count)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal({"P200", "Box, large", "5"}, dt.Rows(0).ItemArray)
        Assert.Equal({"P201", "Tray 12", "6"}, dt.Rows(1).ItemArray)
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub ExcelSheetIsPickedByNameAndCellsAreMatchedByColumnLetterWithDatesConverted()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xlsx")
        Using doc = SpreadsheetDocument.Create(path, SpreadsheetDocumentType.Workbook)
            Dim wb = doc.AddWorkbookPart()
            wb.Workbook = New Workbook(New Sheets())
            ' Indices 0–8 here are what S refers to; for example, S("A2", 2) is PalletNumber.
            wb.AddNewPart(Of SharedStringTablePart)().SharedStringTable = New SharedStringTable(
                {"ignore", "Pallet report", "PalletNumber", "Grade", "Packed", "Shipped", "P100", "P101", "Class 1"}.
                Select(Function(s) New SharedStringItem(New Text(s))))
            ' Style 1 is the built-in date format 14, style 2 a custom dd/mm/yyyy format.
            wb.AddNewPart(Of WorkbookStylesPart)().Stylesheet = New Stylesheet(
                New NumberingFormats(New NumberingFormat() With {.NumberFormatId = 164UI, .FormatCode = "dd/mm/yyyy"}),
                New CellFormats(New CellFormat() With {.NumberFormatId = 0UI}, New CellFormat() With {.NumberFormatId = 14UI},
                                New CellFormat() With {.NumberFormatId = 164UI}))
            ' Summary is the first sheet, so finding Pallets shows selection by name and not by
            ' position.
            AddSheet(wb, 1, "Summary", New Row(S("A1", 0)))
            ' Row 1 is a title skipped by offset 1, and row 2 holds the headings. B3 is absent, so
            ' P100's Grade is DBNull. The serial 45356 comes back as a date under style 1 (format
            ' 14) but as text "2024-03-05" under style 2 (the custom dd/mm/yyyy format).
            AddSheet(wb, 2, "Pallets", New Row(S("A1", 1)),
                     New Row(S("A2", 2), S("B2", 3), S("C2", 4), S("D2", 5)),
                     New Row(S("A3", 6), N("C3", "45356", 1UI), N("D3", "45356", 2UI)),
                     New Row(S("A4", 7), S("B4", 8)))
        End Using

        ' "PALLETS" finds the sheet named "Pallets", so the name match ignores case.
        Dim dt = DataImportMethods.OpenExcelFile(path, "PALLETS", 1)

        Assert.Equal({"PalletNumber", "Grade", "Packed", "Shipped"}, dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("P100", dt.Rows(0)("PalletNumber"))
        Assert.True(IsDBNull(dt.Rows(0)("Grade")))
        Assert.Equal(#3/5/2024#, CDate(dt.Rows(0)("Packed")))
        Assert.Equal("2024-03-05", dt.Rows(0)("Shipped"))
        Assert.Equal("Class 1", dt.Rows(1)("Grade"))

        ' A missing sheet raises MethodResultException instead of returning an empty table.
        Dim ex = Assert.Throws(Of MethodResultException)(Function() DataImportMethods.OpenExcelFile(path, "Stock"))
        Assert.Contains("Unable to find Sheet Stock", ex.Message)
        File.Delete(path)
    End Sub

    ''' <summary>
    ''' Adds a worksheet part, then a Sheet entry linked to it by the relationship id from
    ''' GetIdOfPart; callers pass distinct sheet ids (1, 2).
    ''' </summary>
    Private Shared Sub AddSheet(wb As WorkbookPart, id As UInteger, name As String, ParamArray rows As Row())
        Dim ws = wb.AddNewPart(Of WorksheetPart)()
        ws.Worksheet = New Worksheet(New SheetData(rows))
        wb.Workbook.Sheets.Append(New Sheet() With {.Id = wb.GetIdOfPart(ws), .SheetId = id, .Name = name})
    End Sub

    ''' <summary>
    ''' Shared-string cell whose value is an index into the table set up in the test.
    ''' </summary>
    Private Shared Function S(ref As String, index As Integer) As Cell
        Return New Cell(New CellValue(index.ToString())) With {.CellReference = ref, .DataType = CellValues.SharedString}
    End Function

    ''' <summary>
    ''' Numeric cell with no DataType; StyleIndex selects a CellFormat, and through it the number
    ''' format that decides date handling.
    ''' </summary>
    Private Shared Function N(ref As String, value As String, style As UInteger) As Cell
        Return New Cell(New CellValue(value)) With {.CellReference = ref, .StyleIndex = style}
    End Function

End Class
