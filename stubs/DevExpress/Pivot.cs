// Stand-in for DevExpress XtraPivotGrid: fields in row/column/data areas; the control groups the data source by the row and column fields and shows the data fields' summaries in a DataGridView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data.PivotGrid;
using DevExpress.Utils;
using DevExpress.Utils.Menu;

namespace DevExpress.XtraPivotGrid
{
    public class AsyncOperationResult { public AsyncOperationResult(Exception exception) { Exception = exception; } public Exception Exception { get; } }
    public delegate void AsyncCompletedHandler(AsyncOperationResult result);
    public enum PivotArea { RowArea, ColumnArea, FilterArea, DataArea }
    public enum PivotGroupInterval { Default, Date, DateDay, DateDayOfWeek, DateDayOfYear, DateWeekOfMonth, DateWeekOfYear, DateMonth, DateQuarter, DateYear, YearAge, MonthAge, WeekAge, DayAge, Alphabetical, Numeric, Hour, Custom, DateHour, DateHourMinute, DateHourMinuteSecond, DateMonthYear, DateQuarterYear, Minute, Second, DateFull }
    public enum UnboundExpressionMode { Default, DataSource, UseSummaryValues, UseAggregateFunctions }
    public enum DataFieldUnboundExpressionMode { Default, UseSummaryValues }
    public enum PivotDataProcessingEngine { Default, Legacy, LegacyOptimized, Optimized }
    public enum PivotGridMenuType { Header, HeaderArea, FieldValue, Cell, HeaderSummaries }
    public enum PivotFilterType { Excluded, Included }
    [Flags] public enum FilterPopupToolbarButtons { None = 0, ShowOnlyAvailableItems = 1, InvertFilter = 2, RadioMode = 4, IncrementalSearch = 8, MultiSelection = 16, All = 31 }

    public class PivotGridFieldFilterValues
    {
        public PivotFilterType FilterType { get; set; }
        public object[] Values { get; set; } = new object[0];
        public object[] ValuesExcluded { get => FilterType == PivotFilterType.Excluded ? Values : new object[0]; set { FilterType = PivotFilterType.Excluded; Values = value ?? new object[0]; } }
        public object[] ValuesIncluded { get => FilterType == PivotFilterType.Included ? Values : new object[0]; set { FilterType = PivotFilterType.Included; Values = value ?? new object[0]; } }
        public void Clear() { Values = new object[0]; FilterType = PivotFilterType.Excluded; }
        public bool HasFilter => Values.Length > 0;
        public int Count => Values.Length;
        internal bool Allows(object v) { if (Values.Length == 0) return true; bool inList = Values.Any(x => Equals(Convert.ToString(x), Convert.ToString(v))); return FilterType == PivotFilterType.Excluded ? !inList : inList; }
    }
    public class PivotGridFieldOptions { public bool ShowInCustomizationForm { get; set; } = true; public bool ShowUnboundExpressionMenu { get; set; } public bool AllowEdit { get; set; } = true; public bool AllowDrag { get; set; } = true; public bool AllowFilter { get; set; } = true; public bool ShowGrandTotal { get; set; } = true; public bool ShowTotals { get; set; } = true; }

