// Stand-in for DevExpress XtraGrid.Views.Grid (GridView, its options, events and hit info), the card/layout/banded views and the grid's table export.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Text;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Menu;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum GridMultiSelectMode { RowSelect, CellSelect, CheckBoxRowSelect }
    public enum DrawFocusRectStyle { None, CellFocus, RowFocus, RowFullFocus }
    public enum NewItemRowPosition { None, Top, Bottom }
    public enum GroupFooterShowMode { Hidden, VisibleIfExpanded, VisibleAlways }
    public enum GridMenuType { Column, Group, Summary, Row, User, AutoFilter }
    public enum GridRowCellState { Default = 0, Focused = 1, Selected = 2, FocusedCell = 4, GridFocused = 8 }

    public class InitNewRowEventArgs : EventArgs
    {
        public InitNewRowEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
    }
    public delegate void InitNewRowEventHandler(object sender, InitNewRowEventArgs e);

    public class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle, AppearanceObject appearance, GridRowCellState state) { RowHandle = rowHandle; Appearance = appearance; State = state; }
        public int RowHandle { get; }
        public AppearanceObject Appearance { get; }
        public GridRowCellState State { get; }
        public bool HighPriority { get; set; }
    }
    public delegate void RowStyleEventHandler(object sender, RowStyleEventArgs e);

    public class RowCellStyleEventArgs : EventArgs
    {
        public RowCellStyleEventArgs(int rowHandle, GridColumn column, object cellValue, AppearanceObject appearance) { RowHandle = rowHandle; Column = column; CellValue = cellValue; Appearance = appearance; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public AppearanceObject Appearance { get; }
    }
    public delegate void RowCellStyleEventHandler(object sender, RowCellStyleEventArgs e);

    public class RowCellClickEventArgs : MouseEventArgs
    {
        public RowCellClickEventArgs(MouseEventArgs e, int rowHandle, GridColumn column, object cellValue) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; Column = column; CellValue = cellValue; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public bool Handled { get; set; }
    }
    public delegate void RowCellClickEventHandler(object sender, RowCellClickEventArgs e);

    public class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(GridMenuType menuType, Menu.GridViewMenu menu, GridHitInfo hitInfo, Point point) { MenuType = menuType; Menu = menu; HitInfo = hitInfo; Point = point; }
        public GridMenuType MenuType { get; }
        public Menu.GridViewMenu Menu { get; set; }
        public GridHitInfo HitInfo { get; }
        public Point Point { get; }
        public bool Allow { get; set; } = true;
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);

    public class MasterRowCanExpandEventArgs : EventArgs
    {
        public MasterRowCanExpandEventArgs(int rowHandle, int relationIndex) { RowHandle = rowHandle; RelationIndex = relationIndex; }
        public int RowHandle { get; }
        public int RelationIndex { get; }
        public bool Allow { get; set; } = true;
    }
    public delegate void MasterRowCanExpandEventHandler(object sender, MasterRowCanExpandEventArgs e);

    public class GridOptionsView : ColumnViewOptionsView
    {
        public bool ColumnAutoWidth { get; set; } = true;
        public bool RowAutoHeight { get; set; }
        public bool ShowAutoFilterRow { get; set; }
        public bool ShowColumnHeaders { get; set; } = true;
        public bool ShowDetailButtons { get; set; } = true;
        public bool ShowFooter { get; set; }
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowGroupedColumns { get; set; }
        public bool ShowIndicator { get; set; } = true;
        public bool ShowHorizontalLines { get; set; } = true;
        public bool ShowVerticalLines { get; set; } = true;
        public bool EnableAppearanceEvenRow { get; set; }
        public bool EnableAppearanceOddRow { get; set; }
        public bool AllowCellMerge { get; set; }
        public bool ShowPreview { get; set; }
        public bool ColumnHeaderAutoHeight { get; set; }
        public NewItemRowPosition NewItemRowPosition { get; set; }
        public GroupFooterShowMode GroupFooterShowMode { get; set; }
        public int BestFitMaxRowCount { get; set; } = -1;
    }
    public class GridOptionsCustomization
    {
        public bool AllowColumnMoving { get; set; } = true;
        public bool AllowColumnResizing { get; set; } = true;
        public bool AllowFilter { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowQuickHideColumns { get; set; } = true;
        public bool AllowRowSizing { get; set; }
        public bool CustomizationFormSearchBoxVisible { get; set; }
    }
    public class GridOptionsMenu
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableGroupPanelMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
        public bool ShowConditionalFormattingItem { get; set; }
        public bool ShowGroupSortSummaryItems { get; set; } = true;
        public bool ShowGroupSummaryEditorItem { get; set; }
        public bool ShowAutoFilterRowItem { get; set; } = true;
        public DefaultBoolean ShowAddNewSummaryItem { get; set; }
    }
    public class GridOptionsBehavior : ColumnViewOptionsBehavior { }
    public class GridOptionsSelection : ColumnViewOptionsSelection { }
    public class GridOptionsPrint { public bool PrintHeader { get; set; } = true; public bool PrintFooter { get; set; } = true; public bool AutoWidth { get; set; } = true; public bool PrintGroupFooter { get; set; } = true; public bool ExpandAllDetails { get; set; } public bool PrintDetails { get; set; } public bool UsePrintStyles { get; set; } = true; public bool EnableAppearanceEvenRow { get; set; } }
    public class GridOptionsDetail { public bool EnableMasterViewMode { get; set; } = true; public bool ShowDetailTabs { get; set; } = true; public bool AllowExpandEmptyDetails { get; set; } }
    public class GridViewAppearances : ViewAppearances { }

    // The tabular view: rows are the DataGridView's rows, row handle = row index.
    public class GridView : ColumnView
    {
        public GridView() { }
        public GridView(GridControl grid) : base(grid) { }
        public new GridOptionsView OptionsView { get; } = new GridOptionsView();
        public new GridOptionsBehavior OptionsBehavior => (GridOptionsBehavior)optionsBehavior;
        readonly ColumnViewOptionsBehavior optionsBehavior = new GridOptionsBehavior();
        public new GridOptionsSelection OptionsSelection { get; } = new GridOptionsSelection();
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        public GridOptionsPrint OptionsPrint { get; } = new GridOptionsPrint();
        public GridOptionsDetail OptionsDetail { get; } = new GridOptionsDetail();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();
        public GridViewAppearances AppearancePrint { get; } = new GridViewAppearances();
        public GridGroupSummaryItemCollection GroupSummary { get; } = new GridGroupSummaryItemCollection();
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public string GroupPanelText { get; set; } = "";
        public string GroupFormat { get; set; } = "";
        public string FilterPanelText => ActiveFilterString;
        public int IndicatorWidth { get; set; } = -1;
        public int RowHeight { get; set; } = -1;
        public int ColumnPanelRowHeight { get; set; } = -1;
        public int GroupCount => Columns.Count(c => c.GroupIndex >= 0);
        public List<GridColumn> GroupedColumns => Columns.Where(c => c.GroupIndex >= 0).OrderBy(c => c.GroupIndex).ToList();
        /// <summary>
        /// Always returns false in this stub, even after SetMasterRowExpanded(true), whereas
        /// DevExpress reports whether the master row's detail is currently open.
        /// </summary>
        public bool GetMasterRowExpanded(int rowHandle) => false;
        public void SetMasterRowExpanded(int rowHandle, bool expand) { if (expand) ExpandMasterRow(rowHandle); }
        /// <summary>
        /// The relation index is ignored here, and the call goes straight to SetMasterRowExpanded,
        /// unlike DevExpress, which opens the detail for that relation.
        /// </summary>
        public void SetMasterRowExpandedEx(int rowHandle, int relationIndex, bool expand) => SetMasterRowExpanded(rowHandle, expand);
        /// <summary>
        /// The stub only raises MasterRowExpanding and ignores the handler's Allow value. No detail
        /// view is ever opened, unlike DevExpress, which expands the master row when expansion is
        /// allowed.
        /// </summary>
        public void ExpandMasterRow(int rowHandle) { var e = new MasterRowCanExpandEventArgs(rowHandle, 0); MasterRowExpanding?.Invoke(this, e); }
        /// <summary>
        /// Empty in this stub; DevExpress closes the row's detail view.
        /// </summary>
        public void CollapseMasterRow(int rowHandle) { }
        /// <summary>
        /// Both group methods are empty here, so group rows never open or close, unlike DevExpress,
        /// which expands or collapses every group row.
        /// </summary>
        public void ExpandAllGroups() { }
        public void CollapseAllGroups() { }
        /// <summary>
        /// Both methods are empty in this stub; DevExpress opens and closes the Customization Form.
        /// </summary>
        public void ShowCustomization() { }
        public void HideCustomization() { }
        public void ClearGrouping() { foreach (var c in Columns) c.GroupIndex = -1; }
        public event RowStyleEventHandler RowStyle;
        public event RowCellStyleEventHandler RowCellStyle;
        public event RowCellCustomDrawEventHandler CustomDrawCell;
        public event RowCellClickEventHandler RowCellClick;
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        public event MasterRowCanExpandEventHandler MasterRowExpanding;
        public event EventHandler EndGrouping;
        public event CustomRowCellEditEventHandler CustomRowCellEdit;
        protected override ColumnViewOptionsSelection OptionsSelectionCore => OptionsSelection;
        protected override void ApplyOptions(DataGridView g)
        {
            var b = optionsBehavior;
            OptionsBehaviorCopy(b);
            base.ApplyOptions(g);
            g.ColumnHeadersVisible = OptionsView.ShowColumnHeaders;
            g.RowHeadersVisible = OptionsView.ShowIndicator;
            g.AutoSizeColumnsMode = OptionsView.ColumnAutoWidth ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            g.AutoSizeRowsMode = OptionsView.RowAutoHeight ? DataGridViewAutoSizeRowsMode.AllCells : DataGridViewAutoSizeRowsMode.None;
            g.AllowUserToOrderColumns = OptionsCustomization.AllowColumnMoving;
            g.AllowUserToResizeColumns = OptionsCustomization.AllowColumnResizing;
            g.AllowUserToAddRows = Editable && OptionsView.NewItemRowPosition != NewItemRowPosition.None;
            g.CellBorderStyle = OptionsView.ShowHorizontalLines && OptionsView.ShowVerticalLines ? DataGridViewCellBorderStyle.Single : OptionsView.ShowHorizontalLines ? DataGridViewCellBorderStyle.SingleHorizontal : OptionsView.ShowVerticalLines ? DataGridViewCellBorderStyle.SingleVertical : DataGridViewCellBorderStyle.None;
            if (Appearance.FocusedRow.Options.UseBackColor) g.DefaultCellStyle.SelectionBackColor = Appearance.FocusedRow.BackColor;
            if (Appearance.FocusedRow.Options.UseForeColor) g.DefaultCellStyle.SelectionForeColor = Appearance.FocusedRow.ForeColor;
            if (Appearance.Row.Options.UseBackColor) g.DefaultCellStyle.BackColor = Appearance.Row.BackColor;
            if (Appearance.Row.Options.UseFont && Appearance.Row.Font != null) g.DefaultCellStyle.Font = Appearance.Row.Font;
            if (OptionsView.EnableAppearanceEvenRow && Appearance.EvenRow.Options.UseBackColor) g.AlternatingRowsDefaultCellStyle.BackColor = Appearance.EvenRow.BackColor;
            var editHeight = Columns.Where(c => c.Visible).Select(c => (c.ColumnEdit as XtraEditors.Repository.RepositoryItemPictureEdit)?.CustomHeight ?? 0).DefaultIfEmpty(0).Max();
            if (RowHeight > 0 || editHeight > 0) g.RowTemplate.Height = Math.Max(RowHeight, editHeight);
        }
        void OptionsBehaviorCopy(ColumnViewOptionsBehavior b) { base.OptionsBehavior.Editable = b.Editable; base.OptionsBehavior.ReadOnly = b.ReadOnly; base.OptionsBehavior.AutoPopulateColumns = b.AutoPopulateColumns; }
        protected override void RaiseRowStyles(int rowHandle, GridColumn column, AppearanceObject appearance)
        {
            if (RowStyle != null) { var e = new RowStyleEventArgs(rowHandle, new AppearanceObject(), rowHandle == FocusedRowHandle ? GridRowCellState.Focused : GridRowCellState.Default); RowStyle(this, e); Copy(e.Appearance, appearance); }
            if (RowCellStyle != null && column != null) { var e = new RowCellStyleEventArgs(rowHandle, column, GetRowCellValue(rowHandle, column), new AppearanceObject()); RowCellStyle(this, e); Copy(e.Appearance, appearance); }
        }
        protected override void PaintCell(DataGridViewCellPaintingEventArgs e)
        {
            if (CustomDrawCell == null) return;
            var column = ColumnAt(e.ColumnIndex);
            var app = new AppearanceObject();
            var text = Convert.ToString(e.FormattedValue);
            var args = new RowCellCustomDrawEventArgs(e.Graphics, e.CellBounds, app, e.RowIndex, column, e.Value, text);
            CustomDrawCell(this, args);
            if (args.Handled) { e.Handled = true; return; }
            if (args.DisplayText == text && !app.Options.UseBackColor && !app.Options.UseForeColor && !app.Options.UseFont) return;
            if (app.Options.UseBackColor) e.CellStyle.BackColor = app.BackColor;
            e.PaintBackground(e.ClipBounds, (e.State & DataGridViewElementStates.Selected) != 0);
            var fore = (e.State & DataGridViewElementStates.Selected) != 0 ? e.CellStyle.SelectionForeColor : app.Options.UseForeColor ? app.ForeColor : e.CellStyle.ForeColor;
            TextRenderer.DrawText(e.Graphics, args.DisplayText, app.Options.UseFont ? app.Font : e.CellStyle.Font, e.CellBounds, fore, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.LeftAndRightPadding);
            e.Handled = true;
        }
        protected override void OnRowCellClick(int rowIndex, int columnIndex)
        {
            if (RowCellClick == null) return;
            var g = gridControl.Grid; var p = g.PointToClient(Control.MousePosition);
            var column = ColumnAt(columnIndex);
            RowCellClick(this, new RowCellClickEventArgs(new MouseEventArgs(Control.MouseButtons == MouseButtons.None ? MouseButtons.Left : Control.MouseButtons, 1, p.X, p.Y, 0), rowIndex, column, column == null ? null : GetRowCellValue(rowIndex, column)));
        }
        protected override void OnRightClick(MouseEventArgs e)
        {
            var g = gridControl.Grid;
            var hi = CalcHitInfo(new Point(e.X + g.Left, e.Y + g.Top));
            if (hi.InRow && IsDataRow(hi.RowHandle) && !IsRowSelected(hi.RowHandle)) FocusedRowHandle = hi.RowHandle;
            var type = hi.InColumn ? GridMenuType.Column : GridMenuType.Row;
            // Every right-click builds a new, empty menu, and it is shown only if a
            // PopupMenuShowing handler adds items. The type is only ever Column or Row.
            // DevExpress's column header menu comes with its own sorting and grouping items, and
            // its group panel and footer hits give their own menu types.
            var menu = new Menu.GridViewMenu(this) { MenuType = type };
            var args = new PopupMenuShowingEventArgs(type, menu, hi, e.Location);
            PopupMenuShowing?.Invoke(this, args);
            if (args.Allow && args.Menu != null && args.Menu.Items.Count > 0 && g.ContextMenuStrip == null) args.Menu.CreateContextMenu().Show(g, e.Location);
        }
    }

    public class CustomGridView : GridView { }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public enum GridHitTest { None, Row, RowCell, RowIndicator, Column, ColumnButton, EmptyRow, GroupPanel, Footer, RowFooter, FilterPanel, RowDetail, ColumnEdge }
    public class GridHitInfo : Base.ViewInfo.BaseHitInfo
    {
        public GridHitTest HitTest { get; set; }
        public int RowHandle { get; set; } = GridControl.InvalidRowHandle;
        public GridColumn Column { get; set; }
        public GridView View { get; set; }
        public Point HitPoint { get; set; }
        public bool InRow => HitTest == GridHitTest.RowCell || HitTest == GridHitTest.RowIndicator || HitTest == GridHitTest.Row;
        public bool InRowCell => HitTest == GridHitTest.RowCell;
        public bool InDataRow => InRow && RowHandle >= 0;
        /// <summary>
        /// Always false in this stub, because it has no group rows; DevExpress reports a hit on a
        /// group row.
        /// </summary>
        public bool InGroupRow => false;
        public bool InColumn => HitTest == GridHitTest.Column;
        public bool InColumnPanel => HitTest == GridHitTest.Column;
        /// <summary>
        /// This and the next two properties are fixed at false here, so hits on the filter panel,
        /// group panel or footer are never reported, unlike DevExpress.
        /// </summary>
        public bool InFilterPanel => false;
        public bool InGroupPanel => false;
        public bool InFooter => false;
        public override bool IsValid => HitTest != GridHitTest.None;
    }
}

