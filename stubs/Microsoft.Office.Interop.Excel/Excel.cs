// Stands in for Microsoft.Office.Interop.Excel, Excel driven through COM: Application, Workbooks.Open,
// Workbook.Worksheets(name) and Close, Worksheet.UsedRange and Cells(row, column), Range.Rows, Columns,
// Count and Value, and Application.Quit, as 008 InwardsReceiptImporter reads its receipt workbook.
// No Excel runs: Open reads the .xlsx through DocumentFormat.OpenXml into memory. A cell's Value is what
// the cell holds: its shared or inline text, a number as a Double (a Date where the cell's number format
// is a date or time format, as Excel gives it), a Boolean, or null when empty. A sheet name that the
// workbook lacks fails as Excel's does, with a COMException (DISP_E_BADINDEX).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;

namespace Microsoft.Office.Interop.Excel
{
    public class Application
    {
        public Workbooks Workbooks { get; } = new Workbooks();

        // The workbooks were read whole at Open, so there is no Excel process to end.
        public void Quit() { }
    }

    public class Workbooks
    {
        public Workbook Open(string Filename) => new Workbook(Filename);
    }

    public class Workbook
    {
        private readonly Dictionary<string, Worksheet> _sheets = new Dictionary<string, Worksheet>(StringComparer.OrdinalIgnoreCase);

        internal Workbook(string fileName)
        {
            using (var doc = SpreadsheetDocument.Open(fileName, false))
            {
                var part = doc.WorkbookPart;
                var shared = part.SharedStringTablePart?.SharedStringTable.Elements<SharedStringItem>()
                    .Select(i => i.Text?.Text ?? string.Concat(i.Elements<Run>().Select(r => r.Text?.Text))).ToArray();
                var dateStyles = DateStyles(part.WorkbookStylesPart?.Stylesheet);
                foreach (var sheet in part.Workbook.Sheets.Elements<Sheet>())
                {
                    // Worksheets leaves chart sheets out, as Excel's does.
                    if (part.GetPartById(sheet.Id) is WorksheetPart sheetPart)
                        _sheets[sheet.Name] = new Worksheet(sheetPart.Worksheet, shared, dateStyles);
                }
            }
        }

        public Sheets Worksheets => new Sheets(_sheets);

        public void Close() { }

        // Cell format positions whose number format is a built-in date/time one (14-22, 45-47) or a
        // custom one with date or time parts outside quoted text, escapes and [..] sections.
        private static HashSet<uint> DateStyles(Stylesheet styles)
        {
            var dates = new HashSet<uint>();
            var custom = styles?.NumberingFormats?.Elements<NumberingFormat>()
                .ToDictionary(f => f.NumberFormatId.Value, f => f.FormatCode.Value) ?? new Dictionary<uint, string>();
            var formats = styles?.CellFormats?.Elements<CellFormat>().ToList() ?? new List<CellFormat>();
            for (int i = 0; i < formats.Count; i++)
            {
                uint id = formats[i].NumberFormatId?.Value ?? 0;
                if ((id >= 14 && id <= 22) || (id >= 45 && id <= 47) ||
                    (custom.TryGetValue(id, out var code) && Regex.IsMatch(Regex.Replace(code, "\"[^\"]*\"|\\[[^\\]]*\\]|[\\\\_*].", ""), "[dmyhs]", RegexOptions.IgnoreCase)))
                    dates.Add((uint)i);
            }
            return dates;
        }
    }

    public class Sheets
    {
        private readonly Dictionary<string, Worksheet> _sheets;

        internal Sheets(Dictionary<string, Worksheet> sheets) { _sheets = sheets; }

        public object this[object Index]
        {
            get
            {
                if (Index is string name && _sheets.TryGetValue(name, out var sheet))
                    return sheet;
                throw new COMException("Invalid index. (Exception from HRESULT: 0x8002000B (DISP_E_BADINDEX))", unchecked((int)0x8002000B));
            }
        }
    }

