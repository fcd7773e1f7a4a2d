// Stand-in for DevExpress XtraGrid views: ColumnView/GridView bind the data to the GridControl's DataGridView and raise the view events from it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid.Views.Base
{
    public class ViewFilter
    {
        readonly ColumnView view;
        internal ViewFilter(ColumnView view) { this.view = view; }
        public string Expression => view.ActiveFilterString;
        public bool IsEmpty => string.IsNullOrEmpty(view.ActiveFilterString);
        public void Clear() => view.ActiveFilterString = "";
        public override string ToString() => Expression;
    }

    public class ColumnView : BaseView
    {
        protected readonly BindingSource Source = new BindingSource();
        string columnSignature;
        int lastFocused = GridControl.InvalidRowHandle; GridColumn lastFocusedColumn; bool binding, rowDirty; string filter = ""; bool filterEnabled = true;
        public ColumnView() { Columns = new GridColumnCollection(this); SortInfo = new GridColumnSortInfoCollection(this); ActiveFilter = new ViewFilter(this); }
        public ColumnView(GridControl grid) : this() { SetGridControl(grid); }
        protected DataGridView Grid => gridControl?.Grid;
        public GridColumnCollection Columns { get; }
        public GridColumnSortInfoCollection SortInfo { get; }
        public StyleFormatConditionCollection FormatConditions { get; } = new StyleFormatConditionCollection();
        public GridFormatRuleCollection FormatRules { get; } = new GridFormatRuleCollection();
        public ColumnViewOptionsSelection OptionsSelection => OptionsSelectionCore ?? optionsSelection;
        readonly ColumnViewOptionsSelection optionsSelection = new ColumnViewOptionsSelection();
        public ColumnViewOptionsBehavior OptionsBehavior { get; } = new ColumnViewOptionsBehavior();
        public ColumnViewOptionsFind OptionsFind { get; } = new ColumnViewOptionsFind();
        public ColumnViewOptionsFilter OptionsFilter { get; } = new ColumnViewOptionsFilter();
        public ColumnViewOptionsLayout OptionsLayout { get; } = new ColumnViewOptionsLayout();
        public OptionsClipboard OptionsClipboard { get; } = new OptionsClipboard();
        public OptionsNavigation OptionsNavigation { get; } = new OptionsNavigation();
        public ViewFilter ActiveFilter { get; }
        /// <summary>
        /// Setting this property in the stub only stores the text. The find filter is applied only
        /// by ApplyFindFilter or HideFindPanel. In DevExpress, setting FindFilterText runs the
        /// search itself.
        /// </summary>
        public string FindFilterText { get; set; } = "";
        public override object DataSource => Source.DataSource is IListSource ? Source.List : Source.DataSource;
        public bool Editable => OptionsBehavior.Editable && !OptionsBehavior.ReadOnly;
        internal override void SetGridControl(GridControl grid)
        {
            if (gridControl == grid) return;
            base.SetGridControl(grid);
            var g = grid.Grid;
            g.CurrentCellChanged += (s, e) => CheckFocusedRow();
            // Mono moves the current cell off a row that the list deletes onto the next row: after the last data row of an
            // editable view that is the new-item row, which starts a new item and leaves the deleted row's cell current, so
            // that the next rebind reports "Index was out of range". The view moves it first, to the row before, as the real grid does.
            Source.CurrencyManager.ListChanged += (s, e) =>
            {
                if (e.ListChangedType == ListChangedType.ItemDeleted && g.CurrentCell?.RowIndex == e.NewIndex && e.NewIndex + 1 == g.NewRowIndex)
                    FocusedRowHandle = e.NewIndex > 0 ? e.NewIndex - 1 : GridControl.InvalidRowHandle;
            };
            g.CellValueChanged += (s, e) => { if (!binding && e.RowIndex >= 0 && e.ColumnIndex >= 0) { rowDirty = true; OnCellValueChanged(new CellValueChangedEventArgs(e.RowIndex, ColumnOf(e.ColumnIndex), g.Rows[e.RowIndex].Cells[e.ColumnIndex].Value)); } };
            g.CurrentCellDirtyStateChanged += (s, e) =>
            {
                if (!g.IsCurrentCellDirty || g.CurrentCell == null) return;
                OnCellValueChanging(new CellValueChangedEventArgs(g.CurrentCell.RowIndex, ColumnOf(g.CurrentCell.ColumnIndex), g.CurrentCell.EditedFormattedValue));
                if (g.CurrentCell is DataGridViewCheckBoxCell || g.CurrentCell is DataGridViewComboBoxCell) g.CommitEdit(DataGridViewDataErrorContexts.Commit);
            };
            g.CellBeginEdit += (s, e) => { var ce = new CancelEventArgs(); OnShowingEditor(ce); e.Cancel = ce.Cancel; };
            g.CellValidating += (s, e) =>
            {
                if (binding || !g.IsCurrentCellDirty) return;
                var ve = new BaseContainerValidateEditorEventArgs(e.FormattedValue);
                OnValidatingEditor(ve);
                if (!ve.Valid || ve.Cancel) { e.Cancel = true; g.Rows[e.RowIndex].Cells[e.ColumnIndex].ErrorText = ve.ErrorText; }
            };
            g.RowValidating += (s, e) => { if (!binding && e.RowIndex >= 0) e.Cancel = !ValidateRowCore(e.RowIndex); };
            g.RowValidated += (s, e) =>
            {
                if (binding || !rowDirty || e.RowIndex < 0 || e.RowIndex >= g.Rows.Count) return;
                rowDirty = false;
                var row = g.Rows[e.RowIndex].DataBoundItem;
                if (row is IEditableObject eo) eo.EndEdit();
                OnRowUpdated(new RowObjectEventArgs(e.RowIndex, row));
            };
            g.UserAddedRow += (s, e) => { int h = e.Row.Index - 1; if (h >= 0) OnInitNewRow(h); };
            g.CellFormatting += (s, e) => { if (!binding) FormatCell(e); };
            g.CellPainting += (s, e) => { if (!binding && e.RowIndex >= 0 && e.ColumnIndex >= 0) PaintCell(e); };
            g.CellClick += (s, e) => { if (e.RowIndex >= 0) OnRowCellClick(e.RowIndex, e.ColumnIndex); };
            g.Sorted += (s, e) => OnEndSorting();
            g.ColumnWidthChanged += (s, e) => { var c = e.Column.Tag as GridColumn; if (!binding && c != null) { c.Width = e.Column.Width; OnColumnWidthChanged(new ColumnEventArgs(c)); } };
            g.ColumnDisplayIndexChanged += (s, e) => { if (binding) return; foreach (DataGridViewColumn dc in g.Columns) if (dc.Tag is GridColumn gc && dc.Visible) gc.VisibleIndexSilently(dc.DisplayIndex); if (e.Column.Tag is GridColumn c) OnColumnPositionChanged(c); };
            g.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) OnRightClick(e); };
        }
        // ---- binding ----
        internal override void Bind()
        {
            var g = Grid;
            if (g == null || updateCount > 0) return;
            binding = true;
            try
            {
                if (!ReferenceEquals(Source.DataSource, gridControl.DataSource) || Source.DataMember != (gridControl.DataMember ?? ""))
                {
                    Source.DataSource = gridControl.DataSource; Source.DataMember = gridControl.DataMember ?? "";
                    RaiseDataSourceChanged();
                }
                var props = Source.GetItemProperties(null);
                if (Columns.Count == 0 && OptionsBehavior.AutoPopulateColumns && gridControl.DataSource != null && dataSourceSet) PopulateColumnsCore(props);
                dataSourceSet = false;
                foreach (var c in Columns) { var p = props?.Find(c.FieldName, true); if (p != null) c.ColumnType = p.PropertyType; }
                var signature = string.Join("|", Columns.Select(c => $"{c.FieldName};{c.Caption};{c.Visible};{c.VisibleIndex};{c.Width};{c.ColumnEdit?.GetHashCode()};{c.OptionsColumn.AllowEdit};{c.OptionsColumn.ReadOnly};{c.ColumnType}"));
                if (signature != columnSignature || g.Columns.Count == 0)
                {
                    columnSignature = signature;
                    if (g.DataSource != null) g.DataSource = null;
                    g.Rows.Clear();
                    BuildGridColumns(g);
                }
                ApplyOptions(g);
                if (!ReferenceEquals(g.DataSource, Source)) g.DataSource = Source;
                ApplySortCore(); ApplyFilterCore();
            }
            finally { binding = false; }
            CheckFocusedRow();
            RaiseLayout();
        }
        protected virtual void ApplyOptions(DataGridView g)
        {
            g.ReadOnly = !Editable;
            g.MultiSelect = OptionsSelectionCore.MultiSelect;
            g.SelectionMode = Editable || OptionsSelectionCore.MultiSelectMode == GridMultiSelectMode.CellSelect ? DataGridViewSelectionMode.RowHeaderSelect : DataGridViewSelectionMode.FullRowSelect;
            g.EditMode = Editable ? DataGridViewEditMode.EditOnEnter : DataGridViewEditMode.EditProgrammatically;
            g.StandardTab = !OptionsNavigation.UseTabKey;
        }
        protected virtual ColumnViewOptionsSelection OptionsSelectionCore => null;
        void BuildGridColumns(DataGridView g)
        {
            g.Columns.Clear();
            foreach (var c in Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).Concat(Columns.Where(c => !c.Visible)))
            {
                DataGridViewColumn dc;
                var edit = c.ColumnEdit;
                if (edit is RepositoryItemCheckEdit ce) dc = new DataGridViewCheckBoxColumn { CellTemplate = new KeepCheckCell(), ThreeState = ce.AllowGrayed, TrueValue = ce.ValueChecked, FalseValue = ce.ValueUnchecked };
                else if (edit is RepositoryItemLookUpEditBase le && le.DataSource != null)
                    dc = new DataGridViewComboBoxColumn { CellTemplate = new KeepComboCell(), DataSource = le.GetList(), DisplayMember = le.DisplayMember, ValueMember = le.ValueMember, DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, FlatStyle = FlatStyle.Flat };
                else if (edit is RepositoryItemComboBox cb && !(edit is RepositoryItemImageComboBox)) { var cc = new DataGridViewComboBoxColumn { CellTemplate = new KeepComboCell(), DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, FlatStyle = FlatStyle.Flat }; foreach (var i in cb.Items) cc.Items.Add(i); dc = cc; }
                else if (edit == null && (c.ColumnType == typeof(bool) || c.ColumnType == typeof(bool?))) dc = new DataGridViewCheckBoxColumn { CellTemplate = new KeepCheckCell() };
                else if (edit == null && (c.ColumnType == typeof(byte[]) || typeof(Image).IsAssignableFrom(c.ColumnType))) dc = new DataGridViewImageColumn { ImageLayout = DataGridViewImageCellLayout.Zoom, CellTemplate = new PictureCell() };
                else dc = new DataGridViewTextBoxColumn { CellTemplate = new KeepTextCell() };
                dc.Name = string.IsNullOrEmpty(c.Name) ? c.FieldName : c.Name;
                dc.DataPropertyName = c.UnboundType == UnboundColumnType.Bound ? c.FieldName : "";
                dc.HeaderText = string.IsNullOrEmpty(c.Caption) ? c.FieldName : c.Caption;
                dc.Width = Math.Max(c.Width, 5);
                dc.Visible = c.Visible;
                dc.ReadOnly = !c.OptionsColumn.AllowEdit || c.OptionsColumn.ReadOnly || (edit?.ReadOnly ?? false);
                dc.SortMode = c.OptionsColumn.AllowSort ? DataGridViewColumnSortMode.Automatic : DataGridViewColumnSortMode.NotSortable;
                dc.Resizable = c.OptionsColumn.FixedWidth ? DataGridViewTriState.False : DataGridViewTriState.NotSet;
                dc.Frozen = false;
                dc.ToolTipText = c.ToolTip ?? "";
                if (c.AppearanceCell.TextOptions.HAlignment != HorzAlignment.Default) dc.DefaultCellStyle.Alignment = c.AppearanceCell.TextOptions.HAlignment == HorzAlignment.Far ? DataGridViewContentAlignment.MiddleRight : c.AppearanceCell.TextOptions.HAlignment == HorzAlignment.Center ? DataGridViewContentAlignment.MiddleCenter : DataGridViewContentAlignment.MiddleLeft;
                if (c.AppearanceCell.Options.UseBackColor) dc.DefaultCellStyle.BackColor = c.AppearanceCell.BackColor;
                if (c.AppearanceCell.Options.UseForeColor) dc.DefaultCellStyle.ForeColor = c.AppearanceCell.ForeColor;
                if (c.AppearanceCell.Options.UseFont) dc.DefaultCellStyle.Font = c.AppearanceCell.Font;
                dc.Tag = c; c.GridColumnObject = dc;
                g.Columns.Add(dc);
            }
        }
        internal void OnColumnsChanged() { if (!binding && gridControl != null && updateCount == 0) Bind(); }
        GridColumn ColumnOf(int columnIndex) => columnIndex >= 0 && Grid != null && columnIndex < Grid.Columns.Count ? Grid.Columns[columnIndex].Tag as GridColumn : null;
        public GridColumn GetColumn(object columnOrField) => columnOrField as GridColumn ?? Columns.ColumnByFieldName(Convert.ToString(columnOrField));
        void PopulateColumnsCore(PropertyDescriptorCollection props)
        {
            if (props == null) return;
            Columns.BeginUpdate();
            int i = 0;
            foreach (PropertyDescriptor p in props)
            {
                if (typeof(IList).IsAssignableFrom(p.PropertyType) && p.PropertyType != typeof(byte[])) continue;
                var c = new GridColumn { FieldName = p.Name, Caption = SplitCaption(p.DisplayName), Name = "col" + p.Name, ColumnType = p.PropertyType };
                c.VisibleIndexSilently(i++);
                Columns.Add(c);
            }
            Columns.EndUpdate();
        }
        static string SplitCaption(string name) => Regex.Replace(name ?? "", "(?<=[a-z0-9])(?=[A-Z])", " ");
        public void PopulateColumns() { Columns.Clear(); PopulateColumnsCore(Source.GetItemProperties(null) ?? (gridControl?.DataSource is object ds ? ListBindingHelper.GetListItemProperties(ds) : null)); Bind(); }
        public void PopulateColumns(object dataSource) { PopulateColumnsCore(ListBindingHelper.GetListItemProperties(dataSource)); Bind(); }
        // ---- rows ----
        public override int RowCount => Grid == null ? 0 : Math.Max(0, Grid.Rows.Count - (Grid.AllowUserToAddRows ? 1 : 0));
        public override int DataRowCount => RowCount;
        public bool IsDataRow(int rowHandle) => rowHandle >= 0 && rowHandle < RowCount;
        public bool IsValidRowHandle(int rowHandle) => IsDataRow(rowHandle) || rowHandle == GridControl.NewItemRowHandle;
        public bool IsNewItemRow(int rowHandle) => rowHandle == GridControl.NewItemRowHandle || Grid != null && Grid.AllowUserToAddRows && rowHandle == Grid.Rows.Count - 1;
        /// <summary>
        /// This stub never reports a group row, so the answer is false for every handle. DevExpress
        /// gives group rows negative handles and returns true for them.
        /// </summary>
        public bool IsGroupRow(int rowHandle) => false;
        public bool IsRowVisible(int rowHandle) => IsDataRow(rowHandle) && Grid.Rows[rowHandle].Visible;
        public object GetRow(int rowHandle) => IsDataRow(rowHandle) ? Grid.Rows[rowHandle].DataBoundItem : null;
        public DataRow GetDataRow(int rowHandle) => (GetRow(rowHandle) as DataRowView)?.Row;
        public object GetFocusedRow() => GetRow(FocusedRowHandle);
        public DataRow GetFocusedDataRow() => GetDataRow(FocusedRowHandle);
        public int GetDataSourceRowIndex(int rowHandle)
        {
            var row = GetRow(rowHandle);
            if (row is DataRowView drv) return drv.Row.Table.Rows.IndexOf(drv.Row);
            var list = Source.List; return row == null || list == null ? GridControl.InvalidRowHandle : list.IndexOf(row);
        }
        public int GetFocusedDataSourceRowIndex() => GetDataSourceRowIndex(FocusedRowHandle);
        public GridColumn GetVisibleColumn(int visibleIndex) { var v = VisibleColumns; return visibleIndex >= 0 && visibleIndex < v.Count ? v[visibleIndex] : null; }
        public void RefreshRow(int rowHandle) { if (IsDataRow(rowHandle)) Grid.InvalidateRow(rowHandle); }
        public void Focus() => Grid?.Focus();
        /// <summary>
        /// This stub has an empty body. In DevExpress the method clears the conditions entered in
        /// the auto filter row.
        /// </summary>
        public void ResetAutoFilterConditions() { }
        public int GetRowHandle(int dataSourceIndex)
        {
            for (int h = 0; h < RowCount; h++) if (GetDataSourceRowIndex(h) == dataSourceIndex) return h;
            return GridControl.InvalidRowHandle;
        }
        public int GetVisibleRowHandle(int visibleIndex) => IsDataRow(visibleIndex) ? visibleIndex : GridControl.InvalidRowHandle;
        public int GetVisibleIndex(int rowHandle) => IsDataRow(rowHandle) ? rowHandle : -1;
        public int GetNextVisibleRow(int rowHandle) => IsDataRow(rowHandle + 1) ? rowHandle + 1 : GridControl.InvalidRowHandle;
        public int GetPrevVisibleRow(int rowHandle) => IsDataRow(rowHandle - 1) ? rowHandle - 1 : GridControl.InvalidRowHandle;
        public int LocateByValue(string fieldName, object value) { for (int h = 0; h < RowCount; h++) if (RepositoryItemLookUpEditBase.KeyEquals(GetRowCellValue(h, fieldName), value)) return h; return GridControl.InvalidRowHandle; }
        public int LocateByValue(int startRowHandle, GridColumn column, object value) { for (int h = Math.Max(0, startRowHandle); h < RowCount; h++) if (RepositoryItemLookUpEditBase.KeyEquals(GetRowCellValue(h, column), value)) return h; return GridControl.InvalidRowHandle; }
        public object GetRowCellValue(int rowHandle, GridColumn column) => column == null ? null : GetCellValue(rowHandle, column, column.FieldName);
        public object GetRowCellValue(int rowHandle, string fieldName) => GetCellValue(rowHandle, Columns.ColumnByFieldName(fieldName), fieldName);
        object GetCellValue(int rowHandle, GridColumn column, string field)
        {
            var row = GetRow(rowHandle);
            if (row == null) return null;
            if (column != null && column.UnboundType != UnboundColumnType.Bound)
            {
                var e = new CustomColumnDataEventArgs(column, GetDataSourceRowIndex(rowHandle), row, true);
                OnCustomUnboundColumnData(e);
                return e.Value;
            }
            if (row is DataRowView drv) return drv.Row.Table.Columns.Contains(field) ? drv[field] : null;
            return RepositoryItemLookUpEditBase.GetFieldValue(row, field);
        }
        public void SetRowCellValue(int rowHandle, GridColumn column, object value) { if (column != null) SetCellValue(rowHandle, column, column.FieldName, value); }
        public void SetRowCellValue(int rowHandle, string fieldName, object value) => SetCellValue(rowHandle, Columns.ColumnByFieldName(fieldName), fieldName, value);
        void SetCellValue(int rowHandle, GridColumn column, string field, object value)
        {
            var row = GetRow(rowHandle);
            if (row == null) return;
            if (column != null && column.UnboundType != UnboundColumnType.Bound) { OnCustomUnboundColumnData(new CustomColumnDataEventArgs(column, GetDataSourceRowIndex(rowHandle), row, false) { Value = value }); }
            else if (row is DataRowView drv) drv[field] = value ?? DBNull.Value;
            else { var p = TypeDescriptor.GetProperties(row).Find(field, true); if (p == null || p.IsReadOnly) return; p.SetValue(row, value == DBNull.Value ? null : value); }
            rowDirty = true;
            Grid?.InvalidateRow(rowHandle);
            OnCellValueChanged(new CellValueChangedEventArgs(rowHandle, column, value));
        }
        public string GetRowCellDisplayText(int rowHandle, GridColumn column) => DisplayText(column, GetRowCellValue(rowHandle, column), rowHandle);
        public string GetRowCellDisplayText(int rowHandle, string fieldName) => GetRowCellDisplayText(rowHandle, Columns.ColumnByFieldName(fieldName));
        internal string DisplayText(GridColumn column, object value, int rowHandle)
        {
            string text;
            if (column?.ColumnEdit != null) text = column.ColumnEdit.GetDisplayText(value);
            else if (column != null && !string.IsNullOrEmpty(column.DisplayFormat.FormatString)) text = column.DisplayFormat.GetDisplayText(value);
            else text = value == null || value is DBNull ? "" : Convert.ToString(value);
            if (column != null && CustomColumnDisplayText != null) { var e = new CustomColumnDisplayTextEventArgs(column, value, text, rowHandle); CustomColumnDisplayText(this, e); text = e.DisplayText; }
            return text;
        }
        public object GetFocusedRowCellValue(GridColumn column) => GetRowCellValue(FocusedRowHandle, column);
        public object GetFocusedRowCellValue(string fieldName) => GetRowCellValue(FocusedRowHandle, fieldName);
        public string GetFocusedRowCellDisplayText(GridColumn column) => GetRowCellDisplayText(FocusedRowHandle, column);
        public string GetFocusedRowCellDisplayText(string fieldName) => GetRowCellDisplayText(FocusedRowHandle, fieldName);
        public void SetFocusedRowCellValue(GridColumn column, object value) => SetRowCellValue(FocusedRowHandle, column, value);
        public void SetFocusedRowCellValue(string fieldName, object value) => SetRowCellValue(FocusedRowHandle, fieldName, value);
        public object FocusedValue => Grid?.CurrentCell?.Value;
        public string GetFocusedDisplayText() => Grid?.CurrentCell?.FormattedValue as string ?? "";
        public object EditingValue { get => Grid?.CurrentCell?.EditedFormattedValue; set { if (Grid?.CurrentCell != null) Grid.CurrentCell.Value = value; } }
        // ---- focus and selection ----
        public int FocusedRowHandle
        {
            get { var c = Grid?.CurrentCell; if (c == null) return GridControl.InvalidRowHandle; return Grid.AllowUserToAddRows && c.RowIndex == Grid.Rows.Count - 1 ? GridControl.NewItemRowHandle : c.RowIndex; }
            set
            {
                var g = Grid; if (g == null) return;
                int r = value == GridControl.NewItemRowHandle && g.AllowUserToAddRows ? g.Rows.Count - 1 : value;
                if (r < 0 || r >= g.Rows.Count) { if (value == GridControl.InvalidRowHandle) try { g.CurrentCell = null; } catch (InvalidOperationException) { } return; }
                var col = g.CurrentCell?.ColumnIndex ?? g.Columns.Cast<DataGridViewColumn>().Where(x => x.Visible).Select(x => x.Index).DefaultIfEmpty(-1).First();
                if (col < 0 || !g.Columns[col].Visible || !g.Rows[r].Visible) return;
                try { g.CurrentCell = g.Rows[r].Cells[col]; if (!g.MultiSelect) { g.ClearSelection(); g.Rows[r].Selected = true; } } catch (InvalidOperationException) { }
                CheckFocusedRow();
            }
        }
        public GridColumn FocusedColumn
        {
            get => ColumnOf(Grid?.CurrentCell?.ColumnIndex ?? -1);
            set { var g = Grid; if (g == null || value?.GridColumnObject == null || g.CurrentCell == null || !value.GridColumnObject.Visible) return; try { g.CurrentCell = g.Rows[g.CurrentCell.RowIndex].Cells[value.GridColumnObject.Index]; } catch (InvalidOperationException) { } }
        }
        void CheckFocusedRow()
        {
            if (binding) return;
            int h = FocusedRowHandle;
            // The DataGridView drops its current cell for a moment while it rebinds or refilters; that is not a focus change.
            if (h == GridControl.InvalidRowHandle && RowCount > 0) return;
            if (h != lastFocused) { int prev = lastFocused; lastFocused = h; OnFocusedRowChanged(new FocusedRowChangedEventArgs(prev, h)); }
            var c = FocusedColumn;
            if (c != lastFocusedColumn) { var prev = lastFocusedColumn; lastFocusedColumn = c; FocusedColumnChanged?.Invoke(this, new FocusedColumnChangedEventArgs(prev, c)); }
        }
        public void MoveFirst() => FocusedRowHandle = 0;
        public void MoveLast() => FocusedRowHandle = RowCount - 1;
        public void MoveNext() => FocusedRowHandle = Math.Min(RowCount - 1, FocusedRowHandle + 1);
        public void MovePrev() => FocusedRowHandle = Math.Max(0, FocusedRowHandle - 1);
        public void MakeRowVisible(int rowHandle) { if (IsDataRow(rowHandle) && Grid.Rows[rowHandle].Visible) try { if (rowHandle < Grid.FirstDisplayedScrollingRowIndex || rowHandle >= Grid.FirstDisplayedScrollingRowIndex + Grid.DisplayedRowCount(false)) Grid.FirstDisplayedScrollingRowIndex = rowHandle; } catch (InvalidOperationException) { } }
        /// <summary>
        /// The stub ignores the invalidate argument and only scrolls. In DevExpress the flag also
        /// controls whether the view is redrawn.
        /// </summary>
        public void MakeRowVisible(int rowHandle, bool invalidate) => MakeRowVisible(rowHandle);
        public void SelectRow(int rowHandle) { if (IsDataRow(rowHandle)) Grid.Rows[rowHandle].Selected = true; }
        public void UnselectRow(int rowHandle) { if (IsDataRow(rowHandle)) Grid.Rows[rowHandle].Selected = false; }
        public void SelectRows(int start, int end) => SelectRange(start, end);
        public void SelectRange(int start, int end) { for (int h = Math.Min(start, end); h <= Math.Max(start, end); h++) SelectRow(h); }
        public void ClearSelection() => Grid?.ClearSelection();
        public void SelectAll() => Grid?.SelectAll();
        public bool IsRowSelected(int rowHandle) => IsDataRow(rowHandle) && (Grid.Rows[rowHandle].Selected || Grid.Rows[rowHandle].Cells.Cast<DataGridViewCell>().Any(c => c.Selected));
        public int[] GetSelectedRows()
        {
            if (Grid == null) return new int[0];
            var rows = Enumerable.Range(0, RowCount).Where(IsRowSelected).ToArray();
            return rows.Length > 0 || FocusedRowHandle < 0 ? rows : new[] { FocusedRowHandle };
        }
        public int SelectedRowsCount => GetSelectedRows().Length;
        // ---- editing ----
        public void AddNewRow()
        {
            var g = Grid; if (g == null) return;
            var item = Source.AddNew();
            int h = -1; for (int i = 0; i < RowCount; i++) if (ReferenceEquals(g.Rows[i].DataBoundItem, item) || g.Rows[i].DataBoundItem is DataRowView a && item is DataRowView b && a.Row == b.Row) { h = i; break; }
            if (h < 0) h = RowCount - 1;
            FocusedRowHandle = h; rowDirty = true;
            OnInitNewRow(h);
        }
        public void DeleteRow(int rowHandle)
        {
            var row = GetRow(rowHandle);
            if (row is DataRowView drv) drv.Delete(); else if (row != null) Source.Remove(row);
        }
        public void DeleteSelectedRows() { foreach (var h in GetSelectedRows().OrderByDescending(x => x)) DeleteRow(h); }
        public bool PostEditor() { var g = Grid; if (g == null || !g.IsCurrentCellInEditMode) return true; return g.EndEdit(); }
        public void CloseEditor() => PostEditor();
        public void ShowEditor() => Grid?.BeginEdit(true);
        public void HideEditor() => Grid?.CancelEdit();
        public bool IsEditing => Grid?.IsCurrentCellInEditMode ?? false;
        public bool UpdateCurrentRow() { PostEditor(); int h = FocusedRowHandle; if (!IsDataRow(h)) return true; if (!ValidateRowCore(h)) return false; if (GetRow(h) is IEditableObject eo) eo.EndEdit(); if (rowDirty) { rowDirty = false; OnRowUpdated(new RowObjectEventArgs(h, GetRow(h))); } return true; }
        public void CancelUpdateCurrentRow() { Grid?.CancelEdit(); Source.CancelEdit(); rowDirty = false; }
        public bool IsCurrentRowDirty => rowDirty;
        bool ValidateRowCore(int rowHandle)
        {
            if (!rowDirty || !IsDataRow(rowHandle)) return true;
            var e = new ValidateRowEventArgs(rowHandle, GetRow(rowHandle));
            OnValidateRow(e);
            if (e.Valid) { Grid.Rows[rowHandle].ErrorText = ""; return true; }
            var ie = new InvalidRowExceptionEventArgs(rowHandle, e.Row, e.ErrorText);
            OnInvalidRowException(ie);
            if (ie.ExceptionMode == ExceptionMode.NoAction) return false;
            if (ie.ExceptionMode == ExceptionMode.Ignore) { CancelUpdateCurrentRow(); return true; }
            var text = string.IsNullOrEmpty(ie.ErrorText) ? "Invalid value" : ie.ErrorText;
            Grid.Rows[rowHandle].ErrorText = text;
            if (MessageBox.Show(gridControl, text + Environment.NewLine + Environment.NewLine + "Do you want to correct the value?", ie.WindowCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Error) == DialogResult.Yes) return false;
            CancelUpdateCurrentRow(); Grid.Rows[rowHandle].ErrorText = ""; return true;
        }
        public void SetColumnError(GridColumn column, string errorText) => SetColumnError(column, errorText, XtraEditors.DXErrorProvider.ErrorType.Default);
        public void SetColumnError(GridColumn column, string errorText, XtraEditors.DXErrorProvider.ErrorType type)
        {
            int h = FocusedRowHandle; if (!IsDataRow(h)) return;
            if (column?.GridColumnObject != null && column.GridColumnObject.Index >= 0) Grid.Rows[h].Cells[column.GridColumnObject.Index].ErrorText = errorText ?? "";
            else Grid.Rows[h].ErrorText = errorText ?? "";
        }
        public string GetColumnError(GridColumn column) { int h = FocusedRowHandle; if (!IsDataRow(h)) return ""; return column?.GridColumnObject != null ? Grid.Rows[h].Cells[column.GridColumnObject.Index].ErrorText : Grid.Rows[h].ErrorText; }
        public void ClearColumnErrors() { int h = FocusedRowHandle; if (!IsDataRow(h)) return; Grid.Rows[h].ErrorText = ""; foreach (DataGridViewCell c in Grid.Rows[h].Cells) c.ErrorText = ""; }
        public bool HasColumnErrors { get { int h = FocusedRowHandle; return IsDataRow(h) && (Grid.Rows[h].ErrorText.Length > 0 || Grid.Rows[h].Cells.Cast<DataGridViewCell>().Any(c => c.ErrorText.Length > 0)); } }
        // ---- sorting and filtering ----
        public void ClearSorting() { foreach (var c in Columns) c.SortOrder = ColumnSortOrder.None; SortInfo.Clear(); }
        internal void ApplySort() { if (!binding) ApplySortCore(); }
        void ApplySortCore()
        {
            var cols = Columns.Where(c => c.GroupIndex >= 0).OrderBy(c => c.GroupIndex).Concat(SortInfo.Select(s => s.Column)).Concat(Columns.Where(c => c.SortOrder != ColumnSortOrder.None)).Distinct().Where(c => c != null && c.UnboundType == UnboundColumnType.Bound).ToList();
            if (!Source.SupportsSorting) return;
            try { Source.Sort = string.Join(", ", cols.Select(c => "[" + c.FieldName + "]" + (c.SortOrder == ColumnSortOrder.Descending ? " DESC" : " ASC"))); } catch (Exception) { }
        }
        public List<GridColumn> SortedColumns => Columns.Where(c => c.SortOrder != ColumnSortOrder.None).ToList();
        public string ActiveFilterString
        {
            get => filter;
            set { filter = value ?? ""; if (!binding) ApplyFilterCore(); OnColumnFilterChanged(); }
        }
        public bool ActiveFilterEnabled { get => filterEnabled; set { filterEnabled = value; ApplyFilterCore(); } }
        /// <summary>
        /// The stub keeps the criteria as a string, and the getter returns that string. DevExpress
        /// returns a CriteriaOperator object here.
        /// </summary>
        public object ActiveFilterCriteria { get => filter; set => ActiveFilterString = Convert.ToString(value); }
        public void ClearColumnsFilter() => ActiveFilterString = "";
        public void ApplyFindFilter(string text) { FindFilterText = text ?? ""; ApplyFilterCore(); }
        public void ShowFindPanel() { OptionsFind.AlwaysVisible = true; }
        public void HideFindPanel() { FindFilterText = ""; ApplyFilterCore(); }
        void ApplyFilterCore()
        {
            var parts = new List<string>();
            if (filterEnabled && !string.IsNullOrWhiteSpace(filter)) parts.Add("(" + DevExpress.Data.Filtering.CriteriaToWhereClauseHelper.GetDataSetWhere(filter) + ")");
            if (!string.IsNullOrWhiteSpace(FindFilterText))
            {
                var t = FindFilterText.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]");
                var cols = Columns.Where(c => c.Visible && c.UnboundType == UnboundColumnType.Bound).Select(c => $"CONVERT([{c.FieldName}], 'System.String') LIKE '%{t}%'").ToList();
                if (cols.Count > 0) parts.Add("(" + string.Join(" OR ", cols) + ")");
            }
            if (Source.SupportsFiltering) { try { Source.Filter = string.Join(" AND ", parts); } catch (Exception) { try { Source.Filter = ""; } catch (Exception) { } } }
            ApplyRowFilterEvent();
        }
        void ApplyRowFilterEvent()
        {
            var g = Grid; if (g == null || CustomRowFilter == null) return;
            var cm = (CurrencyManager)gridControl.BindingContext?[Source];
            cm?.SuspendBinding();
            for (int h = 0; h < RowCount; h++) { var e = new RowFilterEventArgs(GetDataSourceRowIndex(h)); CustomRowFilter(this, e); if (e.Handled) try { g.Rows[h].Visible = e.Visible; } catch (InvalidOperationException) { } }
            cm?.ResumeBinding();
        }
        // ---- cell formatting ----
        void FormatCell(DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || e.RowIndex >= RowCount) return;
            var column = ColumnOf(e.ColumnIndex);
            if (column != null && column.UnboundType != UnboundColumnType.Bound) e.Value = GetRowCellValue(e.RowIndex, column);
            if (column != null && !(Grid.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) && !(Grid.Columns[e.ColumnIndex] is DataGridViewImageColumn) && !(Grid.Columns[e.ColumnIndex] is DataGridViewComboBoxColumn) &&
                (column.ColumnEdit != null || !string.IsNullOrEmpty(column.DisplayFormat.FormatString) || CustomColumnDisplayText != null))
            { e.Value = DisplayText(column, e.Value, e.RowIndex); e.FormattingApplied = true; }
            var app = new AppearanceObject();
            foreach (var fc in FormatConditions)
                if ((fc.ApplyToRow || fc.Column == column) && fc.Column != null && fc.Matches(GetRowCellValue(e.RowIndex, fc.Column))) Copy(fc.Appearance, app);
            RaiseRowStyles(e.RowIndex, column, app);
            if (app.Options.UseBackColor) e.CellStyle.BackColor = app.BackColor;
            if (app.Options.UseForeColor) e.CellStyle.ForeColor = app.ForeColor;
            if (app.Options.UseFont && app.Font != null) e.CellStyle.Font = app.Font;
        }
        internal static void Copy(AppearanceObject from, AppearanceObject to)
        {
            if (from.Options.UseBackColor) to.BackColor = from.BackColor;
            if (from.Options.UseForeColor) to.ForeColor = from.ForeColor;
            if (from.Options.UseFont && from.Font != null) to.Font = from.Font;
        }
        protected virtual void RaiseRowStyles(int rowHandle, GridColumn column, AppearanceObject appearance) { }
        protected virtual void PaintCell(DataGridViewCellPaintingEventArgs e) { }
        protected virtual void OnRowCellClick(int rowIndex, int columnIndex) { }
        protected virtual void OnRightClick(MouseEventArgs e) { }
        protected GridColumn ColumnAt(int columnIndex) => ColumnOf(columnIndex);
        // ---- layout ----
        public void BestFitColumns() { var g = Grid; if (g == null) return; binding = true; g.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells); foreach (DataGridViewColumn dc in g.Columns) if (dc.Tag is GridColumn c) c.WidthSilently(dc.Width); binding = false; }
        public void BestFitColumns(bool fast) => BestFitColumns();
        internal void BestFitColumn(GridColumn c) { if (c.GridColumnObject != null && Grid != null) { Grid.AutoResizeColumn(c.GridColumnObject.Index, DataGridViewAutoSizeColumnMode.AllCells); c.WidthSilently(c.GridColumnObject.Width); } }
        public List<GridColumn> VisibleColumns => Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();
        public override void SaveLayoutToXml(string path) { using (var f = File.Create(path)) SaveLayoutToStream(f); }
        public override void SaveLayoutToStream(Stream stream) => SaveLayoutToStream(stream, OptionsLayout);
        // The layout carries the version of the options given.
        public override void SaveLayoutToStream(Stream stream, OptionsLayoutBase options)
        {
            // The stub writes its own small XML schema: the filter and, per column, the name,
            // field name, visible index, width, sort order and group index. That file cannot be
            // read by DevExpress, which uses its own layout serializer format and stores far more
            // of the view.
            var x = new XElement("Layout", new XAttribute("Version", (options ?? OptionsLayout).LayoutVersion ?? ""), new XAttribute("Filter", filter),
                Columns.Select(c => new XElement("Column", new XAttribute("Name", c.Name ?? ""), new XAttribute("FieldName", c.FieldName ?? ""), new XAttribute("VisibleIndex", c.VisibleIndex), new XAttribute("Width", c.Width), new XAttribute("SortOrder", c.SortOrder), new XAttribute("GroupIndex", c.GroupIndex))));
            x.Save(stream);
        }
        public override void RestoreLayoutFromXml(string path) { if (File.Exists(path)) using (var f = File.OpenRead(path)) RestoreLayoutFromStream(f); }
        public override void RestoreLayoutFromStream(Stream stream)
        {
            XElement x; try { x = XElement.Load(stream); } catch (System.Xml.XmlException) { return; }
            var e = new LayoutAllowEventArgs((string)x.Attribute("Version") ?? "");
            OnBeforeLoadLayout(e);
            if (!e.Allow) return;
            BeginUpdate();
            foreach (var cx in x.Elements("Column"))
            {
                var c = Columns.FirstOrDefault(k => k.Name == (string)cx.Attribute("Name") && !string.IsNullOrEmpty(k.Name)) ?? Columns.ColumnByFieldName((string)cx.Attribute("FieldName"));
                if (c == null) continue;
                c.VisibleIndex = (int)cx.Attribute("VisibleIndex"); c.Width = (int)cx.Attribute("Width");
                c.SortOrder = (ColumnSortOrder)Enum.Parse(typeof(ColumnSortOrder), (string)cx.Attribute("SortOrder")); c.GroupIndex = (int)cx.Attribute("GroupIndex");
            }
            filter = (string)x.Attribute("Filter") ?? "";
            EndUpdate();
            OnLayoutRestored();
        }
        public void CopyToClipboard()
        {
            var g = Grid; if (g == null) return;
            g.ClipboardCopyMode = OptionsClipboard.CopyColumnHeaders == DefaultBoolean.False ? DataGridViewClipboardCopyMode.EnableWithoutHeaderText : DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText;
            var content = g.GetClipboardContent(); if (content != null) Clipboard.SetDataObject(content);
        }
        public GridHitInfo CalcHitInfo(Point point)
        {
            var hi = new GridHitInfo();
            var g = Grid; if (g == null) return hi;
            var p = new Point(point.X - g.Left, point.Y - g.Top);
            var ht = g.HitTest(p.X, p.Y);
            hi.HitPoint = point;
            if (ht.Type == DataGridViewHitTestType.Cell || ht.Type == DataGridViewHitTestType.RowHeader)
            {
                hi.RowHandle = Grid.AllowUserToAddRows && ht.RowIndex == g.Rows.Count - 1 ? GridControl.NewItemRowHandle : ht.RowIndex;
                hi.Column = ColumnOf(ht.ColumnIndex);
                hi.HitTest = ht.Type == DataGridViewHitTestType.Cell ? GridHitTest.RowCell : GridHitTest.RowIndicator;
            }
            else if (ht.Type == DataGridViewHitTestType.ColumnHeader) { hi.Column = ColumnOf(ht.ColumnIndex); hi.HitTest = GridHitTest.Column; }
            else hi.HitTest = GridHitTest.EmptyRow;
            hi.View = this as GridView;
            return hi;
        }
        // ---- export and print ----
        internal List<GridColumn> ExportColumns => VisibleColumns;
        internal IEnumerable<string[]> ExportRows() { for (int h = 0; h < RowCount; h++) if (Grid.Rows[h].Visible) yield return ExportColumns.Select(c => GetRowCellDisplayText(h, c)).ToArray(); }
        internal string[] ExportHeader => ExportColumns.Select(c => string.IsNullOrEmpty(c.Caption) ? c.FieldName : c.Caption).ToArray();
        public override void ExportToCsv(string path) => TableExport.Csv(path, ExportHeader, ExportRows(), ",");
        public override void ExportToText(string path) => TableExport.Csv(path, ExportHeader, ExportRows(), "\t");
        public override void ExportToHtml(string path) => TableExport.Html(path, ViewCaption, ExportHeader, ExportRows());
        /// <summary>
        /// The stub writes the same HTML table as ExportToHtml under the .xls name. DevExpress
        /// writes a binary Excel workbook here.
        /// </summary>
        public override void ExportToXls(string path) => TableExport.Html(path, ViewCaption, ExportHeader, ExportRows());
        public override void ExportToXlsx(string path) { using (var f = File.Create(path)) ExportToXlsx(f); }
        public override void ExportToXlsx(Stream stream) => TableExport.Xlsx(stream, ExportHeader, ExportRows());
        public override void ExportToPdf(string path) => TableExport.Pdf(path, ViewCaption, ExportHeader, ExportRows());
        public override void ShowPrintPreview() => TableExport.Preview(gridControl, ViewCaption, ExportHeader, ExportRows().ToList(), false);
        public override void Print() => TableExport.Preview(gridControl, ViewCaption, ExportHeader, ExportRows().ToList(), true);
        // ---- events ----
        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event FocusedColumnChangedEventHandler FocusedColumnChanged;
        public event CellValueChangedEventHandler CellValueChanged;
        public event CellValueChangedEventHandler CellValueChanging;
        public event ValidateRowEventHandler ValidateRow;
        public event InvalidRowExceptionEventHandler InvalidRowException;
        public event RowObjectEventHandler RowUpdated;
        public event InitNewRowEventHandler InitNewRow;
        public event CustomColumnDisplayTextEventHandler CustomColumnDisplayText;
        public event CustomColumnDataEventHandler CustomUnboundColumnData;
        public event CustomColumnSortEventHandler CustomColumnSort;
        public event RowFilterEventHandler CustomRowFilter;
        public event CancelEventHandler ShowingEditor;
        public event EventHandler ShownEditor;
        public event BaseContainerValidateEditorEventHandler ValidatingEditor;
        public event EventHandler ColumnFilterChanged;
        public event EventHandler EndSorting;
        public event EventHandler ColumnPositionChanged;
        public event ColumnEventHandler ColumnWidthChanged;
        public event LayoutAllowEventHandler BeforeLoadLayout;
        public event EventHandler LayoutUpgrade;
        public event EventHandler SelectionChanged;
        protected virtual void OnFocusedRowChanged(FocusedRowChangedEventArgs e) => FocusedRowChanged?.Invoke(this, e);
        protected virtual void OnCellValueChanged(CellValueChangedEventArgs e) => CellValueChanged?.Invoke(this, e);
        protected virtual void OnCellValueChanging(CellValueChangedEventArgs e) => CellValueChanging?.Invoke(this, e);
        protected virtual void OnValidateRow(ValidateRowEventArgs e) => ValidateRow?.Invoke(this, e);
        protected virtual void OnInvalidRowException(InvalidRowExceptionEventArgs e) => InvalidRowException?.Invoke(this, e);
        protected virtual void OnRowUpdated(RowObjectEventArgs e) => RowUpdated?.Invoke(this, e);
        protected virtual void OnInitNewRow(int rowHandle) { rowDirty = true; InitNewRow?.Invoke(this, new InitNewRowEventArgs(rowHandle)); }
        protected virtual void OnCustomUnboundColumnData(CustomColumnDataEventArgs e) => CustomUnboundColumnData?.Invoke(this, e);
        protected virtual void OnShowingEditor(CancelEventArgs e) { ShowingEditor?.Invoke(this, e); if (!e.Cancel) ShownEditor?.Invoke(this, EventArgs.Empty); }
        protected virtual void OnValidatingEditor(BaseContainerValidateEditorEventArgs e) => ValidatingEditor?.Invoke(this, e);
        protected virtual void OnColumnFilterChanged() => ColumnFilterChanged?.Invoke(this, EventArgs.Empty);
        protected virtual void OnEndSorting() => EndSorting?.Invoke(this, EventArgs.Empty);
        protected virtual void OnColumnPositionChanged(GridColumn column) => ColumnPositionChanged?.Invoke(column, EventArgs.Empty);
        protected virtual void OnColumnWidthChanged(ColumnEventArgs e) => ColumnWidthChanged?.Invoke(this, e);
        protected virtual void OnBeforeLoadLayout(LayoutAllowEventArgs e) => BeforeLoadLayout?.Invoke(this, e);
        /// <summary>
        /// The stub raises LayoutUpgrade after every restore. DevExpress raises it only when the
        /// restored layout's version differs from the current LayoutVersion.
        /// </summary>
        protected virtual void OnLayoutRestored() => LayoutUpgrade?.Invoke(this, EventArgs.Empty);
        internal bool HasCustomColumnSort => CustomColumnSort != null;
    }
}