    public class PivotGridField : Component
    {
        public const string NamePrefix = "field";
        PivotArea area;
        public PivotGridField() { }
        public PivotGridField(string fieldName, PivotArea area) { FieldName = fieldName; Caption = fieldName; this.area = area; }
        public string Name { get; set; } = "";
        public string FieldName { get; set; } = "";
        public string Caption { get; set; } = "";
        public PivotArea Area { get => area; set { var old = area; area = value; if (old != value) Owner?.RaiseFieldAreaChanged(this); } }
        public int AreaIndex { get; set; } = -1;
        public bool Visible { get; set; } = true;
        public int Width { get; set; } = 100;
        public object Tag { get; set; }
        public int Index => Owner?.Fields.IndexOf(this) ?? -1;
        public FormatInfo CellFormat { get; } = new FormatInfo();
        public FormatInfo ValueFormat { get; } = new FormatInfo();
        public FormatInfo TotalValueFormat { get; } = new FormatInfo();
        public PivotGroupInterval GroupInterval { get; set; }
        public PivotSummaryType SummaryType { get; set; } = PivotSummaryType.Sum;
        /// <summary>
        /// The display type is stored but never used when cells are computed, so cells always show
        /// raw summaries, unlike DevExpress, which can show them as percentages or differences.
        /// </summary>
        public PivotSummaryDisplayType SummaryDisplayType { get; set; }
        public PivotGridFieldFilterValues FilterValues { get; } = new PivotGridFieldFilterValues();
        /// <summary>
        /// RefreshData never evaluates the expression; an unbound field reads the source member
        /// named by its FieldName, unlike DevExpress, which computes unbound values from the
        /// expression.
        /// </summary>
        public string UnboundExpression { get; set; } = "";
        public UnboundExpressionMode UnboundExpressionMode { get; set; }
        public DevExpress.Data.UnboundColumnType UnboundType { get; set; }
        public string UnboundFieldName { get; set; } = "";
        public bool IsUnboundExpression => !string.IsNullOrEmpty(UnboundExpression);
        public PivotGridFieldOptions Options { get; } = new PivotGridFieldOptions();
        public Type DataType { get; internal set; } = typeof(object);
        /// <summary>
        /// The sort order is never read, so row and column values always come out in ascending
        /// order, unlike DevExpress, which honours a descending order.
        /// </summary>
        public DevExpress.Data.ColumnSortOrder SortOrder { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        /// <summary>
        /// Every area is allowed here for every field, whereas DevExpress limits the answer by the
        /// areas the field is set to allow.
        /// </summary>
        public bool IsAreaAllowed(PivotArea area) => true;
        public PivotGridControl Owner { get; internal set; }
        public PivotGridControl PivotGrid => Owner;
        public override string ToString() => string.IsNullOrEmpty(Caption) ? FieldName : Caption;
    }

    public class PivotGridFieldCollection : List<PivotGridField>
    {
        readonly PivotGridControl owner;
        internal PivotGridFieldCollection(PivotGridControl owner) { this.owner = owner; }
        public new PivotGridField Add(PivotGridField field) { field.Owner = owner; base.Add(field); owner.RefreshData(); return field; }
        public PivotGridField Add(string fieldName, PivotArea area) => Add(new PivotGridField(fieldName, area) { Name = PivotGridField.NamePrefix + fieldName });
        public void AddRange(PivotGridField[] fields) { foreach (var f in fields) { f.Owner = owner; base.Add(f); } owner.RefreshData(); }
        public new void Remove(PivotGridField field) { base.Remove(field); owner.RefreshData(); }
        public new void Clear() { base.Clear(); owner.RefreshData(); }
        public PivotGridField this[string name] => GetFieldByName(name) ?? this.FirstOrDefault(f => f.FieldName == name);
        public PivotGridField GetFieldByName(string name) => this.FirstOrDefault(f => f.Name == name);
    }

    public class PivotGridStyleFormatCondition : XtraGrid.StyleFormatCondition { public PivotGridField Field { get; set; } public string FieldName { get; set; } = ""; }
    public class PivotGridFormatConditionCollection : List<PivotGridStyleFormatCondition> { public void AddRange(PivotGridStyleFormatCondition[] items) => base.AddRange(items); }

    public class PivotDrillDownDataRow
    {
        readonly object row;
        internal PivotDrillDownDataRow(object row) { this.row = row; }
        public object this[string fieldName] => PivotGridControl.Field(row, fieldName);
        public object this[PivotGridField field] => PivotGridControl.Field(row, field.FieldName);
        public object this[int index] => TypeDescriptor.GetProperties(row)[index].GetValue(row);
        public int ListSourceRowIndex { get; internal set; }
    }
    public class PivotDrillDownDataSource : IEnumerable
    {
        internal readonly List<object> Rows;
        internal PivotDrillDownDataSource(List<object> rows) { Rows = rows; }
        public int RowCount => Rows.Count;
        public PivotDrillDownDataRow this[int index] => new PivotDrillDownDataRow(Rows[index]) { ListSourceRowIndex = index };
        public IEnumerator GetEnumerator() { for (int i = 0; i < Rows.Count; i++) yield return this[i]; }
    }
    public class PivotListDrillDownDataSource : PivotDrillDownDataSource { internal PivotListDrillDownDataSource(List<object> rows) : base(rows) { } }

