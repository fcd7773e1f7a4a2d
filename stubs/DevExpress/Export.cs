// Stand-in for DevExpress Export.Xl (the spreadsheet exporter), Skins and the date-edit popup form: sheets of rows and cells written out as CSV, XLS (HTML table) or XLSX when the document is disposed.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.Export.Xl
{
    public enum XlDocumentFormat { Xlsx, Xls, Csv }
    public enum XlFontSchemeStyles { None, Minor, Major }
    public enum XlThemeColor { None, Dark1, Light1, Dark2, Light2, Accent1, Accent2, Accent3, Accent4, Accent5, Accent6, Hyperlink, FollowedHyperlink }

    public class XlColor
    {
        public XlThemeColor ThemeColor { get; private set; }
        public double Tint { get; private set; }
        public Color Rgb { get; private set; }
        public static XlColor FromTheme(XlThemeColor color, double tint) => new XlColor { ThemeColor = color, Tint = tint };
        public static XlColor FromArgb(int r, int g, int b) => new XlColor { Rgb = Color.FromArgb(r, g, b) };
    }
    public class XlFill { public XlColor ForeColor { get; private set; } public static XlFill SolidFill(XlColor color) => new XlFill { ForeColor = color }; }
    public class XlFont
    {
        public string Name { get; set; } = "Calibri";
        public double Size { get; set; } = 11;
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public XlColor Color { get; set; }
        public XlFontSchemeStyles SchemeStyle { get; set; }
        internal XlFont Clone() => (XlFont)MemberwiseClone();
    }
    public class XlNumberFormat
    {
        internal XlNumberFormat(string code) { FormatCode = code; }
        public string FormatCode { get; }
        /// <summary>
        /// These format codes are .NET format strings that the stub passes to ToString, whereas the
        /// library's number formats carry Excel format codes.
        /// </summary>
        public static XlNumberFormat ShortDate { get; } = new XlNumberFormat("d");
        public static XlNumberFormat ShortDateTime { get; } = new XlNumberFormat("g");
        public static XlNumberFormat Number { get; } = new XlNumberFormat("0");
        public static XlNumberFormat Number2 { get; } = new XlNumberFormat("0.00");
        public static XlNumberFormat General { get; } = new XlNumberFormat("");
    }
    public class XlCellFormatting
    {
        public XlFont Font { get; set; }
        public XlFill Fill { get; set; }
        public XlNumberFormat NumberFormat { get; set; }
        public void CopyFrom(XlCellFormatting other) { if (other == null) return; Font = other.Font?.Clone(); Fill = other.Fill; NumberFormat = other.NumberFormat; }
        public static implicit operator XlCellFormatting(XlNumberFormat format) => new XlCellFormatting { NumberFormat = format };
    }
    public struct XlVariantValue
    {
        public object Value { get; private set; }
        public static XlVariantValue FromObject(object value) => new XlVariantValue { Value = value is DBNull ? null : value };
        public static implicit operator XlVariantValue(string value) => new XlVariantValue { Value = value };
        public static implicit operator XlVariantValue(double value) => new XlVariantValue { Value = value };
        public static implicit operator XlVariantValue(DateTime value) => new XlVariantValue { Value = value };
        public static implicit operator XlVariantValue(bool value) => new XlVariantValue { Value = value };
        public bool IsEmpty => Value == null;
    }
    public class XlCellRange { public int FirstRow, LastRow, FirstColumn, LastColumn; }
    public class XlDocumentOptions { public CultureInfo Culture { get; set; } = CultureInfo.CurrentCulture; public int MaxRowCount { get; internal set; } = 1048576; }
    public class XlSheetViewOptions { public bool ShowRowColumnHeaders { get; set; } = true; public bool ShowGridLines { get; set; } = true; }

    public interface IXlCell : IDisposable { XlVariantValue Value { get; set; } void ApplyFormatting(XlCellFormatting formatting); }
    public interface IXlColumn : IDisposable { int WidthInPixels { get; set; } void ApplyFormatting(XlCellFormatting formatting); }
    public interface IXlRow : IDisposable { IXlCell CreateCell(); int RowIndex { get; } }
    public interface IXlSheet : IDisposable { string Name { get; set; } XlSheetViewOptions ViewOptions { get; } IXlRow CreateRow(); IXlColumn CreateColumn(); XlCellRange AutoFilterRange { get; set; } XlCellRange DataRange { get; } }
    public interface IXlDocument : IDisposable { XlDocumentOptions Options { get; } IXlSheet CreateSheet(); }
    public interface IXlExporter { IXlDocument CreateDocument(Stream stream); }

    public static class XlExport
    {
        public static IXlExporter CreateExporter(XlDocumentFormat format) => new Exporter(format);

        class Exporter : IXlExporter
        {
            readonly XlDocumentFormat format;
            public Exporter(XlDocumentFormat format) { this.format = format; }
            public IXlDocument CreateDocument(Stream stream) => new Document(format, stream);
        }
        class Cell : IXlCell
        {
            internal XlCellFormatting Formatting;
            public XlVariantValue Value { get; set; }
            public void ApplyFormatting(XlCellFormatting formatting) => Formatting = formatting;
            public void Dispose() { }
        }
        class Column : IXlColumn { internal XlCellFormatting Formatting; public int WidthInPixels { get; set; } public void ApplyFormatting(XlCellFormatting formatting) => Formatting = formatting; public void Dispose() { } }
        class Row : IXlRow { internal readonly List<Cell> Cells = new List<Cell>(); public int RowIndex { get; internal set; } public IXlCell CreateCell() { var c = new Cell(); Cells.Add(c); return c; } public void Dispose() { } }
        class Sheet : IXlSheet
        {
            internal readonly List<Row> Rows = new List<Row>(); internal readonly List<Column> Columns = new List<Column>();
            public string Name { get; set; }
            public XlSheetViewOptions ViewOptions { get; } = new XlSheetViewOptions();
            public IXlRow CreateRow() { var r = new Row { RowIndex = Rows.Count }; Rows.Add(r); return r; }
            public IXlColumn CreateColumn() { var c = new Column(); Columns.Add(c); return c; }
            public XlCellRange AutoFilterRange { get; set; }
            public XlCellRange DataRange => new XlCellRange { LastRow = Math.Max(0, Rows.Count - 1), LastColumn = Math.Max(0, Rows.Select(r => r.Cells.Count).DefaultIfEmpty(1).Max() - 1) };
            public void Dispose() { }
        }
        // Writes the sheets when disposed: CSV and XLS (an HTML table) take the first sheet; XLSX gets the first sheet's rows.
        class Document : IXlDocument
        {
            readonly XlDocumentFormat format; readonly Stream stream; readonly List<Sheet> sheets = new List<Sheet>();
            public Document(XlDocumentFormat format, Stream stream) { this.format = format; this.stream = stream; Options.MaxRowCount = format == XlDocumentFormat.Xls ? 65536 : format == XlDocumentFormat.Csv ? int.MaxValue : 1048576; }
            public XlDocumentOptions Options { get; } = new XlDocumentOptions();
            public IXlSheet CreateSheet() { var s = new Sheet { Name = "Sheet" + (sheets.Count + 1) }; sheets.Add(s); return s; }
            string Text(Sheet sheet, Cell c, int col)
            {
                var v = c.Value.Value; var fmt = c.Formatting?.NumberFormat ?? (col < sheet.Columns.Count ? sheet.Columns[col].Formatting?.NumberFormat : null);
                if (v == null) return "";
                if (v is DateTime d) return d.ToString(string.IsNullOrEmpty(fmt?.FormatCode) ? "d" : fmt.FormatCode, Options.Culture);
                if (v is IFormattable f && !(v is Enum)) return f.ToString(null, format == XlDocumentFormat.Xlsx ? CultureInfo.InvariantCulture : Options.Culture);
                return Convert.ToString(v, Options.Culture);
            }
            public void Dispose()
            {
                // Column widths, fonts, fills, auto-filter ranges and sheet view options are
                // stored but never written in this stub, while the library's exporter writes them
                // into the file.
                var all = sheets.SelectMany(s => s.Rows.Select(r => r.Cells.Select((c, i) => Text(s, c, i)).ToArray())).ToList();
                var header = all.FirstOrDefault() ?? new string[0]; var rows = all.Skip(1);
                if (format == XlDocumentFormat.Xlsx) XtraGrid.TableExport.Xlsx(stream, header, rows);
                else
                {
                    var tmp = Path.GetTempFileName();
                    if (format == XlDocumentFormat.Csv) XtraGrid.TableExport.Csv(tmp, header, rows, Options.Culture.TextInfo.ListSeparator);
                    else XtraGrid.TableExport.Html(tmp, sheets.FirstOrDefault()?.Name ?? "", header, rows);
                    var bytes = File.ReadAllBytes(tmp); File.Delete(tmp); stream.Write(bytes, 0, bytes.Length);
                }
                stream.Flush();
            }
        }
    }
}

