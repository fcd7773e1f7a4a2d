// Stand-in for DevExpress XtraPrinting export options (PDF, XLS, XLSX, CSV, text, HTML) taken by grid, chart and pivot export, and the printable interfaces that grid and pivot carry.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace DevExpress.XtraPrinting
{
    /// <summary>
    /// Both interfaces are empty here, while the library's IBasePrintable declares the members a
    /// printing link calls to build a document, such as CreateArea. Implementing them here gives a
    /// type nothing to print with.
    /// </summary>
    public interface IBasePrintable { }
    public interface IPrintable : IBasePrintable { }
    public enum PdfJpegImageQuality { Lowest, Low, Medium, High, Highest }
    public enum TextExportMode { Value, Text }
    public enum XlsExportMode { SingleFile, SingleFilePageByPage, DifferentFiles }
    public enum XlsxExportMode { SingleFile, SingleFilePageByPage, DifferentFiles }
    public enum HtmlExportMode { SingleFile, SingleFilePageByPage, DifferentFiles }

    public class ExportOptionsBase { }
    public class PdfDocumentOptions
    {
        public string Application { get; set; } = "";
        public string Author { get; set; } = "";
        public string Title { get; set; } = "";
        public string Subject { get; set; } = "";
        public string Keywords { get; set; } = "";
        public string Producer { get; set; } = "";
    }
    public class PdfExportOptions : ExportOptionsBase
    {
        public PdfJpegImageQuality ImageQuality { get; set; } = PdfJpegImageQuality.Highest;
        public PdfDocumentOptions DocumentOptions { get; } = new PdfDocumentOptions();
        public string PageRange { get; set; } = "";
        public bool Compressed { get; set; } = true;
        public bool ConvertImagesToJpeg { get; set; } = true;
    }
    public class XlExportOptionsBase : ExportOptionsBase
    {
        public string SheetName { get; set; } = "Sheet";
        public bool ShowGridLines { get; set; }
        public TextExportMode TextExportMode { get; set; }
        public bool RawDataMode { get; set; }
        public bool ExportHyperlinks { get; set; } = true;
    }
    public class XlsExportOptions : XlExportOptionsBase
    {
        public XlsExportOptions() { }
        public XlsExportOptions(TextExportMode mode) { TextExportMode = mode; }
        public bool Suppress256ColumnsWarning { get; set; }
        public bool Suppress65536RowsWarning { get; set; }
        public XlsExportMode ExportMode { get; set; }
    }
    public class XlsxExportOptions : XlExportOptionsBase
    {
        public XlsxExportOptions() { }
        public XlsxExportOptions(TextExportMode mode) { TextExportMode = mode; }
        public XlsxExportMode ExportMode { get; set; }
    }
    public class TextExportOptionsBase : ExportOptionsBase
    {
        public string Separator { get; set; } = "\t";
        public Encoding Encoding { get; set; } = Encoding.UTF8;
        public TextExportMode TextExportMode { get; set; }
        public bool QuoteStringsWithSeparators { get; set; }
    }
    public class CsvExportOptions : TextExportOptionsBase
    {
        public CsvExportOptions() { Separator = ","; }
        public CsvExportOptions(string separator, Encoding encoding) { Separator = separator; Encoding = encoding; }
        public bool SkipEmptyRows { get; set; }
        public bool SkipEmptyColumns { get; set; }
    }
    public class TextExportOptions : TextExportOptionsBase { }
    public class HtmlExportOptions : ExportOptionsBase { public string Title { get; set; } = ""; public HtmlExportMode ExportMode { get; set; } }
}