namespace DevExpress.Utils
{
    public class LayoutAllowEventArgs : EventArgs
    {
        public LayoutAllowEventArgs(string previousVersion) { PreviousVersion = previousVersion; }
        public bool Allow { get; set; } = true;
        public string PreviousVersion { get; }
    }
    public delegate void LayoutAllowEventHandler(object sender, LayoutAllowEventArgs e);

    // Mono's DataGridView writes the editor's value back into the bound row whenever an edit ends, changed or not
    // (EditOnEnter puts every visited cell in edit), and a DataRow given any value, even its own, turns Modified.
    // These cells skip that write when the user did not change the cell, so a visit leaves the row Unchanged.
    static class KeepUnchanged
    {
        // Mono leaves IsCurrentCellDirty false while the user types, so the test is on the value itself.
        internal static bool Skip(DataGridViewCell cell, object oldValue, object value) => cell.DataGridView != null && (Equals(oldValue, value) || oldValue is DBNull && value == null);
    }
    class KeepTextCell : DataGridViewTextBoxCell
    {
        protected override bool SetValue(int rowIndex, object value) => !KeepUnchanged.Skip(this, GetValue(rowIndex), value) && base.SetValue(rowIndex, value);
    }
    class KeepCheckCell : DataGridViewCheckBoxCell
    {
        protected override bool SetValue(int rowIndex, object value) => !KeepUnchanged.Skip(this, GetValue(rowIndex), value) && base.SetValue(rowIndex, value);
    }
    class KeepComboCell : DataGridViewComboBoxCell
    {
        protected override bool SetValue(int rowIndex, object value) => !KeepUnchanged.Skip(this, GetValue(rowIndex), value) && base.SetValue(rowIndex, value);
    }

    // A picture cell: bytes that are no image (a row version, say) show blank, as a picture editor does.
    class PictureCell : DataGridViewImageCell
    {
        protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle, TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
        {
            try { return base.GetFormattedValue(value, rowIndex, ref cellStyle, valueTypeConverter, formattedValueTypeConverter, context); }
            catch (ArgumentException) { return null; }
        }
    }
}