    public class PivotCellEventArgs : EventArgs
    {
        internal PivotCellEventArgs(PivotGridControl grid, int columnIndex, int rowIndex, object value, PivotGridField dataField) { this.grid = grid; ColumnIndex = columnIndex; RowIndex = rowIndex; Value = value; DataField = dataField; }
        readonly PivotGridControl grid;
        public int ColumnIndex { get; }
        public int RowIndex { get; }
        public object Value { get; }
        public PivotGridField DataField { get; }
        public MouseButtons Button => Control.MouseButtons;
        public object GetFieldValue(PivotGridField field) => grid.CellFieldValue(field, ColumnIndex, RowIndex);
        public PivotDrillDownDataSource CreateDrillDownDataSource() => grid.CreateDrillDownDataSource(ColumnIndex, RowIndex);
    }
    public delegate void PivotCellEventHandler(object sender, PivotCellEventArgs e);
    public class PivotFieldEventArgs : EventArgs { public PivotFieldEventArgs(PivotGridField field) { Field = field; } public PivotGridField Field { get; } }
    public delegate void PivotFieldEventHandler(object sender, PivotFieldEventArgs e);
    public class PivotGridCustomSummaryEventArgs : EventArgs
    {
        internal PivotGridCustomSummaryEventArgs(PivotGridField dataField, List<object> rows) { DataField = dataField; this.rows = rows; }
        readonly List<object> rows;
        public PivotGridField DataField { get; }
        public string FieldName => DataField.FieldName;
        public object CustomValue { get; set; }
        public PivotDrillDownDataSource CreateDrillDownDataSource() => new PivotDrillDownDataSource(rows);
    }
    public delegate void PivotGridCustomSummaryEventHandler(object sender, PivotGridCustomSummaryEventArgs e);
    public class PivotCustomGroupIntervalEventArgs : EventArgs
    {
        internal PivotCustomGroupIntervalEventArgs(PivotGridField field, object value) { Field = field; Value = value; GroupValue = value; }
        public PivotGridField Field { get; }
        public object Value { get; }
        public object GroupValue { get; set; }
    }
    public delegate void PivotCustomGroupIntervalEventHandler(object sender, PivotCustomGroupIntervalEventArgs e);
    public class PivotGridHitInfo { public PivotGridField HeaderField { get; internal set; } public PivotArea? Area { get; internal set; } public Point HitPoint { get; internal set; } }
    public class PopupMenuShowingEventArgs : EventArgs
    {
        internal PopupMenuShowingEventArgs(PivotGridMenuType menuType, DXPopupMenu menu, PivotGridHitInfo hitInfo, Point location) { MenuType = menuType; Menu = menu; HitInfo = hitInfo; Point = location; }
        public PivotGridMenuType MenuType { get; }
        public DXPopupMenu Menu { get; }
        public PivotGridHitInfo HitInfo { get; }
        public PivotGridField Field => HitInfo.HeaderField;
        public PivotArea Area => HitInfo.Area ?? PivotArea.DataArea;
        public Point Point { get; }
        public bool Allow { get; set; } = true;
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);

    public class PivotGridFilter { internal PivotGridFilter(IEnumerable<string> names) { FilterColumnNames = names.ToList(); } public List<string> FilterColumnNames { get; } }
    /// <summary>
    /// RefreshData never reads the prefilter, so CriteriaString and Enabled do not narrow the rows,
    /// unlike DevExpress, which applies the prefilter criteria.
    /// </summary>
    public class PivotGridPrefilter { public bool Enabled { get; set; } = true; public string CriteriaString { get; set; } = ""; public List<string> PrefilterColumnNames { get; } = new List<string>(); }
    /// <summary>
    /// None of these flags affects the grid: no header rows or total rows and columns are ever
    /// built. DevExpress shows row and column grand totals by default.
    /// </summary>
    public class PivotGridOptionsView { public bool ShowFilterHeaders { get; set; } = true; public bool ShowRowGrandTotals { get; set; } = true; public bool ShowColumnGrandTotals { get; set; } = true; public bool ShowColumnTotals { get; set; } = true; public bool ShowRowTotals { get; set; } = true; public bool ShowDataHeaders { get; set; } = true; public bool ShowColumnHeaders { get; set; } = true; public bool ShowRowHeaders { get; set; } = true; }
    public class PivotGridOptionsBehavior { public bool UseAsyncMode { get; set; } public bool BestFitOnEnterKey { get; set; } }
    public class PivotGridOptionsChartDataSource { public int MaxAllowedPointCountInSeries { get; set; } public int MaxAllowedSeriesCount { get; set; } public bool SelectionOnly { get; set; } = true; public bool ProvideDataByColumns { get; set; } = true; public bool ProvideColumnTotals { get; set; } public bool ProvideColumnGrandTotals { get; set; } public bool ProvideRowTotals { get; set; } public bool ProvideRowGrandTotals { get; set; } public bool AutoTransposeChart { get; set; } }
    public class PivotGridOptionsCustomization { public bool AllowSortBySummary { get; set; } = true; public bool AllowFilterInCustomizationForm { get; set; } = true; public bool AllowSortInCustomizationForm { get; set; } = true; public bool CustomizationFormSearchBoxVisible { get; set; } public Customization.CustomizationFormStyle CustomizationFormStyle { get; set; } }
    public class PivotGridOptionsData { public DataFieldUnboundExpressionMode DataFieldUnboundExpressionMode { get; set; } public PivotDataProcessingEngine DataProcessingEngine { get; set; } }
    public class PivotGridOptionsFilterPopup { public FilterPopupToolbarButtons ToolbarButtons { get; set; } = FilterPopupToolbarButtons.All; }
    public class PivotGridOptionsLayout : OptionsLayoutGrid { public bool StoreLayoutOptions { get; set; } = true; }
    public class PivotGridOptionsMenu { public bool EnableFormatRulesMenu { get; set; } public bool EnableFieldValueMenu { get; set; } = true; public bool EnableHeaderMenu { get; set; } = true; }
    public class PivotGridOptionsSelection { public bool MultiSelect { get; set; } = true; }
    public class PivotGridOptionsPrint { public bool PrintHeadersOnEveryPage { get; set; } public DefaultBoolean MergeRowFieldValues { get; set; } public DefaultBoolean MergeColumnFieldValues { get; set; } }

