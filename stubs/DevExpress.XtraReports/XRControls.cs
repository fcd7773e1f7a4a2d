// Stand-in for DevExpress XtraReports/XtraPrinting: XR controls, their collections, bindings, summaries and styles.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using DevExpress.Utils;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    public enum XRColumnSortOrder { None, Ascending, Descending }
    public enum SummaryRunning { None, Group, Page, Report }
    public enum SummaryFunc { Avg, Count, Max, Min, Median, RunningSum, Sum, Percentage, DAvg, DCount, DSum, StdDev, StdDevP, Var, VarP, RecordNumber, Custom }
    public enum SortingSummaryFunction { Avg, Count, Max, Min, Sum, DCount, Custom }
    public enum VerticalAnchorStyles { None, Top, Bottom, Both }
    public enum HorizontalAnchorStyles { None, Left, Right, Both }
    public enum CheckBoxState { Unchecked, Checked, Indeterminate }

    public class StylePriority
    {
        public bool UseFont { get; set; } = true;
        public bool UseForeColor { get; set; } = true;
        public bool UseBackColor { get; set; } = true;
        public bool UseBorders { get; set; } = true;
        public bool UseBorderColor { get; set; } = true;
        public bool UseBorderWidth { get; set; } = true;
        public bool UseBorderDashStyle { get; set; } = true;
        public bool UsePadding { get; set; } = true;
        public bool UseTextAlignment { get; set; } = true;
    }

    public class XRControlStyle : Component
    {
        public string Name { get; set; }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
        public BorderSide Borders { get; set; }
        public PaddingInfo Padding { get; set; }
        public TextAlignment TextAlignment { get; set; }
        public StylePriority StyleUsing { get; } = new StylePriority();
    }

    public class XRControlStyleSheet : List<XRControlStyle>
    {
        public XRControlStyle this[string name] { get { return this.FirstOrDefault(s => s.Name == name); } }
    }

    public class FormattingRule : Component
    {
        public string Name { get; set; }
        public string Condition { get; set; }
        public string DataMember { get; set; }
        public object DataSource { get; set; }
        public Formatting Formatting { get; } = new Formatting();
    }
    public class Formatting
    {
        public DefaultBoolean Visible { get; set; } = DefaultBoolean.Default;
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
        public Font Font { get; set; }
    }
    public class FormattingRuleSheet : List<FormattingRule> { }
    public class FormattingRuleCollection : List<FormattingRule> { }

    public class XRBinding
    {
        public XRBinding() { }
        public XRBinding(string propertyName, object dataSource, string dataMember) : this(propertyName, dataSource, dataMember, "") { }
        public XRBinding(string propertyName, object dataSource, string dataMember, string formatString)
        { PropertyName = propertyName; DataSource = dataSource; DataMember = dataMember; FormatString = formatString; }
        public XRBinding(DevExpress.XtraReports.Parameters.Parameter parameter, string propertyName, string formatString) : this(propertyName, null, null, formatString) { Parameter = parameter; }
        public DevExpress.XtraReports.Parameters.Parameter Parameter { get; set; }
        public string PropertyName { get; set; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public string FormatString { get; set; }
    }

    public class XRBindingCollection : List<XRBinding>
    {
        public XRBinding this[string propertyName] { get { return this.FirstOrDefault(b => b.PropertyName == propertyName); } }
        public XRBinding Add(string propertyName, object dataSource, string dataMember) { return Add(propertyName, dataSource, dataMember, ""); }
        public XRBinding Add(string propertyName, object dataSource, string dataMember, string formatString)
        {
            var b = new XRBinding(propertyName, dataSource, dataMember, formatString);
            Add(b);
            return b;
        }
    }

    public class ExpressionBinding
    {
        public ExpressionBinding() { EventName = "BeforePrint"; }
        public ExpressionBinding(string propertyName, string expression) : this("BeforePrint", propertyName, expression) { }
        public ExpressionBinding(string eventName, string propertyName, string expression) { EventName = eventName; PropertyName = propertyName; Expression = expression; }
        public string EventName { get; set; }
        public string PropertyName { get; set; }
        public string Expression { get; set; }
    }
    public class ExpressionBindingCollection : List<ExpressionBinding>
    {
        public ExpressionBinding this[string propertyName] { get { return this.FirstOrDefault(b => b.PropertyName == propertyName); } }
    }

    public class XRSummary
    {
        public XRSummary() { }
        public XRSummary(SummaryRunning running, SummaryFunc func, string formatString) { Running = running; Func = func; FormatString = formatString; }
        public SummaryRunning Running { get; set; }
        public SummaryFunc Func { get; set; } = SummaryFunc.Sum;
        public string FormatString { get; set; }
        public bool IgnoreNullValues { get; set; }
    }

    public class XRGroupSortingSummary
    {
        public bool Enabled { get; set; }
        public string FieldName { get; set; }
        public SortingSummaryFunction Function { get; set; }
        public XRColumnSortOrder SortOrder { get; set; } = XRColumnSortOrder.Ascending;
    }

    public class SummaryGetResultEventArgs : EventArgs
    {
        public object Result { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void SummaryGetResultHandler(object sender, SummaryGetResultEventArgs e);

    public class PreviewMouseEventArgs : EventArgs
    {
        public Brick Brick { get; set; }
    }
    public delegate void PreviewMouseEventHandler(object sender, PreviewMouseEventArgs e);

    public class PrintOnPageEventArgs : EventArgs
    {
        public PrintOnPageEventArgs(int pageIndex, int pageCount) { PageIndex = pageIndex; PageCount = pageCount; }
        public int PageIndex { get; }
        public int PageCount { get; }
        public bool Cancel { get; set; }
    }
    public delegate void PrintOnPageEventHandler(object sender, PrintOnPageEventArgs e);

    public class XRControlCollection : Collection<XRControl>
    {
        readonly XRControl owner;
        public XRControlCollection(XRControl owner) { this.owner = owner; }
        protected override void InsertItem(int index, XRControl item) { item.Parent = owner; base.InsertItem(index, item); }
        public void AddRange(XRControl[] controls) { foreach (var c in controls) Add(c); }
        public void SetChildIndex(XRControl control, int index)
        {
            int i = IndexOf(control);
            if (i < 0) return;
            RemoveAt(i);
            base.InsertItem(Math.Min(index, Count), control);
        }
        public XRControl this[string name] { get { return this.FirstOrDefault(c => c.Name == name); } }
    }

    // Base of every report element: layout and look are kept as set; Text comes from bindings at print time.
    public class XRControl : Component
    {
        float x, y, w = 100f, h = 23f;
        public XRControl() { Controls = new XRControlCollection(this); }
        public string Name { get; set; }
        public virtual string Text { get; set; } = "";
        public Font Font { get; set; }
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
        public BorderSide Borders { get; set; }
        public Color BorderColor { get; set; }
        public float BorderWidth { get; set; } = 1f;
        public BorderDashStyle BorderDashStyle { get; set; }
        public PaddingInfo Padding { get; set; }
        public TextAlignment TextAlignment { get; set; }
        public float Dpi { get; set; } = 100f;
        public PointFloat LocationFloat { get { return new PointFloat(x, y); } set { x = value.X; y = value.Y; } }
        public PointF LocationF { get { return new PointF(x, y); } set { x = value.X; y = value.Y; } }
        public Point Location { get { return new Point((int)x, (int)y); } set { x = value.X; y = value.Y; } }
        public SizeF SizeF { get { return new SizeF(w, h); } set { w = value.Width; h = value.Height; } }
        public Size Size { get { return new Size((int)w, (int)h); } set { w = value.Width; h = value.Height; } }
        public float LeftF { get { return x; } set { x = value; } }
        public float TopF { get { return y; } set { y = value; } }
        public float WidthF { get { return w; } set { w = value; } }
        public virtual float HeightF { get { return h; } set { h = value; } }
        public float RightF { get { return x + w; } }
        public float BottomF { get { return y + h; } }
        public int Left { get { return (int)x; } set { x = value; } }
        public int Top { get { return (int)y; } set { y = value; } }
        public int Width { get { return (int)w; } set { w = value; } }
        public int Height { get { return (int)HeightF; } set { HeightF = value; } }
        public bool Visible { get; set; } = true;
        public bool CanGrow { get; set; } = true;
        public bool CanShrink { get; set; }
        public bool WordWrap { get; set; } = true;
        public bool Multiline { get; set; }
        public bool KeepTogether { get; set; }
        public StylePriority StylePriority { get; } = new StylePriority();
        public string StyleName { get; set; }
        public string OddStyleName { get; set; }
        public string EvenStyleName { get; set; }
        public PaddingInfo SnapLineMargin { get; set; }
        public object Tag { get; set; }
        public string TextFormatString { get; set; }
        public string NullValueText { get; set; }
        public VerticalAnchorStyles AnchorVertical { get; set; }
        public HorizontalAnchorStyles AnchorHorizontal { get; set; }
        public string NavigateUrl { get; set; }
        public XRBindingCollection DataBindings { get; } = new XRBindingCollection();
        public ExpressionBindingCollection ExpressionBindings { get; } = new ExpressionBindingCollection();
        public FormattingRuleCollection FormattingRules { get; } = new FormattingRuleCollection();
        public XRControlCollection Controls { get; protected set; }
        public XRControl Parent { get; internal set; }
        public Band Band { get { var p = this; while (p != null && !(p is Band)) p = p.Parent; return (Band)p; } }
        public XtraReportBase Report { get { var p = Parent; while (p != null && !(p is XtraReportBase)) p = p.Parent; return p as XtraReportBase ?? this as XtraReportBase; } }
        public XtraReport RootReport { get { XRControl p = this, r = null; while (p != null) { if (p is XtraReport) r = p; p = p.Parent ?? (p as XtraReport)?.MasterReport; } return r as XtraReport; } }

        public event PrintEventHandler BeforePrint;
        public event EventHandler AfterPrint;
        public event PrintOnPageEventHandler PrintOnPage;
        public event EventHandler TextChanged;
        public event PreviewMouseEventHandler PreviewMouseUp;
        public event PreviewMouseEventHandler PreviewMouseMove;
        public event PreviewMouseEventHandler PreviewClick;

        protected internal virtual bool OnBeforePrint()
        {
            var e = new PrintEventArgs();
            BeforePrint?.Invoke(this, e);
            return !e.Cancel;
        }
        protected internal virtual void OnAfterPrint() { AfterPrint?.Invoke(this, EventArgs.Empty); }
        protected internal void OnPrintOnPage(int index, int count) { PrintOnPage?.Invoke(this, new PrintOnPageEventArgs(index, count)); }
        protected void OnTextChanged() { TextChanged?.Invoke(this, EventArgs.Empty); }
        public XRControl FindControl(string name, bool ignoreCase)
        {
            foreach (var c in Controls)
            {
                if (string.Equals(c.Name, name, ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal)) return c;
                var f = c.FindControl(name, ignoreCase);
                if (f != null) return f;
            }
            return null;
        }
        public virtual void BeginInit() { }
        public virtual void EndInit() { }
    }

    public class XRFieldEmbeddableControl : XRControl { }

    public class XRLabel : XRFieldEmbeddableControl
    {
        string text = "";
        public override string Text { get { return text; } set { if (text != value) { text = value ?? ""; OnTextChanged(); } } }
        public XRSummary Summary { get; set; } = new XRSummary();
        public float Angle { get; set; }
        public bool AutoWidth { get; set; }
        public event SummaryGetResultHandler SummaryGetResult;
        public event EventHandler SummaryReset;
        public event EventHandler SummaryRowChanged;
        internal void RaiseSummaryReset() { SummaryReset?.Invoke(this, EventArgs.Empty); }
        internal void RaiseSummaryRowChanged() { SummaryRowChanged?.Invoke(this, EventArgs.Empty); }
        internal bool RaiseSummaryGetResult(out object result)
        {
            var e = new SummaryGetResultEventArgs();
            SummaryGetResult?.Invoke(this, e);
            result = e.Result;
            return e.Handled || SummaryGetResult != null;
        }
    }

    public class XRTableCell : XRLabel
    {
        public double Weight { get; set; } = 1d;
        public XRTableRow Row { get { return Parent as XRTableRow; } }
    }

    public class XRTableCellCollection : IEnumerable<XRTableCell>
    {
        readonly XRTableRow row;
        internal XRTableCellCollection(XRTableRow row) { this.row = row; }
        public int Count { get { return row.Controls.Count; } }
        public XRTableCell this[int index] { get { return (XRTableCell)row.Controls[index]; } }
        public XRTableCell this[string name] { get { return (XRTableCell)row.Controls[name]; } }
        public void Add(XRTableCell cell) { row.Controls.Add(cell); }
        public void AddRange(XRTableCell[] cells) { row.Controls.AddRange(cells); }
        public void Insert(int index, XRTableCell cell) { row.Controls.Insert(index, cell); }
        public void Remove(XRTableCell cell) { row.Controls.Remove(cell); }
        public int IndexOf(XRTableCell cell) { return row.Controls.IndexOf(cell); }
        public IEnumerator<XRTableCell> GetEnumerator() { return row.Controls.Cast<XRTableCell>().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class XRTableRow : XRControl
    {
        public XRTableRow() { Cells = new XRTableCellCollection(this); }
        public XRTableCellCollection Cells { get; }
        public double Weight { get; set; } = 1d;
        public XRTable Table { get { return Parent as XRTable; } }
        internal float ColumnWidth(XRTableCell cell) { double total = Cells.Sum(c => c.Weight); return total <= 0 ? 0f : (float)((Table?.WidthF ?? WidthF) * cell.Weight / total); }
        // Removes the cell; the cell to its left (or, for the first cell, to its right) takes its weight.
        public void DeleteCell(XRTableCell cell)
        {
            int i = Cells.IndexOf(cell);
            if (i < 0) return;
            Cells.Remove(cell);
            if (Cells.Count > 0) Cells[Math.Max(0, i - 1)].Weight += cell.Weight;
        }
    }

    public class XRTableRowCollection : IEnumerable<XRTableRow>
    {
        readonly XRTable table;
        internal XRTableRowCollection(XRTable table) { this.table = table; }
        public int Count { get { return table.Controls.Count; } }
        public XRTableRow this[int index] { get { return (XRTableRow)table.Controls[index]; } }
        public XRTableRow FirstRow { get { return Count > 0 ? this[0] : null; } }
        public XRTableRow LastRow { get { return Count > 0 ? this[Count - 1] : null; } }
        public void Add(XRTableRow row) { table.Controls.Add(row); }
        public void AddRange(XRTableRow[] rows) { table.Controls.AddRange(rows); }
        public void Insert(int index, XRTableRow row) { table.Controls.Insert(index, row); }
        public void Remove(XRTableRow row) { table.Controls.Remove(row); }
        public int IndexOf(XRTableRow row) { return table.Controls.IndexOf(row); }
        public IEnumerator<XRTableRow> GetEnumerator() { return table.Controls.Cast<XRTableRow>().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class XRTable : XRControl, ISupportInitialize
    {
        public XRTable() { Rows = new XRTableRowCollection(this); }
        public XRTableRowCollection Rows { get; }
        public void DeleteRow(XRTableRow row) { Rows.Remove(row); }
        public void DeleteColumn(XRTableCell cell) { DeleteColumn(cell, false); }
        // Removes the cell's column from every row; autoShrinkTable narrows the table by the column's width, otherwise the other cells share it.
        public void DeleteColumn(XRTableCell cell, bool autoShrinkTable)
        {
            int i = cell.Row?.Cells.IndexOf(cell) ?? -1;
            if (i < 0) return;
            float removed = cell.Row.ColumnWidth(cell);
            foreach (var r in Rows.ToList()) if (i < r.Cells.Count) { if (autoShrinkTable) r.Cells.Remove(r.Cells[i]); else r.DeleteCell(r.Cells[i]); }
            if (autoShrinkTable) WidthF = Math.Max(0f, WidthF - removed);
        }
        public XRTableCell[] InsertColumnToRight(XRTableCell cell) { return InsertColumnToRight(cell, false); }
        // Puts a new cell right of the given column in every row that reaches it. The new cell takes half of its left neighbour's
        // weight; with autoExpandTable the neighbour keeps its width and the table grows by the new column instead.
        public XRTableCell[] InsertColumnToRight(XRTableCell cell, bool autoExpandTable)
        {
            int i = cell == null ? int.MaxValue : cell.Row?.Cells.IndexOf(cell) ?? -1;
            var added = new List<XRTableCell>();
            float grow = 0f;
            foreach (var r in Rows)
            {
                if (r.Cells.Count == 0) continue;
                var left = r.Cells[Math.Min(i, r.Cells.Count - 1)];
                var c = new XRTableCell { Weight = left.Weight / 2 };
                if (autoExpandTable) grow = Math.Max(grow, r.ColumnWidth(left) / 2); else left.Weight /= 2;
                r.Cells.Insert(r.Cells.IndexOf(left) + 1, c);
                added.Add(c);
            }
            WidthF += grow;
            return added.ToArray();
        }
    }

    public class XRPanel : XRControl { }
    public class XRLine : XRControl
    {
        public System.Drawing.Drawing2D.DashStyle LineStyle { get; set; }
        public int LineWidth { get; set; } = 1;
        public LineDirection LineDirection { get; set; }
    }
    public enum LineDirection { Horizontal, Vertical, Slant, BackSlant }

    public class XRPageBreak : XRControl { }

    public class XRPictureBox : XRControl
    {
        public Image Image { get; set; }
        public string ImageUrl { get; set; }
        public ImageSizeMode Sizing { get; set; }
        public ImageAlignment ImageAlignment { get; set; }
    }

    public class XRBarCode : XRControl
    {
        public DevExpress.XtraPrinting.BarCode.BarCodeGeneratorBase Symbology { get; set; }
        public float Module { get; set; } = 2f;
        public TextAlignment Alignment { get; set; }
        public bool ShowText { get; set; } = true;
        public bool AutoModule { get; set; }
        public DevExpress.XtraPrinting.BarCode.BarCodeOrientation BarCodeOrientation { get; set; }
    }

    public class XRPageInfo : XRLabel
    {
        public PageInfo PageInfo { get; set; } = PageInfo.NumberOfTotal;
        public string Format { get; set; }
        public int StartPageNumber { get; set; } = 1;
    }

    public class CheckBoxGlyphOptions { public HorzAlignment Alignment { get; set; } }
    public class XRCheckBox : XRFieldEmbeddableControl
    {
        public bool Checked { get { return CheckBoxState == CheckBoxState.Checked; } set { CheckBoxState = value ? CheckBoxState.Checked : CheckBoxState.Unchecked; } }
        public CheckBoxState CheckBoxState { get; set; }
        public CheckBoxGlyphOptions GlyphOptions { get; } = new CheckBoxGlyphOptions();
    }

    public enum XRRichTextStreamType { RtfText, PlainText, HtmlText, XmlText }
    public class XRRichText : XRFieldEmbeddableControl
    {
        string rtf;
        public string Rtf { get { return rtf; } set { rtf = value; Text = RtfToText(value); } }
        public string SerializableRtfString { get { return Rtf; } set { Rtf = value; } }
        public void LoadFile(string path) { Rtf = System.IO.File.ReadAllText(path); }
        public void LoadFile(System.IO.Stream stream, XRRichTextStreamType type)
        {
            var s = new System.IO.StreamReader(stream).ReadToEnd();
            if (type == XRRichTextStreamType.RtfText) Rtf = s; else Text = s;
        }
        // Plain text of an RTF string: control words and groups dropped, \par as line breaks.
        static string RtfToText(string rtf)
        {
            if (string.IsNullOrEmpty(rtf) || !rtf.StartsWith("{\\rtf")) return rtf ?? "";
            var sb = new System.Text.StringBuilder();
            int depth = 0, skipDepth = -1;
            for (int i = 0; i < rtf.Length; i++)
            {
                char c = rtf[i];
                if (c == '{') { depth++; if (i + 2 < rtf.Length && rtf[i + 1] == '\\' && (rtf[i + 2] == '*' || rtf.Substring(i + 2).StartsWith("fonttbl") || rtf.Substring(i + 2).StartsWith("colortbl") || rtf.Substring(i + 2).StartsWith("stylesheet")) && skipDepth < 0) skipDepth = depth; }
                else if (c == '}') { if (depth == skipDepth) skipDepth = -1; depth--; }
                else if (c == '\\')
                {
                    int j = i + 1;
                    if (j < rtf.Length && !char.IsLetter(rtf[j])) { if (skipDepth < 0 && (rtf[j] == '\\' || rtf[j] == '{' || rtf[j] == '}')) sb.Append(rtf[j]); i = j; continue; }
                    while (j < rtf.Length && char.IsLetter(rtf[j])) j++;
                    var word = rtf.Substring(i + 1, j - i - 1);
                    while (j < rtf.Length && (char.IsDigit(rtf[j]) || rtf[j] == '-')) j++;
                    if (j < rtf.Length && rtf[j] == ' ') j++;
                    if (skipDepth < 0 && (word == "par" || word == "line")) sb.AppendLine();
                    if (skipDepth < 0 && word == "tab") sb.Append('\t');
                    i = j - 1;
                }
                else if (skipDepth < 0 && c != '\r' && c != '\n') sb.Append(c);
            }
            return sb.ToString().Trim();
        }
    }

    public class XRShape : XRControl
    {
        public DevExpress.XtraPrinting.Shape.ShapeBase Shape { get; set; }
        public Color FillColor { get; set; }
    }

    public class XRCrossBandControl : XRControl
    {
        public Band StartBand { get; set; }
        public Band EndBand { get; set; }
        public PointFloat StartPointFloat { get; set; }
        public PointFloat EndPointFloat { get; set; }
    }
    public class XRCrossBandBox : XRCrossBandControl { }
    public class XRCrossBandLine : XRCrossBandControl { }

    public class XRSubreport : XRControl
    {
        XtraReport source;
        public XtraReport ReportSource { get { return source; } set { source = value; if (value != null) value.MasterReport = this; } }
        public string ReportSourceUrl { get; set; }
        public int Id { get; set; }
    }

    public class XRChart : XRControl, ISupportInitialize
    {
        public XRChart() { Titles = new DevExpress.XtraCharts.ChartTitleCollection(); Series = new DevExpress.XtraCharts.SeriesCollection(); Legend = new DevExpress.XtraCharts.Legend(); }
        public DevExpress.XtraCharts.ChartTitleCollection Titles { get; }
        public DevExpress.XtraCharts.SeriesCollection Series { get; }
        public DevExpress.XtraCharts.Series[] SeriesSerializable { get { return Series.Cast<DevExpress.XtraCharts.Series>().ToArray(); } set { Series.Clear(); foreach (var s in value) Series.Add(s); } }
        public DevExpress.XtraCharts.Diagram Diagram { get; set; }
        public DevExpress.XtraCharts.Legend Legend { get; }
        public string AppearanceNameSerializable { get; set; }
        public string PaletteName { get; set; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public object DataAdapter { get; set; }
    }

    public class XRPivotGrid : XRControl
    {
        public object DataSource { get; set; }
        public string DataMember { get; set; }
    }
}

namespace DevExpress.XtraReports.UI.PivotGrid
{
    public class XRPivotGridFieldOptions { public bool ShowCustomTotals { get; set; } = true; public bool ShowGrandTotal { get; set; } = true; public bool ShowTotals { get; set; } = true; }
    public class XRPivotGridAppearance { public System.Drawing.Color BackColor { get; set; } public System.Drawing.Font Font { get; set; } public DevExpress.Utils.HorzAlignment TextHorizontalAlignment { get; set; } }
    public class XRPivotGridFieldAppearances { public XRPivotGridAppearance FieldHeader { get; } = new XRPivotGridAppearance(); public XRPivotGridAppearance FieldValue { get; } = new XRPivotGridAppearance(); public XRPivotGridAppearance Cell { get; } = new XRPivotGridAppearance(); }
    public class XRPivotGridField : System.ComponentModel.Component
    {
        public string Name { get; set; }
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public DevExpress.XtraPivotGrid.PivotArea Area { get; set; }
        public int AreaIndex { get; set; }
        public DevExpress.Utils.FormatInfo CellFormat { get; } = new DevExpress.Utils.FormatInfo();
        public DevExpress.Utils.FormatInfo ValueFormat { get; } = new DevExpress.Utils.FormatInfo();
        public XRPivotGridFieldOptions Options { get; } = new XRPivotGridFieldOptions();
        public XRPivotGridFieldAppearances Appearance { get; } = new XRPivotGridFieldAppearances();
    }
}