namespace DevExpress.Skins
{
    public class SkinContainer { public SkinContainer(string name) { SkinName = name; } public string SkinName { get; } }
    public class SkinContainerCollection : List<SkinContainer> { }
    public class SkinManager
    {
        public static SkinManager Default { get; } = new SkinManager();
        /// <summary>
        /// This stub lists only three skin names, while the library's default manager registers
        /// many more.
        /// </summary>
        public SkinContainerCollection Skins { get; } = new SkinContainerCollection { new SkinContainer("DevExpress Style"), new SkinContainer("Office 2019 Colorful"), new SkinContainer("Basic") };
        public static bool AllowFormSkins { get; private set; }
        public static void EnableFormSkins() => AllowFormSkins = true;
        /// <summary>
        /// This stub turns form skins on for every operating system, while the library method
        /// leaves them off on Windows Vista.
        /// </summary>
        public static void EnableFormSkinsIfNotVista() => AllowFormSkins = true;
        public static void DisableFormSkins() => AllowFormSkins = false;
    }

    // Without skins every element is painted in the system colours, so a skin colour is the colour asked for.
    public class SkinColor { public Color BackColor { get; set; } = SystemColors.Control; public Color ForeColor { get; set; } = SystemColors.ControlText; }
    public class SkinElement { public SkinColor Color { get; } = new SkinColor(); }
    public class Skin
    {
        public SkinElement this[string elementName] => new SkinElement();
        public Color TranslateColor(Color color) => color;
    }
    public static class CommonSkins
    {
        public const string SkinForm = "Form";
        /// <summary>
        /// Every call gives a new skin whatever look and feel is passed, and any element name gives
        /// a fresh element in system colours, unlike the library, which returns the active skin and
        /// its defined elements.
        /// </summary>
        public static Skin GetSkin(LookAndFeel.UserLookAndFeel lookAndFeel) => new Skin();
    }
}

namespace DevExpress.XtraEditors.Popup
{
    public class PopupBaseForm : Form { public PopupBaseForm() { FormBorderStyle = FormBorderStyle.None; ShowInTaskbar = false; } }
    public class DateEditCalendar : MonthCalendar { public DateTime DateTime { get => SelectionStart; set { if (value >= MinDate && value <= MaxDate) SetDate(value); } } }
    public class PopupDateEditForm : PopupBaseForm
    {
        public PopupDateEditForm() { Calendar = new DateEditCalendar(); Controls.Add(Calendar); AutoSize = true; }
        public DateEditCalendar Calendar { get; }
    }
}