    public class PivotGridCells
    {
        readonly PivotGridControl grid;
        internal PivotGridCells(PivotGridControl grid) { this.grid = grid; MultiSelection = new PivotGridMultiSelection(grid); }
        public PivotGridMultiSelection MultiSelection { get; }
        public Point FocusedCell => grid.Grid.CurrentCell == null ? Point.Empty : new Point(grid.Grid.CurrentCell.ColumnIndex - grid.RowFieldCount, grid.Grid.CurrentCell.RowIndex);
    }
    public class PivotGridMultiSelection
    {
        readonly PivotGridControl grid;
        internal PivotGridMultiSelection(PivotGridControl grid) { this.grid = grid; }
        public Selection.ReadOnlyCells SelectedCells => new Selection.ReadOnlyCells(grid.Grid.SelectedCells.Cast<DataGridViewCell>().Where(c => c.ColumnIndex >= grid.RowFieldCount).Select(c => new Point(c.ColumnIndex - grid.RowFieldCount, c.RowIndex)));
    }

    // Groups the source rows by the row fields, spreads the column field values across, and shows the data fields' summaries.
    public class PivotGridControl : Control, ISupportInitialize, XtraPrinting.IPrintable
    {
        internal readonly DataGridView Grid = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false, BackgroundColor = SystemColors.Window };
        object dataSource; int updateCount; List<object> rows = new List<object>();
        List<object[]> rowKeys = new List<object[]>(); List<object[]> colKeys = new List<object[]>(); List<PivotGridField> dataFields = new List<PivotGridField>();
        public PivotGridControl()
        {
            Fields = new PivotGridFieldCollection(this); Cells = new PivotGridCells(this);
            Controls.Add(Grid);
            Grid.CellDoubleClick += (s, e) => { if (e.RowIndex >= 0 && e.ColumnIndex >= RowFieldCount) CellDoubleClick?.Invoke(this, CellArgs(e.ColumnIndex - RowFieldCount, e.RowIndex)); };
            Grid.CellClick += (s, e) => { if (e.RowIndex >= 0 && e.ColumnIndex >= RowFieldCount) CellClick?.Invoke(this, CellArgs(e.ColumnIndex - RowFieldCount, e.RowIndex)); };
            Grid.SelectionChanged += (s, e) => CellSelectionChanged?.Invoke(this, EventArgs.Empty);
            Grid.MouseDown += (s, e) => OnMouseDown(e);
            Grid.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) ShowMenu(e); };
            Grid.ColumnWidthChanged += (s, e) => { if (e.Column.Tag is PivotGridField f) { f.Width = e.Column.Width; FieldWidthChanged?.Invoke(this, new PivotFieldEventArgs(f)); } };
        }
        public PivotGridFieldCollection Fields { get; }
        public PivotGridCells Cells { get; }
        public object DataSource { get => dataSource; set { dataSource = value; RefreshData(); } }
        public string DataMember { get; set; } = "";
        public PivotGridFormatConditionCollection FormatConditions { get; } = new PivotGridFormatConditionCollection();
        public List<object> FormatRules { get; } = new List<object>();
        public PivotGridFilter ActiveFilter => new PivotGridFilter(Fields.Where(f => f.FilterValues.HasFilter).Select(f => f.FieldName));
        public PivotGridPrefilter Prefilter { get; } = new PivotGridPrefilter();
        public PivotGridOptionsView OptionsView { get; } = new PivotGridOptionsView();
        public PivotGridOptionsBehavior OptionsBehavior { get; } = new PivotGridOptionsBehavior();
        public PivotGridOptionsChartDataSource OptionsChartDataSource { get; } = new PivotGridOptionsChartDataSource();
        public PivotGridOptionsCustomization OptionsCustomization { get; } = new PivotGridOptionsCustomization();
        public PivotGridOptionsData OptionsData { get; } = new PivotGridOptionsData();
        public PivotGridOptionsFilterPopup OptionsFilterPopup { get; } = new PivotGridOptionsFilterPopup();
        public PivotGridOptionsLayout OptionsLayout { get; } = new PivotGridOptionsLayout();
        public PivotGridOptionsMenu OptionsMenu { get; } = new PivotGridOptionsMenu();
        public PivotGridOptionsSelection OptionsSelection { get; } = new PivotGridOptionsSelection();
        public PivotGridOptionsPrint OptionsPrint { get; } = new PivotGridOptionsPrint();
        public ToolTipController ToolTipController { get; set; }
        public object MenuManager { get; set; }
        public bool IsUpdateLocked => updateCount > 0;
        public event PivotCellEventHandler CellDoubleClick;
        public event PivotCellEventHandler CellClick;
        public event EventHandler CellSelectionChanged;
        public event PivotFieldEventHandler FieldAreaChanged;
        public event PivotFieldEventHandler FieldFilterChanged;
        public event PivotFieldEventHandler FieldWidthChanged;
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        public event PivotGridCustomSummaryEventHandler CustomSummary;
        public event PivotCustomGroupIntervalEventHandler CustomGroupInterval;
        internal void RaiseFieldAreaChanged(PivotGridField f) { FieldAreaChanged?.Invoke(this, new PivotFieldEventArgs(f)); RefreshData(); }
        public void RaiseFieldFilterChanged(PivotGridField f) { FieldFilterChanged?.Invoke(this, new PivotFieldEventArgs(f)); RefreshData(); }
        public List<PivotGridField> GetFieldsByArea(PivotArea area) => Fields.Where(f => f.Visible && f.Area == area).OrderBy(f => f.AreaIndex < 0 ? int.MaxValue : f.AreaIndex).ThenBy(f => Fields.IndexOf(f)).ToList();
        internal int RowFieldCount => Math.Max(1, GetFieldsByArea(PivotArea.RowArea).Count);
        public void BeginUpdate() => updateCount++;
        public void EndUpdate() { if (updateCount > 0) updateCount--; RefreshData(); }
        public void EndUpdateAsync() => EndUpdate();
        // Ends the update on the caller's thread and then reports to the callback, with any exception the update threw.
        public void EndUpdateAsync(AsyncCompletedHandler completed)
        {
            Exception error = null;
            try { EndUpdate(); } catch (Exception ex) { error = ex; }
            completed?.Invoke(new AsyncOperationResult(error));
        }
        public void BeginInit() => updateCount++;
        public void EndInit() => EndUpdate();
        public void RefreshData()
        {
            if (updateCount > 0) return;
            rows = dataSource == null ? new List<object>() : ((ListBindingHelper.GetList(dataSource, DataMember) as IList)?.Cast<object>().ToList() ?? new List<object>());
            var props = dataSource == null ? null : ListBindingHelper.GetListItemProperties(dataSource, DataMember, null);
            foreach (var f in Fields) { var p = props?.Find(f.FieldName, true); if (p != null) f.DataType = p.PropertyType; }
            var filters = Fields.Where(f => f.FilterValues.HasFilter).ToList();
            rows = rows.Where(r => filters.All(f => f.FilterValues.Allows(GroupValue(f, r)))).ToList();
            var rf = GetFieldsByArea(PivotArea.RowArea); var cf = GetFieldsByArea(PivotArea.ColumnArea); dataFields = GetFieldsByArea(PivotArea.DataArea);
            rowKeys = rows.Select(r => rf.Select(f => GroupValue(f, r)).ToArray()).Distinct(new KeyComparer()).OrderBy(k => k, new KeyComparer()).ToList();
            colKeys = rows.Select(r => cf.Select(f => GroupValue(f, r)).ToArray()).Distinct(new KeyComparer()).OrderBy(k => k, new KeyComparer()).ToList();
            if (colKeys.Count == 0) colKeys.Add(new object[0]);
            if (dataFields.Count == 0) dataFields.Add(null);
            var t = new DataTable();
            if (rf.Count == 0) t.Columns.Add(" ");
            foreach (var f in rf) t.Columns.Add(f.ToString());
            foreach (var ck in colKeys) foreach (var df in dataFields) t.Columns.Add(string.Join(" | ", ck.Select(v => Convert.ToString(v)).Concat(df == null || dataFields.Count == 1 && ck.Length > 0 ? new string[0] : new[] { df.ToString() })) is string n && n.Length > 0 && !t.Columns.Contains(n) ? n : "Column" + t.Columns.Count, typeof(object));
            foreach (var rk in rowKeys.DefaultIfEmpty(new object[0]))
            {
                var values = new List<object>(); if (rf.Count == 0) values.Add("Grand Total");
                values.AddRange(rk.Select(v => (object)Convert.ToString(v)));
                for (int ci = 0; ci < colKeys.Count; ci++) foreach (var df in dataFields) values.Add(Summary(df, CellRows(rk, colKeys[ci], rf, cf)));
                t.Rows.Add(values.ToArray());
            }
            Grid.DataSource = t;
            for (int i = 0; i < Grid.Columns.Count; i++) { Grid.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable; if (i >= RowFieldCount) { var df = dataFields[(i - RowFieldCount) % dataFields.Count]; Grid.Columns[i].Tag = df; if (df != null && !string.IsNullOrEmpty(df.CellFormat.FormatString)) Grid.Columns[i].DefaultCellStyle.Format = df.CellFormat.FormatString.Replace("{0:", "").Replace("}", ""); Grid.Columns[i].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight; } else if (i < rf.Count) Grid.Columns[i].Tag = rf[i]; }
        }
        List<object> CellRows(object[] rk, object[] ck, List<PivotGridField> rf, List<PivotGridField> cf) => rows.Where(r => rf.Select((f, i) => Equals(Convert.ToString(GroupValue(f, r)), Convert.ToString(rk[i]))).All(x => x) && cf.Select((f, i) => Equals(Convert.ToString(GroupValue(f, r)), Convert.ToString(ck[i]))).All(x => x)).ToList();
        object Summary(PivotGridField df, List<object> cellRows)
        {
            if (df == null) return cellRows.Count;
            if (df.SummaryType == PivotSummaryType.Custom) { var e = new PivotGridCustomSummaryEventArgs(df, cellRows); CustomSummary?.Invoke(this, e); return e.CustomValue; }
            var vals = cellRows.Select(r => Field(r, df.FieldName)).Where(v => v != null && !(v is DBNull)).ToList();
            if (df.SummaryType == PivotSummaryType.Count) return vals.Count;
            if (df.SummaryType == PivotSummaryType.CountDistinct) return vals.Select(Convert.ToString).Distinct().Count();
            var nums = vals.Select(v => { try { return (decimal?)Convert.ToDecimal(v); } catch (Exception) { return null; } }).Where(v => v.HasValue).Select(v => v.Value).ToList();
            if (nums.Count == 0) return null;
            // Summary types without a case here, such as StdDev, Var, Median or Mode, fall to the
            // sum, unlike DevExpress, which computes each of them.
            switch (df.SummaryType) { case PivotSummaryType.Min: return nums.Min(); case PivotSummaryType.Max: return nums.Max(); case PivotSummaryType.Average: return nums.Average(); default: return nums.Sum(); }
        }
        object GroupValue(PivotGridField f, object row)
        {
            var v = Field(row, f.FieldName);
            // Only these six intervals change the value; others such as DateDayOfWeek,
            // DateWeekOfYear, Alphabetical or Numeric leave it ungrouped, unlike DevExpress, which
            // groups by each of them.
            if (v is DateTime d) switch (f.GroupInterval) { case PivotGroupInterval.Date: v = d.Date; break; case PivotGroupInterval.DateYear: v = d.Year; break; case PivotGroupInterval.DateMonth: v = d.Month; break; case PivotGroupInterval.DateMonthYear: v = new DateTime(d.Year, d.Month, 1); break; case PivotGroupInterval.DateQuarter: v = (d.Month - 1) / 3 + 1; break; case PivotGroupInterval.DateHourMinute: v = new DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, 0); break; }
            if (f.GroupInterval == PivotGroupInterval.Custom && CustomGroupInterval != null) { var e = new PivotCustomGroupIntervalEventArgs(f, v); CustomGroupInterval(this, e); v = e.GroupValue; }
            return v;
        }
        internal static object Field(object row, string name)
        {
            if (row is DataRowView drv) return drv.Row.Table.Columns.Contains(name) ? drv[name] : null;
            if (row is DataRow dr) return dr.Table.Columns.Contains(name) ? dr[name] : null;
            return row == null ? null : TypeDescriptor.GetProperties(row).Find(name, true)?.GetValue(row);
        }
        class KeyComparer : IEqualityComparer<object[]>, IComparer<object[]>
        {
            public bool Equals(object[] a, object[] b) => a.Length == b.Length && a.Select(Convert.ToString).SequenceEqual(b.Select(Convert.ToString));
            public int GetHashCode(object[] a) => string.Join("\u0001", a.Select(Convert.ToString)).GetHashCode();
            public int Compare(object[] a, object[] b) { for (int i = 0; i < Math.Min(a.Length, b.Length); i++) { int c = a[i] is IComparable x && b[i] != null && a[i].GetType() == b[i].GetType() ? x.CompareTo(b[i]) : string.Compare(Convert.ToString(a[i]), Convert.ToString(b[i]), StringComparison.CurrentCulture); if (c != 0) return c; } return a.Length.CompareTo(b.Length); }
        }
        PivotCellEventArgs CellArgs(int col, int row) => new PivotCellEventArgs(this, col, row, GetCellValue(col, row), dataFields.Count > 0 ? dataFields[col % dataFields.Count] : null);
        public object GetCellValue(int columnIndex, int rowIndex) { int c = columnIndex + RowFieldCount; return rowIndex >= 0 && rowIndex < Grid.Rows.Count && c < Grid.Columns.Count ? Grid.Rows[rowIndex].Cells[c].Value : null; }
        internal object CellFieldValue(PivotGridField f, int col, int row)
        {
            int ri = GetFieldsByArea(PivotArea.RowArea).IndexOf(f); if (ri >= 0 && row < rowKeys.Count) return rowKeys[row][ri];
            int ci = GetFieldsByArea(PivotArea.ColumnArea).IndexOf(f); int ck = dataFields.Count == 0 ? col : col / dataFields.Count; if (ci >= 0 && ck < colKeys.Count) return colKeys[ck][ci];
            return null;
        }
        public PivotDrillDownDataSource CreateDrillDownDataSource(int columnIndex, int rowIndex)
        {
            var rf = GetFieldsByArea(PivotArea.RowArea); var cf = GetFieldsByArea(PivotArea.ColumnArea);
            int ck = dataFields.Count == 0 ? columnIndex : columnIndex / dataFields.Count;
            return new PivotDrillDownDataSource(rowIndex < rowKeys.Count && ck < colKeys.Count ? CellRows(rowKeys[rowIndex], colKeys[ck], rf, cf) : new List<object>());
        }
        public PivotDrillDownDataSource CreateDrillDownDataSource() => new PivotDrillDownDataSource(rows);
        public PivotGridHitInfo CalcHitInfo(Point p) { var ht = Grid.HitTest(p.X, p.Y); return new PivotGridHitInfo { HitPoint = p, HeaderField = ht.Type == DataGridViewHitTestType.ColumnHeader && ht.ColumnIndex >= 0 ? Grid.Columns[ht.ColumnIndex].Tag as PivotGridField : null, Area = ht.Type == DataGridViewHitTestType.ColumnHeader ? (ht.ColumnIndex < RowFieldCount ? PivotArea.RowArea : PivotArea.DataArea) : (PivotArea?)null }; }
        void ShowMenu(MouseEventArgs e)
        {
            var hi = CalcHitInfo(e.Location); var menu = new DXPopupMenu();
            var args = new PopupMenuShowingEventArgs(hi.HeaderField != null ? PivotGridMenuType.Header : PivotGridMenuType.Cell, menu, hi, e.Location);
            PopupMenuShowing?.Invoke(this, args);
            if (args.Allow && menu.Items.Count > 0) menu.ShowPopup(Grid, e.Location);
        }
        // Asks for the field's expression; false when the user cancels or leaves it empty.
        public bool ShowUnboundExpressionEditor(PivotGridField field)
        {
            var text = Microsoft.VisualBasic.Interaction.InputBox("Expression:", field.Caption, field.UnboundExpression);
            if (string.IsNullOrEmpty(text)) return false;
            field.UnboundExpression = text; RefreshData(); return true;
        }
        /// <summary>
        /// The body is empty, so no customization form appears, unlike DevExpress, which opens the
        /// field customization form here.
        /// </summary>
        public void FieldsCustomization() { }
        public void FieldsCustomization(Control parent) { }
        /// <summary>
        /// The body is empty; DevExpress closes the customization form here.
        /// </summary>
        public void HideCustomization() { }
        public void BestFit() => Grid.AutoResizeColumns();
        /// <summary>
        /// DevExpress saves the layout as XML, but this stub writes one pipe-separated line per
        /// field with only name, field name, area, area index, visibility, summary type and
        /// caption; RestoreLayoutFromStream reads back only that format.
        /// </summary>
        public void SaveLayoutToStream(Stream stream) { using (var w = new StreamWriter(stream, System.Text.Encoding.UTF8, 1024, true)) foreach (var f in Fields) w.WriteLine($"{f.Name}|{f.FieldName}|{(int)f.Area}|{f.AreaIndex}|{f.Visible}|{(int)f.SummaryType}|{f.Caption}"); }
        public void RestoreLayoutFromStream(Stream stream)
        {
            BeginUpdate();
            using (var r = new StreamReader(stream, System.Text.Encoding.UTF8, true, 1024, true))
                for (var line = r.ReadLine(); line != null; line = r.ReadLine())
                {
                    var p = line.Split('|'); if (p.Length < 7) continue;
                    var f = Fields.FirstOrDefault(x => x.Name == p[0]) ?? Fields.Add(new PivotGridField(p[1], PivotArea.FilterArea) { Name = p[0] });
                    f.Area = (PivotArea)int.Parse(p[2]); f.AreaIndex = int.Parse(p[3]); f.Visible = bool.Parse(p[4]); f.SummaryType = (PivotSummaryType)int.Parse(p[5]); f.Caption = p[6];
                }
            EndUpdate();
        }
        IEnumerable<string[]> ExportRows() => Grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.FormattedValue)).ToArray());
        string[] ExportHeader => Grid.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderText).ToArray();
        public void ExportToXlsx(string path) { using (var f = File.Create(path)) XtraGrid.TableExport.Xlsx(f, ExportHeader, ExportRows()); }
        /// <summary>
        /// The export options are ignored and the plain overload runs, whereas DevExpress applies
        /// them to the exported file.
        /// </summary>
        public void ExportToXlsx(string path, XtraPrinting.XlsxExportOptions options) => ExportToXlsx(path);
        public void ExportToXls(string path) => XtraGrid.TableExport.Html(path, Text, ExportHeader, ExportRows());
        /// <summary>
        /// The options are ignored here, and the output is written through the HTML table export
        /// rather than as a binary XLS workbook as DevExpress produces.
        /// </summary>
        public void ExportToXls(string path, XtraPrinting.XlsExportOptions options) => ExportToXls(path);
        public void ExportToCsv(string path) => XtraGrid.TableExport.Csv(path, ExportHeader, ExportRows(), ",");
        public void ExportToText(string path) => XtraGrid.TableExport.Csv(path, ExportHeader, ExportRows(), "\t");
        public void ExportToHtml(string path) => XtraGrid.TableExport.Html(path, Text, ExportHeader, ExportRows());
        public void ExportToPdf(string path) => XtraGrid.TableExport.Pdf(path, Text, ExportHeader, ExportRows());
        /// <summary>
        /// The PDF options are ignored here, unlike DevExpress, which applies them.
        /// </summary>
        public void ExportToPdf(string path, XtraPrinting.PdfExportOptions options) => ExportToPdf(path);
        public void ShowPrintPreview() => XtraGrid.TableExport.Preview(this, Text, ExportHeader, ExportRows().ToList(), false);
        public void Print() => XtraGrid.TableExport.Preview(this, Text, ExportHeader, ExportRows().ToList(), true);
    }
}

namespace DevExpress.XtraPivotGrid.Selection
{
    public class ReadOnlyCells : IEnumerable<Point>
    {
        readonly List<Point> cells;
        internal ReadOnlyCells(IEnumerable<Point> cells) { this.cells = cells.ToList(); }
        public int Count => cells.Count;
        public Point this[int index] => cells[index];
        public IEnumerator<Point> GetEnumerator() => cells.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => cells.GetEnumerator();
    }
}
namespace DevExpress.XtraPivotGrid.Customization { public enum CustomizationFormStyle { Simple, Excel2007 } }
