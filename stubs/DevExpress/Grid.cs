// Stand-in for DevExpress XtraGrid: GridControl shows its main view's rows and columns in a DataGridView; GridView raises the view events as the DataGridView does the matching thing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid
{
    public enum ColumnSortMode { Default, Value, DisplayText, Custom }
    public enum ColumnGroupInterval { Default, Value, Date, DateMonth, DateYear, DateRange, Alphabetical, DisplayText }
    public enum FormatConditionEnum { None, Equal, NotEqual, Between, NotBetween, Less, Greater, GreaterOrEqual, LessOrEqual, Expression }

    public class ViewOperationEventArgs : EventArgs
    {
        public ViewOperationEventArgs(BaseView view) { View = view; }
        public BaseView View { get; }
    }
    public delegate void ViewOperationEventHandler(object sender, ViewOperationEventArgs e);

    public class StyleFormatCondition
    {
        public StyleFormatCondition() { }
        public StyleFormatCondition(FormatConditionEnum condition, GridColumn column, object tag, object value1) { Condition = condition; Column = column; Tag = tag; Value1 = value1; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public bool ApplyToRow { get; set; }
        public GridColumn Column { get; set; }
        public FormatConditionEnum Condition { get; set; }
        public bool Enabled { get; set; } = true;
        public string Expression { get; set; } = "";
        public object Value1 { get; set; }
        public object Value2 { get; set; }
        public object Tag { get; set; }
        /// <summary>
        /// Expression, NotBetween and None conditions never match in this stub, unlike XtraGrid,
        /// which evaluates expressions and treats NotBetween as the inverse of Between.
        /// </summary>
        internal bool Matches(object value)
        {
            if (!Enabled) return false;
            int Cmp(object a, object b) { try { return Comparer.Default.Compare(Convert.ChangeType(a, b.GetType()), b); } catch (Exception) { return string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.Ordinal); } }
            if (value is DBNull) value = null;
            switch (Condition)
            {
                case FormatConditionEnum.Equal: return Equals(Convert.ToString(value), Convert.ToString(Value1));
                case FormatConditionEnum.NotEqual: return !Equals(Convert.ToString(value), Convert.ToString(Value1));
                case FormatConditionEnum.Greater: return value != null && Value1 != null && Cmp(value, Value1) > 0;
                case FormatConditionEnum.GreaterOrEqual: return value != null && Value1 != null && Cmp(value, Value1) >= 0;
                case FormatConditionEnum.Less: return value != null && Value1 != null && Cmp(value, Value1) < 0;
                case FormatConditionEnum.LessOrEqual: return value != null && Value1 != null && Cmp(value, Value1) <= 0;
                case FormatConditionEnum.Between: return value != null && Value1 != null && Value2 != null && Cmp(value, Value1) >= 0 && Cmp(value, Value2) <= 0;
                default: return false;
            }
        }
    }
    public class StyleFormatConditionCollection : XtraEditors.Controls.DXCollection<StyleFormatCondition>
    {
        public void AddRange(StyleFormatCondition[] items) { foreach (var i in items) Add(i); }
    }

    public class GridFormatRule { public string Name { get; set; } = ""; public GridColumn Column { get; set; } public bool ApplyToRow { get; set; } public object Rule { get; set; } }
    public class GridFormatRuleCollection : List<GridFormatRule> { public void AddRange(GridFormatRule[] rules) => base.AddRange(rules); }

    public class GridSummaryItem
    {
        public GridSummaryItem() { }
        public GridSummaryItem(SummaryItemType type, string fieldName, string displayFormat) { SummaryType = type; FieldName = fieldName; DisplayFormat = displayFormat; }
        public SummaryItemType SummaryType { get; set; } = SummaryItemType.None;
        public string FieldName { get; set; } = "";
        public string DisplayFormat { get; set; } = "";
        public object Tag { get; set; }
    }
    public class GridColumnSummaryItem : GridSummaryItem
    {
        public GridColumnSummaryItem() { }
        public GridColumnSummaryItem(SummaryItemType type, string fieldName, string displayFormat) : base(type, fieldName, displayFormat) { }
    }
    public class GridGroupSummaryItem : GridSummaryItem
    {
        public GridGroupSummaryItem() { }
        public GridGroupSummaryItem(SummaryItemType type, string fieldName, GridColumn showInGroupColumnFooter, string displayFormat) : base(type, fieldName, displayFormat) { ShowInGroupColumnFooter = showInGroupColumnFooter; }
        public GridColumn ShowInGroupColumnFooter { get; set; }
    }
    public class GridGroupSummaryItemCollection : XtraEditors.Controls.DXCollection<GridGroupSummaryItem>
    {
        public void AddRange(GridGroupSummaryItem[] items) { foreach (var i in items) Add(i); }
        public GridGroupSummaryItem Add(SummaryItemType type, string fieldName, GridColumn column, string displayFormat) { var i = new GridGroupSummaryItem(type, fieldName, column, displayFormat); Add(i); return i; }
    }

    // The record buttons under the grid (UseEmbeddedNavigator); a click that ButtonClick leaves unhandled acts on the main view.
    public class EmbeddedNavigator
    {
        public XtraEditors.NavigatorButtons Buttons { get; } = new XtraEditors.NavigatorButtons();
        public string TextStringFormat { get; set; }
        public event XtraEditors.NavigatorButtonClickEventHandler ButtonClick;
        internal bool RaiseButtonClick(object sender, XtraEditors.NavigatorButton button) { var e = new XtraEditors.NavigatorButtonClickEventArgs(button); ButtonClick?.Invoke(sender, e); return e.Handled; }
    }

    public class ViewRepositoryCollection : List<BaseView>
    {
        public void AddRange(BaseView[] views) { base.AddRange(views); }
    }

    public class GridLevelNode
    {
        public string RelationName { get; set; }
        public BaseView LevelTemplate { get; set; }
        public GridLevelNodeCollection Nodes { get; } = new GridLevelNodeCollection();
    }
    public class GridLevelNodeCollection : List<GridLevelNode> { public void AddRange(GridLevelNode[] nodes) { base.AddRange(nodes); } }
    public class GridLevelTree : GridLevelNode { }

    // The grid: a DataGridView that its main view fills and drives.
    public class GridControl : UserControl, ISupportInitialize, XtraPrinting.IPrintable
    {
        public const int InvalidRowHandle = int.MinValue;
        public const int NewItemRowHandle = int.MinValue + 1;
        public const int AutoFilterRowHandle = int.MinValue + 2;
        internal readonly DataGridView Grid;
        BaseView mainView; object dataSource; int initCount;
        public GridControl()
        {
            Grid = new DataGridView
            {
                Dock = DockStyle.Fill, AutoGenerateColumns = false, AllowUserToDeleteRows = false, AllowUserToAddRows = false,
                RowHeadersWidth = 24, BackgroundColor = SystemColors.Window, BorderStyle = BorderStyle.None,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect, MultiSelect = false, EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            };
            Grid.DataError += (s, e) => { e.ThrowException = false; };
            Grid.Click += (s, e) => { OnClick(e); mainView?.RaiseClick(e); };
            Grid.DoubleClick += (s, e) => { OnDoubleClick(e); mainView?.RaiseDoubleClick(e); };
            Grid.KeyDown += (s, e) => { OnKeyDown(e); mainView?.RaiseKeyDown(e); };
            Grid.KeyUp += (s, e) => { OnKeyUp(e); mainView?.RaiseKeyUp(e); };
            Grid.KeyPress += (s, e) => { OnKeyPress(e); mainView?.RaiseKeyPress(e); };
            Grid.MouseDown += (s, e) => { OnMouseDown(e); mainView?.RaiseMouseDown(e); };
            Grid.MouseUp += (s, e) => { OnMouseUp(e); mainView?.RaiseMouseUp(e); };
            Grid.MouseMove += (s, e) => OnMouseMove(e);
            Grid.MouseWheel += (s, e) => mainView?.RaiseMouseWheel(e);
            Controls.Add(Grid);
        }
        public object DataSource
        {
            get => dataSource;
            set { dataSource = value; if (mainView != null) mainView.dataSourceSet = true; if (initCount == 0) mainView?.Bind(); DataSourceChanged?.Invoke(this, EventArgs.Empty); }
        }
        public string DataMember { get; set; } = "";
        public new event EventHandler DataSourceChanged;
        public BaseView MainView
        {
            get => mainView;
            set { mainView = value; if (value != null) { value.SetGridControl(this); if (!ViewCollection.Contains(value)) ViewCollection.Add(value); ViewRegistered?.Invoke(this, new ViewOperationEventArgs(value)); if (initCount == 0) value.Bind(); } }
        }
        public BaseView DefaultView => mainView;
        /// <summary>
        /// Setting FocusedView is ignored in this stub and the getter always returns the main view,
        /// unlike XtraGrid, where a detail view can become the focused view.
        /// </summary>
        public BaseView FocusedView { get => mainView; set { } }
        public ViewRepositoryCollection ViewCollection { get; } = new ViewRepositoryCollection();
        public ViewRepositoryCollection Views => ViewCollection;
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public GridLevelTree LevelTree { get; } = new GridLevelTree();
        public bool UseEmbeddedNavigator { get; set; }
        public EmbeddedNavigator EmbeddedNavigator { get; } = new EmbeddedNavigator();
        public ToolTipController ToolTipController { get; set; }
        public object MenuManager { get; set; }
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public bool ShowOnlyPredefinedDetails { get; set; }
        public event ViewOperationEventHandler ViewRegistered;
        /// <summary>
        /// Nothing in this stub raises ViewRemoved, unlike XtraGrid, which raises it when a view is
        /// removed from the grid.
        /// </summary>
        public event ViewOperationEventHandler ViewRemoved;
        public void ForceInitialize() => mainView?.Bind();
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (!UseEmbeddedNavigator || Controls.OfType<XtraEditors.ControlNavigator>().Any()) return;
            var nav = new XtraEditors.ControlNavigator(EmbeddedNavigator.Buttons) { Dock = DockStyle.Bottom };
            nav.ButtonClick += (s, e) => { if (!EmbeddedNavigator.RaiseButtonClick(this, e.Button) && mainView is ColumnView v) NavigatorAction(v, e.Button.ButtonType); };
            Controls.Add(nav);
        }
        static void NavigatorAction(ColumnView v, XtraEditors.NavigatorButtonType type)
        {
            switch (type)
            {
                case XtraEditors.NavigatorButtonType.First: v.MoveFirst(); break;
                // PrevPage and NextPage move only one row here, like Prev and Next, unlike
                // XtraGrid's navigator, which moves by a page of rows.
                case XtraEditors.NavigatorButtonType.Prev: case XtraEditors.NavigatorButtonType.PrevPage: v.MovePrev(); break;
                case XtraEditors.NavigatorButtonType.Next: case XtraEditors.NavigatorButtonType.NextPage: v.MoveNext(); break;
                case XtraEditors.NavigatorButtonType.Last: v.MoveLast(); break;
                case XtraEditors.NavigatorButtonType.Append: v.AddNewRow(); break;
                case XtraEditors.NavigatorButtonType.Remove: v.DeleteSelectedRows(); break;
                case XtraEditors.NavigatorButtonType.Edit: v.ShowEditor(); break;
                case XtraEditors.NavigatorButtonType.EndEdit: v.UpdateCurrentRow(); break;
                case XtraEditors.NavigatorButtonType.CancelEdit: v.CancelUpdateCurrentRow(); break;
            }
        }
        public void RefreshDataSource() => mainView?.RefreshData();
        public void BeginUpdate() => initCount++;
        public void EndUpdate() { if (initCount > 0) initCount--; if (initCount == 0) mainView?.Bind(); }
        public void BeginInit() => initCount++;
        public void EndInit() { if (initCount > 0) initCount--; if (initCount == 0) mainView?.InitBind(); }
        public void ExportToXlsx(string path) => mainView?.ExportToXlsx(path);
        /// <summary>
        /// The export options are ignored in this overload and the XLS and CSV overloads below,
        /// unlike XtraGrid, which applies them to the exported file.
        /// </summary>
        public void ExportToXlsx(string path, XtraPrinting.XlsxExportOptions options) => mainView?.ExportToXlsx(path);
        public void ExportToXlsx(Stream stream) => mainView?.ExportToXlsx(stream);
        public void ExportToXls(string path) => mainView?.ExportToXls(path);
        public void ExportToXls(string path, XtraPrinting.XlsExportOptions options) => mainView?.ExportToXls(path);
        public void ExportToCsv(string path) => mainView?.ExportToCsv(path);
        public void ExportToCsv(string path, XtraPrinting.CsvExportOptions options) => mainView?.ExportToCsv(path);
        public void ExportToText(string path) => mainView?.ExportToText(path);
        public void ExportToHtml(string path) => mainView?.ExportToHtml(path);
        public void ExportToPdf(string path) => mainView?.ExportToPdf(path);
        public void ShowPrintPreview() => mainView?.ShowPrintPreview();
        /// <summary>
        /// This shows the ordinary print preview, unlike XtraGrid, which opens a ribbon-style
        /// preview window.
        /// </summary>
        public void ShowRibbonPrintPreview() => mainView?.ShowPrintPreview();
        public void Print() => mainView?.Print();
        /// <summary>
        /// Always true in this stub, unlike XtraGrid, which reports false when the printing library
        /// is not available.
        /// </summary>
        public bool IsPrintingAvailable => true;
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public enum FixedStyle { None, Left, Right }
    public enum ColumnFilterMode { Value, DisplayText }
    public enum AutoFilterCondition { Default, Like, Equals, Contains, BeginsWith, EndsWith, DoesNotContain, DoesNotEqual, Greater, GreaterOrEqual, Less, LessOrEqual }

    public class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowFocus { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool AllowMove { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ShowCaption { get; set; } = true;
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool AllowShowHide { get; set; } = true;
        public bool AllowMoveToCustomizationForm { get; set; } = true;
        public DefaultBoolean AllowMerge { get; set; }
        public bool TabStop { get; set; } = true;
    }
    public class OptionsColumnFilter
    {
        public AutoFilterCondition AutoFilterCondition { get; set; }
        public bool AllowFilter { get; set; } = true;
        public bool AllowAutoFilter { get; set; } = true;
        public DefaultBoolean ImmediateUpdateAutoFilter { get; set; }
        public int FilterPopupMode { get; set; }
    }
    public class ColumnFilterInfo
    {
        public ColumnFilterInfo() { }
        public ColumnFilterInfo(string filterString) { FilterString = filterString; }
        public string FilterString { get; set; } = "";
        public object FilterCriteria { get; set; }
        public object Value { get; set; }
    }

    public class GridColumn
    {
        int visibleIndex = -1; bool visible; int width = 75;
        public GridColumn() { }
        public string Name { get; set; } = "";
        public string FieldName { get; set; } = "";
        public string Caption { get; set; } = "";
        public string CustomizationCaption { get; set; }
        public string ToolTip { get; set; }
        public object Tag { get; set; }
        public bool Visible { get => visible; set { if (visible == value) return; visible = value; if (value && visibleIndex < 0) visibleIndex = View?.Columns.Count(c => c.Visible && c != this) ?? 0; if (!value) visibleIndex = -1; View?.OnColumnsChanged(); } }
        public int VisibleIndex { get => visibleIndex; set { visibleIndex = value; visible = value >= 0; View?.OnColumnsChanged(); } }
        public int Width { get => width; set { width = value; View?.OnColumnsChanged(); } }
        public int MinWidth { get; set; } = 20;
        public int MaxWidth { get; set; }
        public int VisibleWidth => visible ? width : 0;
        public int AbsoluteIndex => View?.Columns.IndexOf(this) ?? -1;
        public int ColumnHandle => AbsoluteIndex;
        public FixedStyle Fixed { get; set; }
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public ColumnFilterMode FilterMode { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public RepositoryItem ColumnEdit { get; set; }
        public RepositoryItem RealColumnEdit => ColumnEdit;
        public ColumnSortOrder SortOrder { get; set; }
        public ColumnSortMode SortMode { get; set; }
        public int SortIndex { get; set; } = -1;
        public int GroupIndex { get; set; } = -1;
        public ColumnGroupInterval GroupInterval { get; set; }
        public GridColumnSummaryItem SummaryItem { get; } = new GridColumnSummaryItem();
        public UnboundColumnType UnboundType { get; set; }
        public string UnboundExpression { get; set; } = "";
        public bool ShowUnboundExpressionMenu { get; set; }
        public ColumnFilterInfo FilterInfo { get; set; } = new ColumnFilterInfo();
        public Type ColumnType { get; internal set; } = typeof(object);
        public ColumnView View { get; internal set; }
        public bool IsVisible => visible;
        public void BestFit() => View?.BestFitColumn(this);
        public override string ToString() => string.IsNullOrEmpty(Caption) ? FieldName : Caption;
        internal DataGridViewColumn GridColumnObject;
        internal void VisibleIndexSilently(int index) { visibleIndex = index; visible = index >= 0; }
        internal void WidthSilently(int w) { width = w; }
    }

    public class GridColumnCollection : XtraEditors.Controls.DXCollection<GridColumn>
    {
        readonly ColumnView view;
        internal GridColumnCollection(ColumnView view) { this.view = view; }
        protected override void OnChanged() { foreach (var c in this) c.View = view; view.OnColumnsChanged(); }
        public void AddRange(GridColumn[] columns) { BeginUpdate(); foreach (var c in columns) Add(c); EndUpdate(); }
        public GridColumn Add() { var c = new GridColumn(); Add(c); return c; }
        public GridColumn AddField(string fieldName) { var c = new GridColumn { FieldName = fieldName, Caption = fieldName, Name = "col" + fieldName }; Add(c); return c; }
        public GridColumn AddVisible(string fieldName) { var c = AddField(fieldName); c.Visible = true; return c; }
        public GridColumn AddVisible(string fieldName, string caption) { var c = AddVisible(fieldName); c.Caption = caption; return c; }
        public GridColumn ColumnByFieldName(string fieldName) => this.FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase));
        public GridColumn ColumnByName(string name) => this.FirstOrDefault(c => c.Name == name);
        public GridColumn this[string fieldName] => ColumnByFieldName(fieldName);
    }

    public class GridColumnSortInfo
    {
        public GridColumnSortInfo() { }
        public GridColumnSortInfo(GridColumn column, ColumnSortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        public GridColumn Column { get; set; }
        public ColumnSortOrder SortOrder { get; set; }
    }
    public class GridColumnSortInfoCollection : List<GridColumnSortInfo>
    {
        readonly ColumnView view;
        internal GridColumnSortInfoCollection(ColumnView view) { this.view = view; }
        public void AddRange(GridColumnSortInfo[] items) { foreach (var i in items) { i.Column.SortOrder = i.SortOrder; base.Add(i); } view.ApplySort(); }
        public new void Clear() { base.Clear(); view.ApplySort(); }
        public void ClearAndAddRange(GridColumnSortInfo[] items) { base.Clear(); AddRange(items); }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ShowFilterPanelMode { Default, ShowAlways, Never }
    public enum ExceptionMode { DisplayError, ThrowException, NoAction, Ignore }

    public class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int prevFocusedRowHandle, int focusedRowHandle) { PrevFocusedRowHandle = prevFocusedRowHandle; FocusedRowHandle = focusedRowHandle; }
        public int PrevFocusedRowHandle { get; }
        public int FocusedRowHandle { get; }
    }
    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);

    public class FocusedColumnChangedEventArgs : EventArgs
    {
        public FocusedColumnChangedEventArgs(GridColumn prev, GridColumn focused) { PrevFocusedColumn = prev; FocusedColumn = focused; }
        public GridColumn PrevFocusedColumn { get; }
        public GridColumn FocusedColumn { get; }
    }
    public delegate void FocusedColumnChangedEventHandler(object sender, FocusedColumnChangedEventArgs e);

    public class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(int rowHandle, GridColumn column, object value) { RowHandle = rowHandle; Column = column; Value = value; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object Value { get; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);

    public class RowObjectEventArgs : EventArgs
    {
        public RowObjectEventArgs(int rowHandle, object row) { RowHandle = rowHandle; Row = row; }
        public int RowHandle { get; }
        public object Row { get; }
    }
    public delegate void RowObjectEventHandler(object sender, RowObjectEventArgs e);

    public class ValidateRowEventArgs : RowObjectEventArgs
    {
        public ValidateRowEventArgs(int rowHandle, object row) : base(rowHandle, row) { }
        public bool Valid { get; set; } = true;
        public string ErrorText { get; set; } = "";
    }
    public delegate void ValidateRowEventHandler(object sender, ValidateRowEventArgs e);

    public class InvalidRowExceptionEventArgs : ValidateRowEventArgs
    {
        public InvalidRowExceptionEventArgs(int rowHandle, object row, string errorText) : base(rowHandle, row) { ErrorText = errorText; }
        public ExceptionMode ExceptionMode { get; set; }
        public string WindowCaption { get; set; } = "Error";
        public Exception Exception { get; set; }
    }
    public delegate void InvalidRowExceptionEventHandler(object sender, InvalidRowExceptionEventArgs e);

    public class BaseContainerValidateEditorEventArgs : CancelEventArgs
    {
        public BaseContainerValidateEditorEventArgs(object value) { Value = value; }
        public object Value { get; set; }
        public bool Valid { get; set; } = true;
        public string ErrorText { get; set; } = "";
    }
    public delegate void BaseContainerValidateEditorEventHandler(object sender, BaseContainerValidateEditorEventArgs e);

    public class CustomColumnDisplayTextEventArgs : EventArgs
    {
        public CustomColumnDisplayTextEventArgs(GridColumn column, object value, string displayText, int listSourceRowIndex) { Column = column; Value = value; DisplayText = displayText; ListSourceRowIndex = listSourceRowIndex; }
        public GridColumn Column { get; }
        public object Value { get; }
        public string DisplayText { get; set; }
        public int ListSourceRowIndex { get; }
        public int GroupRowHandle { get; set; }
        /// <summary>
        /// Always false in this stub, unlike XtraGrid, which sets it to true when the text is
        /// requested for a group row.
        /// </summary>
        public bool IsForGroupRow => false;
    }
    public delegate void CustomColumnDisplayTextEventHandler(object sender, CustomColumnDisplayTextEventArgs e);

    public class CustomColumnDataEventArgs : EventArgs
    {
        public CustomColumnDataEventArgs(GridColumn column, int listSourceRowIndex, object row, bool isGetData) { Column = column; ListSourceRowIndex = listSourceRowIndex; Row = row; IsGetData = isGetData; }
        public GridColumn Column { get; }
        public int ListSourceRowIndex { get; }
        public object Row { get; }
        public bool IsGetData { get; }
        public bool IsSetData => !IsGetData;
        public object Value { get; set; }
    }
    public delegate void CustomColumnDataEventHandler(object sender, CustomColumnDataEventArgs e);

    public class CustomColumnSortEventArgs : EventArgs
    {
        public CustomColumnSortEventArgs(GridColumn column, object value1, object value2, ColumnSortOrder sortOrder, int index1, int index2) { Column = column; Value1 = value1; Value2 = value2; SortOrder = sortOrder; ListSourceRowIndex1 = index1; ListSourceRowIndex2 = index2; }
        public GridColumn Column { get; }
        public object Value1 { get; }
        public object Value2 { get; }
        public ColumnSortOrder SortOrder { get; }
        public int ListSourceRowIndex1 { get; }
        public int ListSourceRowIndex2 { get; }
        public int Result { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void CustomColumnSortEventHandler(object sender, CustomColumnSortEventArgs e);

    public class RowFilterEventArgs : EventArgs
    {
        public RowFilterEventArgs(int listSourceRow) { ListSourceRow = listSourceRow; }
        public int ListSourceRow { get; }
        public bool Visible { get; set; } = true;
        public bool Handled { get; set; }
    }
    public delegate void RowFilterEventHandler(object sender, RowFilterEventArgs e);

    public class ColumnEventArgs : EventArgs
    {
        public ColumnEventArgs(GridColumn column) { Column = column; }
        public GridColumn Column { get; }
    }
    public delegate void ColumnEventHandler(object sender, ColumnEventArgs e);

    public class RowCellCustomDrawEventArgs : EventArgs
    {
        public RowCellCustomDrawEventArgs(Graphics g, Rectangle bounds, AppearanceObject appearance, int rowHandle, GridColumn column, object cellValue, string displayText) { Graphics = g; Bounds = bounds; Appearance = appearance; RowHandle = rowHandle; Column = column; CellValue = cellValue; DisplayText = displayText; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public AppearanceObject Appearance { get; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public string DisplayText { get; set; }
        public bool Handled { get; set; }
        /// <summary>
        /// Does nothing in this stub, unlike XtraGrid, where it paints the cell in the default way
        /// before the handler draws over it.
        /// </summary>
        public void DefaultDraw() { }
    }
    public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);

    public class CustomRowCellEditEventArgs : EventArgs
    {
        public CustomRowCellEditEventArgs(int rowHandle, GridColumn column, RepositoryItem item) { RowHandle = rowHandle; Column = column; RepositoryItem = item; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public RepositoryItem RepositoryItem { get; set; }
    }
    public delegate void CustomRowCellEditEventHandler(object sender, CustomRowCellEditEventArgs e);

    public class ColumnViewOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool AllowIncrementalSearch { get; set; }
        public bool AutoPopulateColumns { get; set; } = true;
        public bool AutoExpandAllGroups { get; set; }
        public bool FocusLeaveOnTab { get; set; }
        public bool AllowDeleteRows { get; set; }
        public bool AllowAddRows { get; set; }
        public bool ImmediateUpdateRowPosition { get; set; } = true;
        public DevExpress.Utils.DefaultBoolean AllowPartialGroups { get; set; }
        public bool CopyToClipboardWithColumnHeaders { get; set; }
        public int EditorShowMode { get; set; }
        public bool AutoSelectAllInEditor { get; set; } = true;
    }
    public class ColumnViewOptionsSelection
    {
        public bool MultiSelect { get; set; }
        public GridMultiSelectMode MultiSelectMode { get; set; }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool EnableAppearanceFocusedRow { get; set; } = true;
        public bool EnableAppearanceHideSelection { get; set; } = true;
        public DefaultBoolean ShowCheckBoxSelectorInColumnHeader { get; set; }
    }
    public class ColumnViewOptionsFind
    {
        public bool AlwaysVisible { get; set; }
        public bool AllowFindPanel { get; set; } = true;
        public bool ShowCloseButton { get; set; } = true;
        public string FindNullPrompt { get; set; } = "";
        public int FindDelay { get; set; } = 1000;
    }
    public class ColumnViewOptionsFilter
    {
        public bool UseNewCustomFilterDialog { get; set; }
        public DefaultBoolean AllowAutoFilterConditionChange { get; set; }
        public bool AllowFilterEditor { get; set; } = true;
        public bool AllowColumnMRUFilterList { get; set; } = true;
        public bool AllowMRUFilterList { get; set; } = true;
        public DefaultBoolean ColumnFilterPopupMode { get; set; }
    }
    public class ColumnViewOptionsView
    {
        public bool ShowFilterPanel { get; set; }
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
        public bool ShowViewCaption { get; set; }
    }
    public class ColumnViewOptionsLayout : OptionsLayoutGrid { }
    public class OptionsClipboard { public DefaultBoolean AllowCopy { get; set; } public DefaultBoolean CopyColumnHeaders { get; set; } public DefaultBoolean CopyCollapsedData { get; set; } }
    public class OptionsNavigation { public bool UseTabKey { get; set; } = true; public bool AutoFocusNewRow { get; set; } public bool EnterMoveNextColumn { get; set; } public bool AutoMoveRowFocus { get; set; } = true; }

    public class ViewAppearances
    {
        readonly Dictionary<string, AppearanceObject> items = new Dictionary<string, AppearanceObject>();
        protected AppearanceObject Get(string name) { if (!items.TryGetValue(name, out var a)) items[name] = a = new AppearanceObject(); return a; }
        public AppearanceObject ViewCaption => Get("ViewCaption");
        public AppearanceObject FocusedRow => Get("FocusedRow");
        public AppearanceObject FocusedCell => Get("FocusedCell");
        public AppearanceObject Row => Get("Row");
        public AppearanceObject HeaderPanel => Get("HeaderPanel");
        public AppearanceObject SelectedRow => Get("SelectedRow");
        public AppearanceObject HideSelectionRow => Get("HideSelectionRow");
        public AppearanceObject EvenRow => Get("EvenRow");
        public AppearanceObject OddRow => Get("OddRow");
        public AppearanceObject GroupRow => Get("GroupRow");
        public AppearanceObject FooterPanel => Get("FooterPanel");
        public AppearanceObject Empty => Get("Empty");
        public AppearanceObject GroupPanel => Get("GroupPanel");
    }

    // Base of the views: owns the binding to the GridControl's data.
    public class BaseView : Component, ISupportInitialize
    {
        internal GridControl gridControl; internal int updateCount;
        // Set when the GridControl is given a data source: the next binding fills an empty Columns from it.
        internal bool dataSourceSet = true;
        public BaseView() { }
        public BaseView(GridControl grid) { SetGridControl(grid); }
        internal virtual void SetGridControl(GridControl grid) { gridControl = grid; }
        public GridControl GridControl { get => gridControl; set { value.MainView = this; } }
        public string Name { get; set; } = "";
        public string ViewCaption { get; set; } = "";
        public object Tag { get; set; }
        public virtual object DataSource => gridControl?.DataSource;
        public virtual int RowCount => 0;
        public virtual int DataRowCount => RowCount;
        public bool IsLoading => updateCount > 0;
        public DefaultBoolean DetailTabHeaderLocation { get; set; }
        public event EventHandler Click;
        public event EventHandler DoubleClick;
        public event KeyEventHandler KeyDown;
        public event KeyEventHandler KeyUp;
        public event KeyPressEventHandler KeyPress;
        public event MouseEventHandler MouseDown;
        public event MouseEventHandler MouseUp;
        public event MouseEventHandler MouseWheel;
        public event EventHandler Layout;
        public event EventHandler DataSourceChanged;
        internal void RaiseClick(EventArgs e) => Click?.Invoke(this, e);
        internal void RaiseDoubleClick(EventArgs e) => DoubleClick?.Invoke(this, e);
        internal void RaiseKeyDown(KeyEventArgs e) => KeyDown?.Invoke(this, e);
        internal void RaiseKeyUp(KeyEventArgs e) => KeyUp?.Invoke(this, e);
        internal void RaiseKeyPress(KeyPressEventArgs e) => KeyPress?.Invoke(this, e);
        internal void RaiseMouseDown(MouseEventArgs e) => MouseDown?.Invoke(this, e);
        internal void RaiseMouseUp(MouseEventArgs e) => MouseUp?.Invoke(this, e);
        internal void RaiseMouseWheel(MouseEventArgs e) => MouseWheel?.Invoke(this, e);
        bool initializing;
        protected void RaiseLayout() { if (!initializing) Layout?.Invoke(this, EventArgs.Empty); }
        protected void RaiseDataSourceChanged() => DataSourceChanged?.Invoke(this, EventArgs.Empty);
        internal virtual void Bind() { }
        public virtual void RefreshData() => Bind();
        public void BeginUpdate() => updateCount++;
        public void EndUpdate() { if (updateCount > 0) updateCount--; if (updateCount == 0) Bind(); }
        public void BeginDataUpdate() => BeginUpdate();
        public void EndDataUpdate() => EndUpdate();
        public void BeginInit() => updateCount++;
        // Binds once the designer is done; the initial binding is no layout change, so Layout is not raised.
        public void EndInit() { if (updateCount > 0) updateCount--; if (updateCount == 0) InitBind(); }
        internal void InitBind() { initializing = true; try { Bind(); } finally { initializing = false; } }
        public void LayoutChanged() => Bind();
        public void Invalidate() => gridControl?.Grid.Invalidate();
        /// <summary>
        /// These base layout methods write and read nothing in this stub, unlike XtraGrid, where
        /// views save and restore their layout as XML.
        /// </summary>
        public virtual void SaveLayoutToXml(string path) { }
        public virtual void SaveLayoutToStream(Stream stream) { }
        public virtual void RestoreLayoutFromXml(string path) { }
        public virtual void RestoreLayoutFromStream(Stream stream) { }
        public virtual void SaveLayoutToStream(Stream stream, OptionsLayoutBase options) => SaveLayoutToStream(stream);
        public virtual void RestoreLayoutFromStream(Stream stream, OptionsLayoutBase options) => RestoreLayoutFromStream(stream);
        public void ExportToPdf(string path, XtraPrinting.PdfExportOptions options) => ExportToPdf(path);
        /// <summary>
        /// These base export and print methods produce no output in this stub, unlike XtraGrid,
        /// where views write the file or send the data to the printer.
        /// </summary>
        public virtual void ExportToXlsx(string path) { }
        public virtual void ExportToXlsx(Stream stream) { }
        public virtual void ExportToXls(string path) { }
        public virtual void ExportToCsv(string path) { }
        public virtual void ExportToText(string path) { }
        public virtual void ExportToHtml(string path) { }
        public virtual void ExportToPdf(string path) { }
        public virtual void ShowPrintPreview() { }
        public virtual void ShowRibbonPrintPreview() => ShowPrintPreview();
        public virtual void Print() { }
        public virtual void PrintDialog() => Print();
        public virtual bool IsPrintingAvailable => true;
    }
}