namespace DevExpress.XtraGrid.Views.Base.ViewInfo
{
    public class BaseHitInfo { public virtual bool IsValid => false; }
}

namespace DevExpress.XtraGrid.Menu
{
    public class GridViewMenu : DXPopupMenu
    {
        public GridViewMenu(Views.Grid.GridView view) { View = view; }
        public Views.Grid.GridView View { get; }
        public Views.Grid.GridMenuType MenuType { get; set; }
        /// <summary>
        /// Empty in this stub, so calling it adds no items to the menu.
        /// </summary>
        public void Init(object hitInfo) { }
    }
    public class GridViewFooterMenu : GridViewMenu { public GridViewFooterMenu(Views.Grid.GridView view) : base(view) { } }
    public class GridViewColumnMenu : GridViewMenu { public GridViewColumnMenu(Views.Grid.GridView view) : base(view) { } public GridColumn Column { get; set; } }
}

namespace DevExpress.XtraGrid.Views.Card
{
    public class CardView : ColumnView
    {
        public CardView() { }
        public CardView(GridControl grid) : base(grid) { }
        public string CardCaptionFormat { get; set; } = "";
        public int CardWidth { get; set; } = 200;
    }
}

namespace DevExpress.XtraGrid.Views.Layout
{
    public class LayoutView : ColumnView
    {
        public LayoutView() { }
        public LayoutView(GridControl grid) : base(grid) { }
        public string CardCaptionFormat { get; set; } = "";
    }
}

