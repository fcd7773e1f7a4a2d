// Stand-in for DevExpress XtraReports/XtraPrinting: bands, the report, its data walk (CreateDocument) and print/export/preview.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrinting.Drawing;

namespace DevExpress.XtraReports
{
    public enum ScriptLanguage { CSharp, VisualBasic, JScript }
    public interface IReport : IComponent
    {
        Watermark Watermark { get; }
        PrintingSystemBase PrintingSystem { get; }
        void CreateDocument();
    }
}

namespace DevExpress.XtraReports.Parameters
{
    public class Parameter : Component
    {
        public string Name { get; set; }
        public string Description { get; set; }
        public Type Type { get; set; } = typeof(string);
        public object Value { get; set; }
        public bool Visible { get; set; } = true;
        public object ValueInfo { get { return Value; } set { Value = value; } }
    }
    public class ParameterCollection : List<Parameter>
    {
        public Parameter this[string name] { get { return this.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase)); } }
    }
}

namespace DevExpress.XtraReports.UI
{
    using DevExpress.XtraReports.Parameters;

    public enum BandKind { TopMargin, ReportHeader, PageHeader, GroupHeader, Detail, DetailReport, GroupFooter, ReportFooter, PageFooter, BottomMargin, SubBand }
    public enum PageBreak { None, BeforeBand, AfterBand, BeforeBandExceptFirstEntry, AfterBandExceptLastEntry }
    public enum GroupUnion { None, WholePage, WithFirstDetail, WholeGroup }
    public enum GroupFooterUnion { None, WithLastDetail }
    public enum MultiColumnMode { None, UseColumnCount, UseColumnWidth }
    public enum PrintOnPages { AllPages, NotWithReportHeader, NotWithReportFooter, NotWithReportHeaderAndFooter }
    public enum ReportUnit { HundredthsOfAnInch, TenthsOfAMillimeter, Pixels }

    public class GroupField
    {
        public GroupField() { }
        public GroupField(string fieldName) : this(fieldName, XRColumnSortOrder.Ascending) { }
        public GroupField(string fieldName, XRColumnSortOrder sortOrder) { FieldName = fieldName; SortOrder = sortOrder; }
        public string FieldName { get; set; }
        public XRColumnSortOrder SortOrder { get; set; } = XRColumnSortOrder.Ascending;
    }
    public class GroupFieldCollection : List<GroupField> { }

    public class MultiColumn
    {
        public int ColumnCount { get; set; } = 1;
        public float ColumnWidth { get; set; }
        public float ColumnSpacing { get; set; }
        public MultiColumnMode Mode { get; set; }
        public ColumnLayout Layout { get; set; }
    }
    public class HierarchyPrintOptions { public float Indent { get; set; } public string KeyFieldName { get; set; } public string ParentFieldName { get; set; } }

    public class Band : XRControl
    {
        public Band() { HeightF = 100f; }
        public virtual BandKind BandKind { get { return BandKind.SubBand; } }
        public PageBreak PageBreak { get; set; }
        public bool Expanded { get; set; } = true;
        /// <summary>
        /// PrintAtBottom and RepeatEveryPage are not read when the document is built, so a band
        /// prints where it falls and only once, unlike XtraReports, which honours both.
        /// </summary>
        public bool PrintAtBottom { get; set; }
        public bool RepeatEveryPage { get; set; }
    }
    public class TopMarginBand : Band { public override BandKind BandKind { get { return BandKind.TopMargin; } } }
    public class BottomMarginBand : Band { public override BandKind BandKind { get { return BandKind.BottomMargin; } } }
    public class ReportHeaderBand : Band { public override BandKind BandKind { get { return BandKind.ReportHeader; } } }
    public class ReportFooterBand : Band { public override BandKind BandKind { get { return BandKind.ReportFooter; } } }
    public class PageBand : Band { public PrintOnPages PrintOn { get; set; } }
    public class PageHeaderBand : PageBand { public override BandKind BandKind { get { return BandKind.PageHeader; } } }
    public class PageFooterBand : PageBand { public override BandKind BandKind { get { return BandKind.PageFooter; } } }
    public class SubBand : Band { }
    public class DetailBand : Band
    {
        public override BandKind BandKind { get { return BandKind.Detail; } }
        public GroupFieldCollection SortFields { get; } = new GroupFieldCollection();
        /// <summary>
        /// MultiColumn settings are not read when rendering: detail rows always print one per line
        /// in a single column, where XtraReports lays them out in several columns.
        /// </summary>
        public MultiColumn MultiColumn { get; } = new MultiColumn();
        public HierarchyPrintOptions HierarchyPrintOptions { get; } = new HierarchyPrintOptions();
    }
    public class GroupBand : Band { public int Level { get; set; } }
    public class GroupHeaderBand : GroupBand
    {
        public override BandKind BandKind { get { return BandKind.GroupHeader; } }
        public GroupFieldCollection GroupFields { get; } = new GroupFieldCollection();
        public XRGroupSortingSummary SortingSummary { get; set; } = new XRGroupSortingSummary();
        public GroupUnion GroupUnion { get; set; }
    }
    public class GroupFooterBand : GroupBand
    {
        public override BandKind BandKind { get { return BandKind.GroupFooter; } }
        public GroupFooterUnion GroupUnion { get; set; }
    }

    public class BandCollection : XRControlCollection
    {
        public BandCollection(XRControl owner) : base(owner) { }
        public new Band this[int index] { get { return (Band)base[index]; } }
        public Band this[BandKind kind] { get { return this.OfType<Band>().FirstOrDefault(b => b.BandKind == kind); } }
        public new Band this[string name] { get { return (Band)base[name]; } }
        public Band GetBandByType(Type type) { return this.OfType<Band>().FirstOrDefault(b => type.IsInstanceOfType(b)); }
    }

