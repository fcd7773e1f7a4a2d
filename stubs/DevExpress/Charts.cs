// Stand-in for DevExpress XtraCharts: series, points, titles, diagram and a ChartControl that draws its series as bars or a pie.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraCharts.Native;

namespace DevExpress.XtraCharts
{
    /// <summary>
    /// Imitates the DevExpress chart classes as plain property bags, with a ChartControl that
    /// paints its own simple picture. On each paint the control discards its old hit shapes and
    /// draws the titles. It then gathers the visible series plus one series for each value of
    /// SeriesDataMember, and raises CustomDrawSeries for each. Their points come from Points or
    /// from the bound data. When the first series has a pie view, only that series is drawn, as a
    /// pie; otherwise every series is drawn as side-by-side bars scaled to the largest value. The
    /// drawn shapes are kept so that CalcHitInfo and the mouse events can report the last-drawn
    /// series point under the cursor.
    /// </summary>
    public enum ViewType { Bar, StackedBar, FullStackedBar, SideBySideStackedBar, Point, Bubble, Line, StepLine, Spline, ScatterLine, Area, StackedArea, SplineArea, Pie, Doughnut, Funnel, Pie3D, Doughnut3D, Bar3D, Line3D, Area3D, RangeBar, Gantt, Stock, CandleStick }
    public enum ScaleType { Auto, Qualitative, Numerical, DateTime }
    public enum PieSeriesLabelPosition { Inside, Outside, TwoColumns, Radial, Tangent }
    public enum ResolveOverlappingMode { None, Default, HideOverlapped, JustifyAroundPoint, JustifyAllAroundPoint }
    public enum ChartTitleDockStyle { Top, Bottom, Left, Right }
    public enum ElementSelectionMode { None, Single, Multiple, Extended }
    public enum SeriesSelectionMode { Series, Point, Argument }

    public class ChartElement { public object Tag { get; set; } }
    public enum SortingMode { None, Ascending, Descending }
    public enum FillMode { Empty, Solid, Gradient, Hatch }
    public class FillStyle2D { public FillMode FillMode { get; set; } }
    public class ChartOptionsPrint { public Printing.PrintSizeMode SizeMode { get; set; } }
    public class Annotation : ChartElement { public string Name { get; set; } = ""; }
    public class AnnotationCollection : List<Annotation> { }

    public class SeriesPoint : ChartElement
    {
        public SeriesPoint() { }
        public SeriesPoint(object argument, params object[] values) { Argument = argument; Values = values ?? new object[0]; }
        public SeriesPoint(object argument, object[] values, int id) : this(argument, values) { SeriesPointID = id; }
        public SeriesPoint(object argument, double value) : this(argument, new object[] { value }) { }
        public object Argument { get; set; }
        public object[] Values { get; set; } = new object[0];
        public int SeriesPointID { get; set; }
        public Color Color { get; set; }
        public double Value => Values.Length == 0 || Values[0] == null || Values[0] is DBNull ? 0 : Convert.ToDouble(Values[0]);
    }
    public class SeriesPointCollection : List<SeriesPoint> { public new void AddRange(IEnumerable<SeriesPoint> points) => base.AddRange(points); public void AddRange(SeriesPoint[] points) => base.AddRange(points); }

    public class SeriesViewBase : ChartElement, ISupportInitialize { public Color Color { get; set; } public object Colorizer { get; set; } public void BeginInit() { } public void EndInit() { } }
    public class BarSeriesView : SeriesViewBase { public double BarWidth { get; set; } = 0.6; public FillStyle2D FillStyle { get; } = new FillStyle2D(); }
    public class SideBySideBarSeriesView : BarSeriesView { }
    public class LineSeriesView : SeriesViewBase { }
    public class PointSeriesView : SeriesViewBase { }
    public class AreaSeriesView : SeriesViewBase { }
    public class PieSeriesView : SeriesViewBase { }
    public class DoughnutSeriesView : PieSeriesView { }