    public class Worksheet
    {
        private readonly Dictionary<long, object> _values = new Dictionary<long, object>();
        private int _firstRow = int.MaxValue, _firstColumn = int.MaxValue, _lastRow, _lastColumn;

        internal Worksheet(DocumentFormat.OpenXml.Spreadsheet.Worksheet sheet, string[] shared, HashSet<uint> dateStyles)
        {
            int rowIndex = 0;
            foreach (var row in sheet.Descendants<Row>())
            {
                rowIndex = (int)(row.RowIndex?.Value ?? (uint)rowIndex + 1);
                int column = 0;
                foreach (var cell in row.Elements<Cell>())
                {
                    column = cell.CellReference?.Value == null ? column + 1 : ColumnOf(cell.CellReference.Value);
                    _firstRow = Math.Min(_firstRow, rowIndex); _lastRow = Math.Max(_lastRow, rowIndex);
                    _firstColumn = Math.Min(_firstColumn, column); _lastColumn = Math.Max(_lastColumn, column);
                    var value = ValueOf(cell, shared, dateStyles);
                    if (value != null)
                        _values[Key(rowIndex, column)] = value;
                }
            }
        }

        // From the first to the last cell the sheet holds; A1 alone when it holds none.
        public Range UsedRange => _lastRow == 0
            ? new Range(this, 1, 1, 1, 1)
            : new Range(this, _firstRow, _firstColumn, _lastRow - _firstRow + 1, _lastColumn - _firstColumn + 1);

        public Range Cells => new Range(this, 1, 1, 1048576, 16384);

        internal object ValueAt(int row, int column) => _values.TryGetValue(Key(row, column), out var value) ? value : null;

        private static long Key(int row, int column) => ((long)row << 16) | (uint)column;

        // "AB12" gives 28.
        private static int ColumnOf(string reference)
        {
            int column = 0;
            foreach (char c in reference.TakeWhile(char.IsLetter))
                column = column * 26 + (char.ToUpperInvariant(c) - 'A' + 1);
            return column;
        }

        private static object ValueOf(Cell cell, string[] shared, HashSet<uint> dateStyles)
        {
            var type = cell.DataType?.Value;
            if (type == CellValues.InlineString)
                return cell.InlineString?.Text?.Text ?? string.Concat(cell.InlineString?.Elements<Run>().Select(r => r.Text?.Text) ?? new string[0]);
            string text = cell.CellValue?.Text;
            if (string.IsNullOrEmpty(text))
                return null;
            if (type == CellValues.SharedString)
                return shared[int.Parse(text, CultureInfo.InvariantCulture)];
            if (type == CellValues.Boolean)
                return text == "1";
            if (type == CellValues.String || type == CellValues.Error)
                return text;
            double number = double.Parse(text, CultureInfo.InvariantCulture);
            if (cell.StyleIndex != null && dateStyles.Contains(cell.StyleIndex.Value))
                return DateTime.FromOADate(number);
            return number;
        }
    }

    public class Range
    {
        private readonly Worksheet _sheet;
        private readonly int _row, _column, _rows, _columns;

        internal Range(Worksheet sheet, int row, int column, int rows, int columns, int count = -1)
        {
            _sheet = sheet; _row = row; _column = column; _rows = rows; _columns = columns;
            Count = count < 0 ? rows * columns : count;
        }

        // Rows and Columns are the same cells, counted by rows or by columns.
        public Range Rows => new Range(_sheet, _row, _column, _rows, _columns, _rows);

        public Range Columns => new Range(_sheet, _row, _column, _rows, _columns, _columns);

        public int Count { get; }

        // Cells(row, column), both from 1, relative to the range's first cell.
        public Range this[object RowIndex, object ColumnIndex] =>
            new Range(_sheet, _row + Convert.ToInt32(RowIndex) - 1, _column + Convert.ToInt32(ColumnIndex) - 1, 1, 1);

        // The value of the range's first cell (the importer reads one cell at a time).
        public object Value => _sheet.ValueAt(_row, _column);
    }
}