namespace DevExpress.XtraGrid.Views.BandedGrid
{
    public class GridBand
    {
        public string Caption { get; set; } = "";
        public string Name { get; set; } = "";
        public bool Visible { get; set; } = true;
        public int VisibleIndex { get; set; }
        public int Width { get; set; }
        public List<BandedGridColumn> Columns { get; } = new List<BandedGridColumn>();
    }
    public class GridBandCollection : List<GridBand> { public void AddRange(GridBand[] bands) => base.AddRange(bands); }
    public class BandedGridColumn : GridColumn { public GridBand OwnerBand { get; set; } public int RowIndex { get; set; } }
    public class BandedGridView : Views.Grid.GridView
    {
        public BandedGridView() { }
        public BandedGridView(GridControl grid) : base(grid) { }
        public GridBandCollection Bands { get; } = new GridBandCollection();
    }
    public class AdvBandedGridView : BandedGridView { }
}

namespace DevExpress.XtraGrid
{
    // Writes a view's visible rows as CSV, HTML, a minimal XLSX or a text-only PDF, and prints them.
    internal static class TableExport
    {
        public static void Csv(string path, string[] header, IEnumerable<string[]> rows, string sep)
        {
            string Q(string s) => sep == "," && (s.Contains(",") || s.Contains("\"") || s.Contains("\n")) ? "\"" + s.Replace("\"", "\"\"") + "\"" : s;
            using (var w = new StreamWriter(path, false, Encoding.UTF8))
            {
                w.WriteLine(string.Join(sep, header.Select(Q)));
                foreach (var r in rows) w.WriteLine(string.Join(sep, r.Select(Q)));
            }
        }
        public static void Html(string path, string title, string[] header, IEnumerable<string[]> rows)
        {
            var sb = new StringBuilder("<html><head><meta charset=\"utf-8\"><title>" + WebUtility.HtmlEncode(title) + "</title></head><body><table border=\"1\"><tr>");
            foreach (var h in header) sb.Append("<th>").Append(WebUtility.HtmlEncode(h)).Append("</th>");
            sb.Append("</tr>");
            foreach (var r in rows) { sb.Append("<tr>"); foreach (var c in r) sb.Append("<td>").Append(WebUtility.HtmlEncode(c)).Append("</td>"); sb.Append("</tr>"); }
            File.WriteAllText(path, sb.Append("</table></body></html>").ToString(), Encoding.UTF8);
        }
        public static void Xlsx(Stream stream, string[] header, IEnumerable<string[]> rows)
        {
            string X(string s) => WebUtility.HtmlEncode(s ?? "");
            string Col(int i) { var s = ""; i++; while (i > 0) { int m = (i - 1) % 26; s = (char)('A' + m) + s; i = (i - 1) / 26; } return s; }
            var sheet = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\"?><worksheet xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"><sheetData>");
            int rn = 0;
            foreach (var r in new[] { header }.Concat(rows))
            {
                rn++; sheet.Append("<row r=\"").Append(rn).Append("\">");
                for (int i = 0; i < r.Length; i++)
                {
                    var v = r[i] ?? "";
                    if (rn > 1 && double.TryParse(v, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out var d)) sheet.Append($"<c r=\"{Col(i)}{rn}\"><v>{d.ToString(System.Globalization.CultureInfo.InvariantCulture)}</v></c>");
                    else sheet.Append($"<c r=\"{Col(i)}{rn}\" t=\"inlineStr\"><is><t>{X(v)}</t></is></c>");
                }
                sheet.Append("</row>");
            }
            sheet.Append("</sheetData></worksheet>");
            using (var zip = new ZipArchive(stream, ZipArchiveMode.Create, true))
            {
                void Add(string name, string text) { using (var w = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false))) w.Write(text); }
                Add("[Content_Types].xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/><Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>");
                Add("_rels/.rels", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>");
                Add("xl/workbook.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><workbook xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\" xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"><sheets><sheet name=\"Sheet1\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>");
                Add("xl/_rels/workbook.xml.rels", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet1.xml\"/></Relationships>");
                Add("xl/worksheets/sheet1.xml", sheet.ToString());
            }
        }
        public static void Pdf(string path, string title, string[] header, IEnumerable<string[]> rows)
        {
            var lines = new List<string>(); if (!string.IsNullOrEmpty(title)) lines.Add(title);
            lines.Add(string.Join(" | ", header)); lines.AddRange(rows.Select(r => string.Join(" | ", r)));
            string Esc(string s) => new string((s ?? "").Select(c => c < 32 || c > 126 ? '?' : c).ToArray()).Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)");
            var pages = new List<string>();
            for (int i = 0; i < lines.Count || pages.Count == 0; i += 60)
                pages.Add("BT /F1 8 Tf 30 810 Td 12 TL " + string.Concat(lines.Skip(i).Take(60).Select(l => "(" + Esc(l) + ") Tj T* ")) + "ET");
            var objs = new List<string> { "<< /Type /Catalog /Pages 2 0 R >>", null, "<< /Type /Font /Subtype /Type1 /BaseFont /Courier >>" };
            var kids = new List<int>();
            foreach (var content in pages)
            {
                objs.Add($"<< /Length {content.Length} >>\nstream\n{content}\nendstream"); int c = objs.Count;
                objs.Add($"<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents {c} 0 R >>"); kids.Add(objs.Count);
            }
            objs[1] = $"<< /Type /Pages /Kids [{string.Join(" ", kids.Select(k => k + " 0 R"))}] /Count {kids.Count} >>";
            var sb = new StringBuilder("%PDF-1.4\n"); var offsets = new List<int>();
            for (int i = 0; i < objs.Count; i++) { offsets.Add(sb.Length); sb.Append(i + 1).Append(" 0 obj\n").Append(objs[i]).Append("\nendobj\n"); }
            int xref = sb.Length;
            sb.Append("xref\n0 ").Append(objs.Count + 1).Append("\n0000000000 65535 f \n");
            foreach (var o in offsets) sb.Append(o.ToString("D10")).Append(" 00000 n \n");
            sb.Append("trailer\n<< /Size ").Append(objs.Count + 1).Append(" /Root 1 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF");
            File.WriteAllText(path, sb.ToString(), Encoding.ASCII);
        }
        public static void Preview(Control owner, string title, string[] header, List<string[]> rows, bool printNow)
        {
            int next = 0;
            var doc = new PrintDocument { DocumentName = string.IsNullOrEmpty(title) ? "Grid" : title };
            doc.BeginPrint += (s, e) => next = 0;
            doc.PrintPage += (s, e) =>
            {
                using (var f = new Font(FontFamily.GenericSansSerif, 8))
                {
                    float y = e.MarginBounds.Top, lh = f.GetHeight(e.Graphics) + 2, cw = e.MarginBounds.Width / (float)Math.Max(1, header.Length);
                    void Line(string[] cells, FontStyle st) { using (var ff = new Font(f, st)) for (int i = 0; i < cells.Length; i++) e.Graphics.DrawString(cells[i], ff, Brushes.Black, new RectangleF(e.MarginBounds.Left + i * cw, y, cw, lh)); y += lh; }
                    if (next == 0 && !string.IsNullOrEmpty(title)) { e.Graphics.DrawString(title, new Font(f, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, y); y += lh * 2; }
                    Line(header, FontStyle.Bold);
                    while (next < rows.Count && y + lh < e.MarginBounds.Bottom) Line(rows[next++], FontStyle.Regular);
                    e.HasMorePages = next < rows.Count;
                }
            };
            if (printNow) { using (var d = new PrintDialog { Document = doc }) if (d.ShowDialog(owner) == DialogResult.OK) doc.Print(); }
            else using (var p = new PrintPreviewDialog { Document = doc, Width = 900, Height = 700 }) p.ShowDialog(owner);
        }
    }
}