    public class CalculatedField : Component
    {
        public string Name { get; set; }
        public string Expression { get; set; }
        public string DataMember { get; set; }
        public object DataSource { get; set; }
        public FieldType FieldType { get; set; }
        public string DisplayName { get; set; }
    }
    public enum FieldType { None, String, DateTime, TimeSpan, Byte, Int16, Int32, Float, Double, Decimal, Boolean, Guid }
    public class CalculatedFieldCollection : List<CalculatedField>
    {
        public CalculatedField this[string name] { get { return this.FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)); } }
    }

    // Rows of a data source (DataSet/DataTable/DataView/IList/BindingSource/IListSource/single object) and field values of a row.
    public static class DataRows
    {
        public static IList<object> Get(object ds, string member, object masterRow = null)
        {
            member = member ?? "";
            if (ds is DevExpress.DataAccess.Sql.SqlDataSource sql) ds = sql.Result ?? sql.FillData();
            if (ds == null)
            {
                if (masterRow == null || member.Length == 0) return null;
                var last = member.Split('.').Last();
                var dr = AsDataRow(masterRow);
                if (dr != null)
                    return dr.Table.ChildRelations.Contains(last) ? dr.GetChildRows(last).Cast<object>().ToList() : new List<object>();
                return Enumerate(Value(masterRow, member));
            }
            if (ds is DataSet set)
            {
                var parts = member.Split('.');
                var table = parts[0].Length > 0 && set.Tables.Contains(parts[0]) ? set.Tables[parts[0]] : set.Tables.Count > 0 ? set.Tables[0] : null;
                if (table == null) return new List<object>();
                var dr = AsDataRow(masterRow);
                if (parts.Length > 1 && dr != null && dr.Table.ChildRelations.Contains(parts[parts.Length - 1]))
                    return dr.GetChildRows(parts[parts.Length - 1]).Cast<object>().ToList();
                return table.DefaultView.Cast<object>().ToList();
            }
            if (ds is DataTable dt) return dt.DefaultView.Cast<object>().ToList();
            if (ds is DataView dv) return dv.Cast<object>().ToList();
            if (ds is IListSource ls && !(ds is IEnumerable)) return Get(ls.GetList(), member, masterRow);
            if (!(ds is string) && ds is IEnumerable en)
            {
                var items = en.Cast<object>().ToList();
                if (member.Length > 0 && items.Count == 1 && Value(items[0], member) is IEnumerable inner && !(inner is string)) return inner.Cast<object>().ToList();
                return items;
            }
            return new List<object> { ds };
        }

        static IList<object> Enumerate(object v) { return v is IEnumerable e && !(v is string) ? e.Cast<object>().ToList() : v == null ? new List<object>() : new List<object> { v }; }
        static DataRow AsDataRow(object row) { return row is DataRowView v ? v.Row : row as DataRow; }

        public static object Value(object row, string name)
        {
            if (row == null || string.IsNullOrEmpty(name)) return null;
            name = name.Trim().Trim('[', ']');
            var dr = AsDataRow(row);
            if (dr != null)
            {
                if (dr.RowState == DataRowState.Detached && dr.Table.Rows.IndexOf(dr) < 0 && dr.Table.Columns.Count == 0) return null;
                var cols = dr.Table.Columns;
                var parts = name.Split('.');
                for (int i = 0; i < parts.Length; i++)
                {
                    var n = string.Join(".", parts, i, parts.Length - i);
                    if (cols.Contains(n)) return dr[n];
                    if (i < parts.Length - 1 && dr.Table.ParentRelations.Contains(parts[i]))
                    {
                        var parent = dr.GetParentRow(parts[i]);
                        return parent == null ? null : Value(parent, string.Join(".", parts, i + 1, parts.Length - i - 1));
                    }
                }
                return null;
            }
            if (row is IDictionary<string, object> dict)
            {
                foreach (var n in Suffixes(name)) if (dict.TryGetValue(n, out var v)) return v;
                return null;
            }
            foreach (var n in Suffixes(name))
            {
                object cur = row; bool ok = true;
                foreach (var seg in n.Split('.'))
                {
                    if (cur == null) break;
                    var pd = TypeDescriptor.GetProperties(cur).Find(seg, true);
                    if (pd == null) { ok = false; break; }
                    cur = pd.GetValue(cur);
                }
                if (ok) return cur;
            }
            return null;
        }

        // Whether the row holds a field of that name: a column (a held column gives its value or DBNull), a key or a property.
        public static bool Holds(object row, string name)
        {
            if (AsDataRow(row) != null) return Value(row, name) != null;
            if (row is IDictionary<string, object> dict) return Suffixes(name.Trim()).Any(dict.ContainsKey);
            return row != null && Suffixes(name.Trim()).Any(n => TypeDescriptor.GetProperties(row).Find(n.Split('.')[0], true) != null);
        }

        static IEnumerable<string> Suffixes(string name)
        {
            var parts = name.Split('.');
            for (int i = 0; i < parts.Length; i++) yield return string.Join(".", parts, i, parts.Length - i);
        }

        // A header line with the field names, then one tab-separated line per row.
        public static IEnumerable<string> ToLines(object ds, string member)
        {
            var rows = Get(ds, member) ?? new List<object>();
            if (rows.Count == 0) yield break;
            List<string> names;
            var dr = AsDataRow(rows[0]);
            if (dr != null) names = dr.Table.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToList();
            else if (rows[0] is IDictionary<string, object> d) names = d.Keys.ToList();
            else names = TypeDescriptor.GetProperties(rows[0]).Cast<PropertyDescriptor>().Select(p => p.Name).ToList();
            yield return string.Join("\t", names);
            foreach (var r in rows) yield return string.Join("\t", names.Select(n => Convert.ToString(Value(r, n), CultureInfo.CurrentCulture)));
        }
    }

    internal class DocWriter
    {
        public readonly List<Page> Pages = new List<Page> { new Page() };
        public Page Current { get { return Pages[Pages.Count - 1]; } }
        public void Line(string text) { if (text == "\f") NewPage(); else Current.Lines.Add(text ?? ""); }
        public void NewPage() { if (Current.Lines.Count > 0) Pages.Add(new Page()); }
    }

    public class XtraReportBase : Band
    {
        object currentRow;
        IList<object> allRows;
        public XtraReportBase() { Controls = new BandCollection(this); }
        public BandCollection Bands { get { return (BandCollection)Controls; } }
        public object DataSource { get; set; }
        public string DataMember { get; set; } = "";
        public object DataAdapter { get; set; }
        /// <summary>
        /// FilterString is stored only: Rows never applies it, so every row of the data source
        /// prints, unlike XtraReports, which filters the rows by this criteria string.
        /// </summary>
        public string FilterString { get; set; }
        public CalculatedFieldCollection CalculatedFields { get; } = new CalculatedFieldCollection();
        public int CurrentRowIndex { get { return allRows == null ? -1 : allRows.IndexOf(currentRow); } }
        public int RowCount { get { return allRows?.Count ?? 0; } }

        public object GetCurrentRow() { return currentRow; }
        public object GetCurrentColumnValue(string columnName) { return FieldValue(currentRow, columnName); }
        public T GetCurrentColumnValue<T>(string columnName)
        {
            var v = GetCurrentColumnValue(columnName);
            return v == null || v is DBNull ? default(T) : (T)Convert.ChangeType(v, Nullable.GetUnderlyingType(typeof(T)) ?? typeof(T), CultureInfo.CurrentCulture);
        }

        internal object FieldValue(object row, string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            var n = name.Trim().Trim('[', ']');
            var root = RootReport ?? this as XtraReport;
            if (n.StartsWith("Parameters.", StringComparison.OrdinalIgnoreCase)) return root?.Parameters[n.Substring(11)]?.Value;
            for (XtraReportBase r = this; r != null; r = r.Parent as XtraReportBase ?? r.Parent?.Report)
            {
                var cf = r.CalculatedFields[n] ?? r.CalculatedFields[n.Split('.').Last()];
                if (cf != null) return Expr.Eval(cf.Expression, new EvalContext { Row = row, Report = this, Scope = allRows });
            }
            return DataRows.Value(row, n);
        }

        internal IList<object> Rows(object masterRow)
        {
            var rows = DataRows.Get(DataSource, DataMember, masterRow);
            if (rows != null) return rows;
            return this is DetailReportBand ? new List<object>() : new List<object> { null };
        }

        // Walks the rows band by band: report header, page header, groups (outermost first) around the detail rows, footers.
        internal void Render(DocWriter w, object masterRow)
        {
            var rows = Rows(masterRow).ToList();
            var headers = Bands.OfType<GroupHeaderBand>().OrderByDescending(b => b.Level).ToList();
            var detail = Bands.OfType<DetailBand>().FirstOrDefault();
            IOrderedEnumerable<object> sorted = null;
            foreach (var f in headers.SelectMany(h => h.GroupFields).Concat(detail?.SortFields ?? new GroupFieldCollection()).Where(f => !string.IsNullOrEmpty(f.FieldName) && f.SortOrder != XRColumnSortOrder.None))
            {
                var field = f.FieldName; Func<object, object> key = r => FieldValue(r, field) is IComparable c && !(c is DBNull) ? c : null;
                var cmp = Comparer<object>.Create(CompareValues);
                if (sorted == null) sorted = f.SortOrder == XRColumnSortOrder.Descending ? rows.OrderByDescending(key, cmp) : rows.OrderBy(key, cmp);
                else sorted = f.SortOrder == XRColumnSortOrder.Descending ? sorted.ThenByDescending(key, cmp) : sorted.ThenBy(key, cmp);
            }
            if (sorted != null) rows = sorted.ToList();
            allRows = rows;
            var first = rows.FirstOrDefault();
            PrintBand(w, Bands[BandKind.ReportHeader], first, rows);
            // The page header prints once, right after the report header, unlike XtraReports,
            // which prints it at the top of every page.
            PrintBand(w, Bands[BandKind.PageHeader], first, rows);
            PrintGroups(w, headers, 0, rows, detail);
            PrintBand(w, Bands[BandKind.ReportFooter], rows.LastOrDefault(), rows);
            // The page footer prints once, after the report footer, unlike XtraReports, which
            // prints it at the bottom of every page.
            PrintBand(w, Bands[BandKind.PageFooter], rows.LastOrDefault(), rows);
        }

        static int CompareValues(object a, object b)
        {
            if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
            try { return ((IComparable)a).CompareTo(b); } catch (ArgumentException) { return string.CompareOrdinal(a.ToString(), b.ToString()); }
        }

        void PrintGroups(DocWriter w, List<GroupHeaderBand> headers, int level, List<object> rows, DetailBand detail)
        {
            if (level == headers.Count)
            {
                for (int i = 0; i < rows.Count; i++)
                {
                    PrintBand(w, detail, rows[i], rows.Take(i + 1).ToList());
                    foreach (var sub in Bands.OfType<DetailReportBand>().OrderBy(b => b.Level))
                    {
                        sub.Parent = this;
                        SetRow(rows[i]);
                        sub.Render(w, rows[i]);
                    }
                }
                return;
            }
            var gh = headers[level];
            var gf = Bands.OfType<GroupFooterBand>().FirstOrDefault(b => b.Level == gh.Level);
            var fields = gh.GroupFields.Where(f => !string.IsNullOrEmpty(f.FieldName)).Select(f => f.FieldName).ToList();
            var runs = new List<List<object>>();
            string lastKey = null;
            foreach (var r in rows)
            {
                var key = string.Join("\u0001", fields.Select(f => Convert.ToString(FieldValue(r, f), CultureInfo.InvariantCulture)));
                if (runs.Count == 0 || key != lastKey) runs.Add(new List<object>());
                runs[runs.Count - 1].Add(r);
                lastKey = key;
            }
            if (runs.Count == 0 && rows.Count == 0) return;
            for (int i = 0; i < runs.Count; i++)
            {
                if (i > 0 && gh.PageBreak == PageBreak.BeforeBandExceptFirstEntry) w.NewPage();
                PrintBand(w, gh, runs[i][0], runs[i]);
                PrintGroups(w, headers, level + 1, runs[i], detail);
                PrintBand(w, gf, runs[i][runs[i].Count - 1], runs[i]);
                if (i < runs.Count - 1 && gf?.PageBreak == PageBreak.AfterBandExceptLastEntry) w.NewPage();
            }
        }

        void SetRow(object row) { currentRow = row; }

        void PrintBand(DocWriter w, Band band, object row, IList<object> scope)
        {
            if (band == null) return;
            SetRow(row);
            if (!band.OnBeforePrint() || !band.Visible) return;
            if (band.PageBreak == PageBreak.BeforeBand) w.NewPage();
            foreach (var line in RenderControls(band.Controls, row, scope, w)) w.Line(line);
            band.OnAfterPrint();
            if (band.PageBreak == PageBreak.AfterBand) w.NewPage();
        }

        // Controls on the same top position make one line (texts tab-separated); tables, panels and subreports add their own lines.
        IEnumerable<string> RenderControls(IEnumerable<XRControl> controls, object row, IList<object> scope, DocWriter w)
        {
            var result = new List<string>();
            foreach (var line in controls.OrderBy(c => Math.Round(c.TopF)).ThenBy(c => c.LeftF).GroupBy(c => Math.Round(c.TopF)))
            {
                var parts = new List<string>();
                foreach (var c in line)
                {
                    var lines = RenderControl(c, row, scope, w);
                    if (lines == null) continue;
                    if (lines.Count == 1 && !(c is XRTable || c is XRSubreport || c is XRPanel || c is XRPageBreak)) { parts.Add(lines[0]); continue; }
                    if (parts.Count > 0) { result.Add(string.Join("\t", parts)); parts.Clear(); }
                    result.AddRange(lines);
                }
                if (parts.Any(p => p.Length > 0)) result.Add(string.Join("\t", parts));
            }
            return result;
        }

        List<string> RenderControl(XRControl c, object row, IList<object> scope, DocWriter w)
        {
            ApplyBindings(c, row, scope);
            if (!c.OnBeforePrint() || !c.Visible) return null;
            c.OnPrintOnPage(w.Pages.Count - 1, w.Pages.Count);
            List<string> lines;
            switch (c)
            {
                case XRPageBreak _:
                    lines = new List<string> { "\f" };
                    break;
                case XRTable t:
                    lines = new List<string>();
                    foreach (var r in t.Rows)
                    {
                        ApplyBindings(r, row, scope);
                        if (!r.OnBeforePrint() || !r.Visible) continue;
                        lines.Add(string.Join("\t", r.Cells.Select(cell => RenderControl(cell, row, scope, w)).Select(x => x == null ? "" : string.Join(" ", x))));
                        r.OnAfterPrint();
                    }
                    break;
                case XRSubreport s:
                    lines = new List<string>();
                    if (s.ReportSource != null)
                    {
                        var sw = new DocWriter();
                        s.ReportSource.MasterReport = s;
                        s.ReportSource.RenderDocument(sw);
                        for (int i = 0; i < sw.Pages.Count; i++) { if (i > 0) lines.Add("\f"); lines.AddRange(sw.Pages[i].Lines); }
                    }
                    break;
                case XRPanel p:
                    lines = RenderControls(p.Controls, row, scope, w).ToList();
                    break;
                case XRCheckBox cb:
                    lines = new List<string> { (cb.Checked ? "[x] " : "[ ] ") + cb.Text };
                    break;
                // Pictures, lines, shapes, charts and cross-band controls add nothing to the
                // document, where XtraReports draws them.
                case XRPictureBox _: case XRLine _: case XRShape _: case XRChart _: case XRCrossBandControl _:
                    lines = null;
                    break;
                case XRLabel _:
                    lines = new List<string> { EmbedFields(c.Text ?? "", row) };
                    break;
                default:
                    lines = new List<string> { c.Text ?? "" };
                    break;
            }
            c.OnAfterPrint();
            return lines;
        }

        // A label's or cell's embedded fields: each [Name] of its text that the row holds gives way to the row's value.
        string EmbedFields(string text, object row)
        {
            if (row == null || text.IndexOf('[') < 0) return text;
            return System.Text.RegularExpressions.Regex.Replace(text, @"\[([^\[\]]+)\]", m => DataRows.Holds(row, m.Groups[1].Value) ? Format(null, FieldValue(row, m.Groups[1].Value)) : m.Value);
        }

        static string Format(string format, object value, string nullText = null)
        {
            if (value == null || value is DBNull) return nullText ?? "";
            if (string.IsNullOrEmpty(format)) return Convert.ToString(value, CultureInfo.CurrentCulture);
            if (format.Contains("{0")) return string.Format(CultureInfo.CurrentCulture, format, value);
            return value is IFormattable f ? f.ToString(format, CultureInfo.CurrentCulture) : value.ToString();
        }

        // Text and other bound properties from DataBindings, ExpressionBindings, summaries and page info, before BeforePrint runs.
        void ApplyBindings(XRControl c, object row, IList<object> scope)
        {
            var ctx = new EvalContext { Row = row, Scope = scope, Report = this };
            var label = c as XRLabel;
            var summary = label?.Summary;
            bool summarise = summary != null && summary.Running != SummaryRunning.None;
            if (summarise)
            {
                ctx.Scope = summary.Running == SummaryRunning.Group ? scope : allRows;
                // Any running mode other than Group sums over the report's rows (in the detail
                // band, those up to the current row), so a page summary never restarts at a page
                // break as it does in XtraReports.
                if (c.Band is DetailBand && summary.Running != SummaryRunning.Group) ctx.Scope = allRows.Take(allRows.IndexOf(row) + 1).ToList();
            }
            foreach (var b in c.DataBindings)
            {
                object v;
                if (summarise && b.PropertyName == "Text")
                {
                    var field = b.DataMember; var prm = b.Parameter;
                    v = Summarise(label, ctx, r => prm != null ? prm.Value : FieldValue(r, field));
                    label.Text = Format(string.IsNullOrEmpty(summary.FormatString) ? b.FormatString : summary.FormatString, v, c.NullValueText);
                    continue;
                }
                v = b.Parameter != null ? b.Parameter.Value : FieldValue(row, b.DataMember);
                SetBound(c, b.PropertyName, v, b.FormatString);
            }
            foreach (var e in c.ExpressionBindings.Where(x => !string.IsNullOrWhiteSpace(x.Expression)))
            {
                object v;
                if (summarise && e.PropertyName == "Text" && !e.Expression.TrimStart().StartsWith("sum", StringComparison.OrdinalIgnoreCase))
                    v = Summarise(label, ctx, r => Expr.Eval(e.Expression, new EvalContext { Row = r, Scope = ctx.Scope, Report = this }));
                else v = Expr.Eval(e.Expression, ctx);
                SetBound(c, e.PropertyName, v, e.PropertyName == "Text" ? (summarise && !string.IsNullOrEmpty(summary.FormatString) ? summary.FormatString : c.TextFormatString) : null);
            }
            if (c is XRPageInfo pi)
            {
                var fmt = string.IsNullOrEmpty(pi.TextFormatString) ? pi.Format : pi.TextFormatString;
                switch (pi.PageInfo)
                {
                    case PageInfo.DateTime: pi.Text = Format(fmt, DateTime.Now); break;
                    case PageInfo.UserName: pi.Text = Format(fmt, Environment.UserName); break;
                    // Page number and page-of-total both show StartPageNumber on every page,
                    // unlike XtraReports, which shows the page's actual number and the document's
                    // page count.
                    case PageInfo.Number: pi.Text = Format(fmt, pi.StartPageNumber); break;
                    case PageInfo.NumberOfTotal: pi.Text = string.IsNullOrEmpty(fmt) ? pi.StartPageNumber + " of " + pi.StartPageNumber : string.Format(fmt, pi.StartPageNumber, pi.StartPageNumber); break;
                }
            }
            foreach (var rule in c.FormattingRules.Where(r => !string.IsNullOrWhiteSpace(r.Condition)))
            {
                bool on = Expr.Eval(rule.Condition, ctx) is bool t && t;
                if (on && rule.Formatting.Visible != Utils.DefaultBoolean.Default) c.Visible = rule.Formatting.Visible == Utils.DefaultBoolean.True;
                if (on && !rule.Formatting.ForeColor.IsEmpty) c.ForeColor = rule.Formatting.ForeColor;
                if (on && !rule.Formatting.BackColor.IsEmpty) c.BackColor = rule.Formatting.BackColor;
                if (on && rule.Formatting.Font != null) c.Font = rule.Formatting.Font;
            }
        }

        object Summarise(XRLabel label, EvalContext ctx, Func<object, object> value)
        {
            var rows = ctx.Scope ?? new List<object>();
            var func = label.Summary.Func;
            if (func == SummaryFunc.Custom)
            {
                label.RaiseSummaryReset();
                var keep = currentRow;
                foreach (var r in rows) { SetRow(r); label.RaiseSummaryRowChanged(); }
                SetRow(keep);
                return label.RaiseSummaryGetResult(out var result) ? result : null;
            }
            if (func == SummaryFunc.RecordNumber) return rows.IndexOf(ctx.Row) + 1;
            var values = rows.Select(value);
            switch (func)
            {
                case SummaryFunc.Count: return values.Count(v => !(label.Summary.IgnoreNullValues && (v == null || v is DBNull)));
                case SummaryFunc.DCount: return Expr.Aggregate("dcount", values, ctx);
                case SummaryFunc.Avg: case SummaryFunc.DAvg: return Expr.Aggregate("avg", func == SummaryFunc.DAvg ? values.Distinct() : values, ctx);
                case SummaryFunc.Max: return Expr.Aggregate("max", values, ctx);
                case SummaryFunc.Min: return Expr.Aggregate("min", values, ctx);
                case SummaryFunc.DSum: return Expr.Aggregate("sum", values.Distinct(), ctx);
                default: return Expr.Aggregate("sum", values, ctx);
            }
        }

        static void SetBound(XRControl c, string property, object v, string format)
        {
            switch (property)
            {
                case "Text": c.Text = Format(format, v, c.NullValueText); break;
                case "Rtf": if (c is XRRichText rt) rt.Rtf = Convert.ToString(v); break;
                case "Visible": c.Visible = v is bool b && b; break;
                case "Checked": case "CheckBoxState": if (c is XRCheckBox cb) cb.Checked = v != null && !(v is DBNull) && (v is bool x ? x : Convert.ToInt32(v) != 0); break;
                case "Image": if (c is XRPictureBox pb) pb.Image = v as Image ?? (v is byte[] bytes ? Image.FromStream(new MemoryStream(bytes)) : null); break;
                case "Tag": c.Tag = v; break;
                case "NavigateUrl": c.NavigateUrl = Convert.ToString(v); break;
                case "ForeColor": if (v is Color fc) c.ForeColor = fc; break;
                case "BackColor": if (v is Color bc) c.BackColor = bc; break;
                default:
                    var pd = TypeDescriptor.GetProperties(c).Find(property, false);
                    if (pd != null && !pd.IsReadOnly) pd.SetValue(c, v == null || v is DBNull ? null : Convert.ChangeType(v, Nullable.GetUnderlyingType(pd.PropertyType) ?? pd.PropertyType, CultureInfo.CurrentCulture));
                    break;
            }
        }
    }

    public class DetailReportBand : XtraReportBase
    {
        public override BandKind BandKind { get { return BandKind.DetailReport; } }
        public int Level { get; set; }
    }

    public class XtraReport : XtraReportBase, IReport, ISupportInitialize
    {
        PrintingSystemBase ps;
        public XtraReport() { Margins = new Margins(100, 100, 100, 100); }
        internal XRSubreport MasterReport { get; set; }
        public Margins Margins { get; set; }
        public PaperKind PaperKind { get; set; } = PaperKind.Letter;
        public bool Landscape { get; set; }
        public int PageWidth { get; set; } = 850;
        public int PageHeight { get; set; } = 1100;
        public ReportUnit ReportUnit { get; set; }
        public string Version { get; set; }
        public string DisplayName { get; set; }
        public string DataSourceSchema { get; set; }
        public bool ShowPrintMarginsWarning { get; set; } = true;
        public bool ShowPrintStatusDialog { get; set; } = true;
        public bool ShowPreviewMarginLines { get; set; } = true;
        public float SnapGridSize { get; set; }
        public ScriptLanguage ScriptLanguage { get; set; }
        /// <summary>
        /// ScriptsSource and ScriptLanguage are only stored; no report script runs when the
        /// document is built, unlike XtraReports, which executes report scripts.
        /// </summary>
        public string ScriptsSource { get; set; }
        public string PrinterName { get; set; }
        public bool RequestParameters { get; set; } = true;
        public ParameterCollection Parameters { get; } = new ParameterCollection();
        public XRControlStyleSheet StyleSheet { get; } = new XRControlStyleSheet();
        public FormattingRuleSheet FormattingRuleSheet { get; } = new FormattingRuleSheet();
        public List<IComponent> ComponentStorage { get; } = new List<IComponent>();
        public XRControlCollection CrossBandControls { get { return crossBand ?? (crossBand = new XRControlCollection(this)); } }
        XRControlCollection crossBand;
        public Watermark Watermark { get; } = new Watermark();
        public PrintingSystemBase PrintingSystem { get { return ps ?? (ps = new PrintingSystem()); } }
        public PageList Pages { get { return PrintingSystem.Pages; } }

        // The report's own BeforePrint runs first (cancelling it prints nothing), its AfterPrint last.
        internal void RenderDocument(DocWriter w)
        {
            if (!OnBeforePrint()) return;
            Render(w, MasterReport != null ? MasterReport.Report?.GetCurrentRow() : null);
            OnAfterPrint();
        }

        public void CreateDocument() { CreateDocument(false); }
        /// <summary>
        /// buildPagesInBackground is ignored: the document is always built at once on the calling
        /// thread, unlike XtraReports, which can build pages in the background.
        /// </summary>
        public void CreateDocument(bool buildPagesInBackground)
        {
            var w = new DocWriter();
            RenderDocument(w);
            PrintingSystem.PageSettings.Landscape = Landscape;
            PrintingSystem.PageSettings.PaperKind = PaperKind;
            Pages.Clear();
            Pages.AddRange(w.Pages);
            if (!Watermark.IsEmpty) foreach (var p in Pages) p.AssignWatermark(Watermark);
        }

        PrintingSystemBase Document() { if (Pages.Count == 0) CreateDocument(); return PrintingSystem; }
        public void ExportToPdf(Stream stream) { Document().ExportToPdf(stream); }
        public void ExportToPdf(string path) { Document().ExportToPdf(path); }
        /// <summary>
        /// The overloads that take export options drop them and export as the plain overload does,
        /// where XtraReports applies the options.
        /// </summary>
        public void ExportToPdf(Stream stream, PdfExportOptions options) { ExportToPdf(stream); }
        public void ExportToPdf(string path, PdfExportOptions options) { ExportToPdf(path); }
        public void ExportToXls(Stream stream) { Document().ExportToXls(stream); }
        public void ExportToXls(string path) { Document().ExportToXls(path); }
        public void ExportToXls(Stream stream, XlsExportOptions options) { ExportToXls(stream); }
        public void ExportToXls(string path, XlsExportOptions options) { ExportToXls(path); }
        public void ExportToXlsx(Stream stream) { Document().ExportToXlsx(stream); }
        public void ExportToXlsx(string path) { Document().ExportToXlsx(path); }
        public void ExportToXlsx(Stream stream, XlsxExportOptions options) { ExportToXlsx(stream); }
        public void ExportToXlsx(string path, XlsxExportOptions options) { ExportToXlsx(path); }
        public void ExportToCsv(Stream stream) { Document().ExportToCsv(stream); }
        public void ExportToCsv(string path) { Document().ExportToCsv(path); }
        public void ExportToCsv(Stream stream, CsvExportOptions options) { ExportToCsv(stream); }
        public void ExportToCsv(string path, CsvExportOptions options) { ExportToCsv(path); }
        public void ExportToText(Stream stream) { Document().ExportToText(stream); }
        public void ExportToText(string path) { Document().ExportToText(path); }
        public void ExportToText(Stream stream, TextExportOptions options) { ExportToText(stream); }
        public void ExportToText(string path, TextExportOptions options) { ExportToText(path); }
        public void ExportToHtml(Stream stream) { Document().ExportToHtml(stream); }
        public void ExportToHtml(string path) { Document().ExportToHtml(path); }
        public void ExportToHtml(string path, HtmlExportOptions options) { ExportToHtml(path); }

        public void Print() { Print(PrinterName); }
        public void Print(string printerName) { Document().Print(printerName); }
        public System.Windows.Forms.DialogResult PrintDialog() { return new ReportPrintTool(this).PrintDialog(); }
        public void ShowPreview() { DocumentPreview.Show(Document(), null); }
        public void ShowPreviewDialog() { DocumentPreview.ShowDialog(Document(), null); }

        // Layout: the band/control tree with names, positions, texts and bindings as XML.
        public void SaveLayout(Stream stream) { LayoutXml.Save(this).Save(stream); }
        public void SaveLayout(string path) { LayoutXml.Save(this).Save(path); }
        public void SaveLayoutToXml(Stream stream) { SaveLayout(stream); }
        public void SaveLayoutToXml(string path) { SaveLayout(path); }
        // A layout stream already read to its end is read again from its start: LabelGenerator loads one layout stream into each
        // copy of a label or pallet card.
        public void LoadLayout(Stream stream) { if (stream.CanSeek && stream.Position >= stream.Length) stream.Position = 0; LayoutXml.Load(this, XDocument.Load(stream)); }
        public void LoadLayout(string path) { LayoutXml.Load(this, XDocument.Load(path)); }
        public void LoadLayoutFromXml(Stream stream) { LoadLayout(stream); }
        public void LoadLayoutFromXml(Stream stream, bool loadState) { LoadLayout(stream); }
        public void LoadLayoutFromXml(string path) { LoadLayout(path); }
        public static XtraReport FromFile(string path, bool loadState) { var r = new XtraReport(); r.LoadLayout(path); return r; }

        void IReport.CreateDocument() { CreateDocument(); }
        protected override void Dispose(bool disposing) { if (disposing) ps?.Dispose(); base.Dispose(disposing); }
    }

    static class LayoutXml
    {
        static readonly string[] props = { "Name", "Text", "TextFormatString", "Visible", "LeftF", "TopF", "WidthF", "HeightF", "Weight", "Multiline", "CanGrow", "WordWrap", "Level", "PageBreak", "KeepTogether", "StyleName", "NullValueText" };

        public static XDocument Save(XtraReport report)
        {
            var root = Element(report);
            root.Add(new XAttribute("DataMember", report.DataMember ?? ""), new XAttribute("Landscape", report.Landscape), new XAttribute("PaperKind", report.PaperKind),
                new XAttribute("PageWidth", report.PageWidth), new XAttribute("PageHeight", report.PageHeight),
                new XAttribute("Margins", string.Join(",", report.Margins.Left, report.Margins.Right, report.Margins.Top, report.Margins.Bottom)));
            foreach (var cf in report.CalculatedFields) root.Add(new XElement("CalculatedField", new XAttribute("Name", cf.Name ?? ""), new XAttribute("Expression", cf.Expression ?? ""), new XAttribute("DataMember", cf.DataMember ?? "")));
            return new XDocument(root);
        }

        static XElement Element(XRControl c)
        {
            var e = new XElement("Control", new XAttribute("Type", c.GetType().FullName));
            var pds = TypeDescriptor.GetProperties(c);
            foreach (var p in props)
            {
                var pd = pds.Find(p, false);
                var v = pd?.GetValue(c);
                if (v != null && !(c is XtraReport && p == "Text")) e.Add(new XAttribute(p, Convert.ToString(v, CultureInfo.InvariantCulture)));
            }
            if (c is XRLabel l && l.Summary.Running != SummaryRunning.None)
                e.Add(new XElement("Summary", new XAttribute("Running", l.Summary.Running), new XAttribute("Func", l.Summary.Func), new XAttribute("FormatString", l.Summary.FormatString ?? "")));
            if (c is XRPageInfo pi) e.Add(new XAttribute("PageInfo", pi.PageInfo));
            if (c is GroupHeaderBand gh) foreach (var f in gh.GroupFields) e.Add(new XElement("GroupField", new XAttribute("FieldName", f.FieldName ?? ""), new XAttribute("SortOrder", f.SortOrder)));
            foreach (var b in c.DataBindings) e.Add(new XElement("Binding", new XAttribute("Property", b.PropertyName ?? ""), new XAttribute("DataMember", b.DataMember ?? ""), new XAttribute("FormatString", b.FormatString ?? "")));
            foreach (var b in c.ExpressionBindings) e.Add(new XElement("Expression", new XAttribute("Event", b.EventName ?? ""), new XAttribute("Property", b.PropertyName ?? ""), new XAttribute("Expression", b.Expression ?? "")));
            if (!(c is XRSubreport)) foreach (var child in c.Controls) e.Add(Element(child));
            return e;
        }

        public static void Load(XtraReport report, XDocument doc)
        {
            var root = doc.Root;
            report.Bands.Clear();
            report.CalculatedFields.Clear();
            report.DataMember = (string)root.Attribute("DataMember") ?? "";
            if (root.Attribute("Landscape") != null) report.Landscape = (bool)root.Attribute("Landscape");
            if (root.Attribute("PaperKind") != null) report.PaperKind = (PaperKind)Enum.Parse(typeof(PaperKind), (string)root.Attribute("PaperKind"));
            if (root.Attribute("PageWidth") != null) report.PageWidth = (int)root.Attribute("PageWidth");
            if (root.Attribute("PageHeight") != null) report.PageHeight = (int)root.Attribute("PageHeight");
            var m = ((string)root.Attribute("Margins"))?.Split(',').Select(int.Parse).ToArray();
            if (m != null && m.Length == 4) report.Margins = new Margins(m[0], m[1], m[2], m[3]);
            foreach (var cf in root.Elements("CalculatedField")) report.CalculatedFields.Add(new CalculatedField { Name = (string)cf.Attribute("Name"), Expression = (string)cf.Attribute("Expression"), DataMember = (string)cf.Attribute("DataMember") });
            Fill(report, root);
        }

        static void Fill(XRControl c, XElement e)
        {
            var pds = TypeDescriptor.GetProperties(c);
            foreach (var p in props)
            {
                var a = e.Attribute(p);
                var pd = pds.Find(p, false);
                if (a == null || pd == null || pd.IsReadOnly || (c is XtraReport && p == "Text")) continue;
                pd.SetValue(c, pd.PropertyType.IsEnum ? Enum.Parse(pd.PropertyType, a.Value) : Convert.ChangeType(a.Value, pd.PropertyType, CultureInfo.InvariantCulture));
            }
            var s = e.Element("Summary");
            if (s != null && c is XRLabel l) l.Summary = new XRSummary((SummaryRunning)Enum.Parse(typeof(SummaryRunning), (string)s.Attribute("Running")), (SummaryFunc)Enum.Parse(typeof(SummaryFunc), (string)s.Attribute("Func")), (string)s.Attribute("FormatString"));
            if (c is XRPageInfo pi && e.Attribute("PageInfo") != null) pi.PageInfo = (PageInfo)Enum.Parse(typeof(PageInfo), (string)e.Attribute("PageInfo"));
            if (c is GroupHeaderBand gh) foreach (var f in e.Elements("GroupField")) gh.GroupFields.Add(new GroupField((string)f.Attribute("FieldName"), (XRColumnSortOrder)Enum.Parse(typeof(XRColumnSortOrder), (string)f.Attribute("SortOrder"))));
            foreach (var b in e.Elements("Binding")) c.DataBindings.Add((string)b.Attribute("Property"), null, (string)b.Attribute("DataMember"), (string)b.Attribute("FormatString"));
            foreach (var b in e.Elements("Expression")) c.ExpressionBindings.Add(new ExpressionBinding((string)b.Attribute("Event"), (string)b.Attribute("Property"), (string)b.Attribute("Expression")));
            foreach (var ce in e.Elements("Control"))
            {
                var type = typeof(XRControl).Assembly.GetType((string)ce.Attribute("Type")) ?? typeof(XRLabel);
                var child = (XRControl)Activator.CreateInstance(type);
                Fill(child, ce);
                c.Controls.Add(child);
            }
        }
    }

    public class ReportPrintTool : IDisposable
    {
        public ReportPrintTool(IReport report) : this(report, true) { }
        // A report whose document exists (pages created, or merged in from other reports) keeps it, as a created document is
        // what a print tool shows and prints.
        public ReportPrintTool(IReport report, bool createDocument) { Report = report; if (createDocument && report.PrintingSystem.Pages.Count == 0) report.CreateDocument(); }
        public IReport Report { get; }
        public PrintingSystemBase PrintingSystem { get { return Report.PrintingSystem; } }
        void Ensure() { if (PrintingSystem.Pages.Count == 0) Report.CreateDocument(); }
        public void Print() { Ensure(); PrintingSystem.Print((Report as XtraReport)?.PrinterName); }
        public void Print(string printerName) { Ensure(); PrintingSystem.Print(printerName); }
        public System.Windows.Forms.DialogResult PrintDialog()
        {
            Ensure();
            using (var dlg = new System.Windows.Forms.PrintDialog { UseEXDialog = true })
            {
                var r = dlg.ShowDialog();
                if (r == System.Windows.Forms.DialogResult.OK) PrintingSystem.Print(dlg.PrinterSettings.PrinterName);
                return r;
            }
        }
        public void ShowPreview() { Ensure(); DocumentPreview.Show(PrintingSystem, null); }
        public void ShowPreviewDialog() { Ensure(); DocumentPreview.ShowDialog(PrintingSystem, null); }
        public void ShowPreviewDialog(object lookAndFeel) { ShowPreviewDialog(); }
        /// <summary>
        /// Ribbon previews open the same plain text window as the other previews, with no ribbon,
        /// and the look-and-feel argument above is dropped, unlike XtraReports, which shows its
        /// ribbon preview form.
        /// </summary>
        public void ShowRibbonPreview() { ShowPreview(); }
        public void ShowRibbonPreviewDialog() { ShowPreviewDialog(); }
        public void Dispose() { }
    }

    // Preview window: the document's lines in a read-only text box, page by page.
    public static class DocumentPreview
    {
        static System.Windows.Forms.Form Build(PrintingSystemBase ps)
        {
            var form = new System.Windows.Forms.Form { Text = "Preview", Width = 900, Height = 700, StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen };
            var box = new System.Windows.Forms.TextBox { Multiline = true, ReadOnly = true, ScrollBars = System.Windows.Forms.ScrollBars.Both, WordWrap = false, Dock = System.Windows.Forms.DockStyle.Fill, Font = new Font(FontFamily.GenericMonospace, 9f) };
            box.Text = string.Join(Environment.NewLine + new string('-', 40) + Environment.NewLine, ps.Pages.Select(p => string.Join(Environment.NewLine, p.Lines)));
            form.Controls.Add(box);
            return form;
        }
        public static void Show(PrintingSystemBase ps, System.Windows.Forms.IWin32Window owner) { Build(ps).Show(owner); }
        public static void ShowDialog(PrintingSystemBase ps, System.Windows.Forms.IWin32Window owner) { using (var f = Build(ps)) f.ShowDialog(owner); }
    }
}