    public class ResolveOverlappingOptions { public bool AllowHide { get; set; } = true; public bool AllowRotate { get; set; } = true; public bool AllowStagger { get; set; } = true; }
    public class SeriesLabelBase : ChartElement, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public Font Font { get; set; }
        public string TextPattern { get; set; } = "";
        public ResolveOverlappingMode ResolveOverlappingMode { get; set; }
        public bool EnableAntialiasing { get; set; }
        public int Angle { get; set; }
        public DefaultBoolean Visible { get; set; }
    }
    public class BarSeriesLabel : SeriesLabelBase { }
    public class SideBySideBarSeriesLabel : BarSeriesLabel { }
    public class PointSeriesLabel : SeriesLabelBase { }
    public class PieSeriesLabel : SeriesLabelBase { public PieSeriesLabelPosition Position { get; set; } }

    public class SeriesBase : ChartElement, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public string ArgumentDataMember { get; set; } = "";
        public string ColorDataMember { get; set; } = "";
        public ValueDataMemberCollection ValueDataMembers { get; } = new ValueDataMemberCollection();
        public ScaleType ArgumentScaleType { get; set; }
        public ScaleType ValueScaleType { get; set; }
        public SeriesViewBase View { get; set; } = new SideBySideBarSeriesView();
        public SeriesLabelBase Label { get; set; } = new SideBySideBarSeriesLabel();
        public bool ShowInLegend { get; set; } = true;
        public string LegendTextPattern { get; set; } = "";
        public DefaultBoolean LabelsVisibility { get; set; }
        public SortingMode SeriesPointsSorting { get; set; }
        public SeriesPointCollection Points { get; } = new SeriesPointCollection();
        public void ChangeView(ViewType viewType) => View = SeriesViewFactory.Create(viewType);
    }
    public class ValueDataMemberCollection : List<string>
    {
        public void AddRange(string[] members) => base.AddRange(members);
        // Setting a member past the end fills the gap, as a view has room for its values from the start.
        public new string this[int index] { get => index < Count ? base[index] : ""; set { while (Count <= index) Add(""); base[index] = value; } }
    }

    public class Series : SeriesBase
    {
        public Series() { }
        public Series(string name, ViewType viewType) { Name = name; View = SeriesViewFactory.Create(viewType); }
        public string Name { get; set; } = "";
        public object DataSource { get; set; }
        public bool Visible { get; set; } = true;
        public string LegendText { get; set; } = "";
        // The points, from Points or read from DataSource with ArgumentDataMember/ValueDataMembers.
        internal IEnumerable<SeriesPoint> EffectivePoints(object chartDataSource)
        {
            var ds = DataSource ?? chartDataSource;
            if (Points.Count > 0 || ds == null || string.IsNullOrEmpty(ArgumentDataMember) || ValueDataMembers.Count == 0) return Points;
            var list = ListBindingHelper.GetList(ds) as IList;
            if (list == null) return Points;
            return list.Cast<object>().Select(r => new SeriesPoint(Field(r, ArgumentDataMember), ValueDataMembers.Select(v => Field(r, v)).ToArray()));
        }
        internal static object Field(object row, string name) => TypeDescriptor.GetProperties(row).Find(name, true)?.GetValue(row);
    }
    public class SeriesCollection : List<Series> { public void AddRange(Series[] series) => base.AddRange(series); }

    public class ChartTitle : ChartElement
    {
        public string Text { get; set; } = "";
        public Font Font { get; set; }
        public ChartTitleDockStyle Dock { get; set; }
        public StringAlignment Alignment { get; set; } = StringAlignment.Center;
        public DefaultBoolean EnableAntialiasing { get; set; }
        public int Indent { get; set; }
        public Color TextColor { get; set; }
        public DefaultBoolean Visibility { get; set; }
    }
    public class ChartTitleCollection : List<ChartTitle> { public void AddRange(ChartTitle[] titles) => base.AddRange(titles); }

    public class Legend : ChartElement { public string Name { get; set; } = ""; public DefaultBoolean Visibility { get; set; } }

    public class RangeOptions
    {
        public bool Auto { get; set; } = true;
        public bool AutoSideMargins { get; set; } = true;
        public object MinValue { get; set; }
        public object MaxValue { get; set; }
        public string MinValueSerializable { get; set; }
        public string MaxValueSerializable { get; set; }
        public double MinValueInternal { get; set; }
        public double MaxValueInternal { get; set; }
        public void SetMinMaxValues(object min, object max) { MinValue = min; MaxValue = max; Auto = false; }
    }
    public class AxisLabel { public Font Font { get; set; } public int Angle { get; set; } public bool EnableAntialiasing { get; set; } public string TextPattern { get; set; } = ""; public ResolveOverlappingOptions ResolveOverlappingOptions { get; } = new ResolveOverlappingOptions(); }
    public class AxisTitle { public string Text { get; set; } = ""; public DefaultBoolean Visibility { get; set; } public Font Font { get; set; } }
    public class QualitativeScaleOptions { public bool AutoGrid { get; set; } = true; }
    public class AxisBase : ChartElement
    {
        public string VisibleInPanesSerializable { get; set; } = "";
        public DefaultBoolean Visibility { get; set; }
        public RangeOptions WholeRange { get; } = new RangeOptions();
        public RangeOptions VisualRange { get; } = new RangeOptions();
        public QualitativeScaleOptions QualitativeScaleOptions { get; } = new QualitativeScaleOptions();
        public AxisLabel Label { get; } = new AxisLabel();
        public AxisTitle Title { get; } = new AxisTitle();
    }
    public class AxisX : AxisBase { }
    public class AxisY : AxisBase { }
    public class XYDiagramPane { public DefaultBoolean EnableAxisXZooming { get; set; } public DefaultBoolean EnableAxisYZooming { get; set; } public DefaultBoolean EnableAxisXScrolling { get; set; } public DefaultBoolean EnableAxisYScrolling { get; set; } }
    public class Diagram : ChartElement { }
    public class XYDiagram : Diagram, ISupportInitialize
    {
        public bool EnableAxisXScrolling { get => DefaultPane.EnableAxisXScrolling == DefaultBoolean.True; set => DefaultPane.EnableAxisXScrolling = value ? DefaultBoolean.True : DefaultBoolean.False; }
        public bool EnableAxisYScrolling { get => DefaultPane.EnableAxisYScrolling == DefaultBoolean.True; set => DefaultPane.EnableAxisYScrolling = value ? DefaultBoolean.True : DefaultBoolean.False; }
        public bool EnableAxisXZooming { get => DefaultPane.EnableAxisXZooming == DefaultBoolean.True; set => DefaultPane.EnableAxisXZooming = value ? DefaultBoolean.True : DefaultBoolean.False; }
        public bool EnableAxisYZooming { get => DefaultPane.EnableAxisYZooming == DefaultBoolean.True; set => DefaultPane.EnableAxisYZooming = value ? DefaultBoolean.True : DefaultBoolean.False; }
        public AxisX AxisX { get; } = new AxisX();
        public AxisY AxisY { get; } = new AxisY();
        public XYDiagramPane DefaultPane { get; } = new XYDiagramPane();
        public bool Rotated { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
    public class SimpleDiagram : Diagram { }
    public class Diagram3D : Diagram { public bool RuntimeRotation { get; set; } public bool RuntimeZooming { get; set; } public bool RuntimeScrolling { get; set; } }

    public class KeyColorColorizer : ChartElement
    {
        public string PaletteName { get; set; } = "";
        public List<object> Keys { get; } = new List<object>();
    }

    public class ChartHitInfo
    {
        public bool InSeries { get; set; }
        public bool InSeriesLabel { get; set; }
        public Series Series { get; set; }
        public SeriesPoint SeriesPoint { get; set; }
        public object HitObject { get; set; }
    }
    public class HotTrackEventArgs : EventArgs
    {
        public HotTrackEventArgs(object obj, object additionalObject, ChartHitInfo hitInfo) { Object = obj; AdditionalObject = additionalObject; HitInfo = hitInfo; }
        public object Object { get; }
        public object AdditionalObject { get; }
        public ChartHitInfo HitInfo { get; }
        public bool Cancel { get; set; }
    }
    public delegate void HotTrackEventHandler(object sender, HotTrackEventArgs e);
    public class CustomDrawSeriesEventArgs : EventArgs
    {
        public CustomDrawSeriesEventArgs(Series series) { Series = series; }
        public Series Series { get; }
        public SeriesViewBase SeriesDrawOptions => Series.View;
        public string LegendText { get; set; }
        public bool LegendTextVisible { get; set; } = true;
    }
    public delegate void CustomDrawSeriesEventHandler(object sender, CustomDrawSeriesEventArgs e);

    // Draws the series: bars for XY views, a pie for pie views.
    public class ChartControl : Control, ISupportInitialize
    {
        static readonly Color[] palette = { Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.Chocolate, Color.CadetBlue, Color.OliveDrab };
        public ChartControl() { DoubleBuffered = true; BackColor = Color.White; }
        public SeriesCollection Series { get; } = new SeriesCollection();
        public Series[] SeriesSerializable { get => Series.ToArray(); set { Series.Clear(); if (value != null) Series.AddRange(value); } }
        public SeriesBase SeriesTemplate { get; } = new SeriesBase();
        public ChartTitleCollection Titles { get; } = new ChartTitleCollection();
        public Diagram Diagram { get; set; } = new XYDiagram();
        public Legend Legend { get; } = new Legend();
        public object DataSource { get; set; }
        public string PaletteName { get; set; } = "";
        public ChartOptionsPrint OptionsPrint { get; } = new ChartOptionsPrint();
        public AnnotationCollection Annotations { get; } = new AnnotationCollection();
        public string SeriesDataMember { get; set; } = "";
        public bool RuntimeHitTesting { get; set; }
        public ElementSelectionMode SelectionMode { get; set; }
        public SeriesSelectionMode SeriesSelectionMode { get; set; }
        public event HotTrackEventHandler ObjectHotTracked;
        public event HotTrackEventHandler ObjectSelected;
        public event CustomDrawSeriesEventHandler CustomDrawSeries;
        public void RefreshData() => Invalidate();
        // With SeriesDataMember set, one series for each value of that column, laid out as SeriesTemplate says.
        IEnumerable<Series> TemplateSeries()
        {
            var rows = string.IsNullOrEmpty(SeriesDataMember) || DataSource == null ? null : ListBindingHelper.GetList(DataSource) as IList;
            if (rows == null) return Enumerable.Empty<Series>();
            var t = SeriesTemplate;
            return rows.Cast<object>().GroupBy(r => Convert.ToString(XtraCharts.Series.Field(r, SeriesDataMember))).Select(g =>
            {
                var s = new Series { Name = g.Key, View = t.View, Label = t.Label, ShowInLegend = t.ShowInLegend, SeriesPointsSorting = t.SeriesPointsSorting };
                s.Points.AddRange(g.Select(r => new SeriesPoint(XtraCharts.Series.Field(r, t.ArgumentDataMember), t.ValueDataMembers.Where(v => v.Length > 0).Select(v => XtraCharts.Series.Field(r, v)).ToArray())));
                return s;
            });
        }
        // The shapes drawn last, with their series and point, for hit testing.
        readonly List<Tuple<System.Drawing.Drawing2D.GraphicsPath, Series, SeriesPoint>> shapes = new List<Tuple<System.Drawing.Drawing2D.GraphicsPath, Series, SeriesPoint>>();
        void AddShape(Series s, SeriesPoint p, Action<System.Drawing.Drawing2D.GraphicsPath> add) { var path = new System.Drawing.Drawing2D.GraphicsPath(); add(path); shapes.Add(Tuple.Create(path, s, p)); }
        /// <summary>
        /// Only bar and slice shapes are found, and a miss gives an empty hit info, whereas
        /// DevExpress also reports hits on legends, titles, axes and labels.
        /// </summary>
        public ChartHitInfo CalcHitInfo(Point p)
        {
            var hit = shapes.LastOrDefault(t => t.Item1.IsVisible(p));
            return hit == null ? new ChartHitInfo() : new ChartHitInfo { InSeries = true, Series = hit.Item2, SeriesPoint = hit.Item3, HitObject = hit.Item2 };
        }
        protected override void OnMouseClick(MouseEventArgs e) { base.OnMouseClick(e); var hi = CalcHitInfo(e.Location); ObjectSelected?.Invoke(this, new HotTrackEventArgs(this, null, hi)); }
        protected override void OnMouseMove(MouseEventArgs e) { base.OnMouseMove(e); if (RuntimeHitTesting) ObjectHotTracked?.Invoke(this, new HotTrackEventArgs(this, null, CalcHitInfo(e.Location))); }
        protected override void OnPaint(PaintEventArgs e) { base.OnPaint(e); Draw(e.Graphics, ClientRectangle); }
        internal void Draw(Graphics g, Rectangle bounds)
        {
            g.Clear(BackColor);
            foreach (var t in shapes) t.Item1.Dispose();
            shapes.Clear();
            int top = bounds.Top + 4;
            foreach (var t in Titles) { var f = t.Font ?? Font; var sz = g.MeasureString(t.Text, f); g.DrawString(t.Text, f, Brushes.Black, bounds.Left + (bounds.Width - sz.Width) / 2, top); top += (int)sz.Height + 2; }
            var series = Series.Where(s => s.Visible).Concat(TemplateSeries()).ToList();
            foreach (var s in series) CustomDrawSeries?.Invoke(this, new CustomDrawSeriesEventArgs(s));
            var area = Rectangle.FromLTRB(bounds.Left + 40, top + 4, bounds.Right - 10, bounds.Bottom - 24);
            if (area.Width < 10 || area.Height < 10 || series.Count == 0) return;
            var pts = series.Select(s => s.EffectivePoints(DataSource)).Select((p, i) => series[i].SeriesPointsSorting == SortingMode.None ? p.ToList() : series[i].SeriesPointsSorting == SortingMode.Ascending ? p.OrderBy(x => x.Argument).ToList() : p.OrderByDescending(x => x.Argument).ToList()).ToList();
            // Only the first series decides the layout, and only its points become slices, whereas
            // DevExpress draws one pie for each pie series.
            if (series[0].View is PieSeriesView)
            {
                var p = pts[0]; double total = p.Sum(x => Math.Abs(x.Value)); if (total <= 0) return;
                int d = Math.Min(area.Width, area.Height); var r = new Rectangle(area.Left + (area.Width - d) / 2, area.Top, d, d); float a = 0;
                for (int i = 0; i < p.Count; i++) { float sw = (float)(360 * Math.Abs(p[i].Value) / total); using (var b = new SolidBrush(palette[i % palette.Length])) g.FillPie(b, r, a, sw); var start = a; AddShape(series[0], p[i], path => path.AddPie(r, start, sw)); a += sw; }
                return;
            }
            double max = Math.Max(1e-9, pts.SelectMany(x => x).Select(x => x.Value).DefaultIfEmpty(0).Max());
            int n = pts.Max(x => x.Count); if (n == 0) return;
            float slot = area.Width / (float)n, bw = slot * 0.8f / series.Count;
            g.DrawLine(Pens.Gray, area.Left, area.Bottom, area.Right, area.Bottom);
            // Line, area and point views are drawn as bars too, while DevExpress draws each view
            // type in its own shape; no legend or axis titles are drawn here either.
            for (int si = 0; si < pts.Count; si++)
                using (var b = new SolidBrush(palette[si % palette.Length]))
                    for (int i = 0; i < pts[si].Count; i++)
                    {
                        float h = (float)(area.Height * Math.Max(0, pts[si][i].Value) / max);
                        var bar = new RectangleF(area.Left + i * slot + slot * 0.1f + si * bw, area.Bottom - h, bw, h);
                        g.FillRectangle(b, bar);
                        AddShape(series[si], pts[si][i], path => path.AddRectangle(bar));
                        if (si == 0) g.DrawString(Convert.ToString(pts[si][i].Argument), Font, Brushes.Black, area.Left + i * slot, area.Bottom + 2);
                    }
        }
        public void ExportToImage(string path, ImageFormat format) { using (var bmp = Render()) bmp.Save(path, format); }
        public void ExportToImage(Stream stream, ImageFormat format) { using (var bmp = Render()) bmp.Save(stream, format); }
        Bitmap Render() { var bmp = new Bitmap(Math.Max(Width, 400), Math.Max(Height, 300)); using (var g = Graphics.FromImage(bmp)) Draw(g, new Rectangle(0, 0, bmp.Width, bmp.Height)); return bmp; }
        /// <summary>
        /// Writes a PNG image under the given path, where DevExpress writes a PDF document; the
        /// overload with options ignores them.
        /// </summary>
        public void ExportToPdf(string path) => ExportToImage(path, ImageFormat.Png);
        public void ExportToPdf(string path, XtraPrinting.PdfExportOptions options) => ExportToPdf(path);
        public void ExportToHtml(string path) { var img = Path.ChangeExtension(path, ".png"); ExportToImage(img, ImageFormat.Png); File.WriteAllText(path, "<html><body><img src=\"" + Path.GetFileName(img) + "\"/></body></html>"); }
        /// <summary>
        /// Writes a PNG image, where DevExpress writes an Excel workbook; the same holds for the
        /// overload with options and for ExportToXlsx.
        /// </summary>
        public void ExportToXls(string path) => ExportToImage(path, ImageFormat.Png);
        public void ExportToXls(string path, XtraPrinting.XlsExportOptions options) => ExportToXls(path);
        public void ExportToXlsx(string path) => ExportToImage(path, ImageFormat.Png);
        /// <summary>
        /// Writes one text line for each series with its name and data members, where DevExpress
        /// saves the chart layout as XML; LoadFromStream reads nothing back.
        /// </summary>
        public void SaveToStream(Stream stream) { using (var w = new StreamWriter(stream, System.Text.Encoding.UTF8, 1024, true)) foreach (var s in Series) w.WriteLine(s.Name + "|" + s.ArgumentDataMember + "|" + string.Join(",", s.ValueDataMembers)); }
        public void LoadFromStream(Stream stream) { }
        /// <summary>
        /// Does nothing, where DevExpress opens a print preview; Print likewise sends nothing to a
        /// printer.
        /// </summary>
        public void ShowPrintPreview() { }
        public void Print() { }
        public void BeginInit() { }
        public void EndInit() => Invalidate();
    }
}

namespace DevExpress.XtraCharts.Native
{
    public static class SeriesViewFactory
    {
        public static SeriesViewBase Create(ViewType type) => type == ViewType.Pie || type == ViewType.Pie3D || type == ViewType.Funnel ? new PieSeriesView() : type == ViewType.Doughnut || type == ViewType.Doughnut3D ? new DoughnutSeriesView() : type == ViewType.Line || type == ViewType.Spline || type == ViewType.StepLine || type == ViewType.ScatterLine || type == ViewType.Line3D ? new LineSeriesView() : type == ViewType.Point || type == ViewType.Bubble ? new PointSeriesView() : type == ViewType.Area || type == ViewType.StackedArea || type == ViewType.SplineArea || type == ViewType.Area3D ? (SeriesViewBase)new AreaSeriesView() : new SideBySideBarSeriesView();
        public static ViewType GetViewType(SeriesViewBase view) => view is DoughnutSeriesView ? ViewType.Doughnut : view is PieSeriesView ? ViewType.Pie : view is LineSeriesView ? ViewType.Line : view is PointSeriesView ? ViewType.Point : view is AreaSeriesView ? ViewType.Area : ViewType.Bar;
    }
}

namespace DevExpress.XtraCharts.Printing { public enum PrintSizeMode { None, Stretch, Zoom } }
namespace DevExpress.XtraCharts.Wizard { public class ChartWizard { readonly ChartControl chart; public ChartWizard(ChartControl chart) { this.chart = chart; } public DialogResult ShowDialog() => MessageBox.Show("The chart wizard is not available.", "Chart", MessageBoxButtons.OK); } }
namespace DevExpress.XtraCharts.Designer { public class ChartDesigner { readonly ChartControl chart; public ChartDesigner(ChartControl chart) { this.chart = chart; } public DialogResult ShowDialog() => MessageBox.Show("The chart designer is not available.", "Chart", MessageBoxButtons.OK); } }
