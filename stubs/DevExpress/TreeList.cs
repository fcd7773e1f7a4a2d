// Stand-in for DevExpress XtraTreeList: a TreeView whose node text shows the values of the visible columns; nodes come from AppendNode or from DataSource/KeyFieldName/ParentFieldName.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListOptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowMoveToCustomizationForm { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowFocus { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool FixedWidth { get; set; }
    }
    public class TreeListColumn
    {
        int visibleIndex = -1;
        public string Name { get; set; } = "";
        public string FieldName { get; set; } = "";
        public string Caption { get; set; } = "";
        public bool Visible { get; set; }
        /// <summary>
        /// Only VisibleIndex keeps Visible in step. Setting Visible to true directly leaves
        /// VisibleIndex at -1, whereas the library also gives the column a visible position.
        /// Changing Visible, VisibleIndex or Caption does not refresh node texts in this stub,
        /// because only changes to the collection call RefreshTexts.
        /// </summary>
        public int VisibleIndex { get => visibleIndex; set { visibleIndex = value; Visible = value >= 0; } }
        /// <summary>
        /// Width and MinWidth are only stored. Node text is the column values joined by three
        /// spaces, so no column widths are drawn.
        /// </summary>
        public int Width { get; set; } = 75;
        public int MinWidth { get; set; }
        public int AbsoluteIndex { get; internal set; }
        public object Tag { get; set; }
        public TreeListOptionsColumn OptionsColumn { get; } = new TreeListOptionsColumn();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public FormatInfo Format { get; } = new FormatInfo();
        public RepositoryItem ColumnEdit { get; set; }
        public DevExpress.Data.ColumnSortOrder SortOrder { get; set; }
        public DevExpress.Data.UnboundColumnType UnboundType { get; set; }
        public Type ColumnType { get; internal set; } = typeof(object);
        public TreeList TreeList { get; internal set; }
        /// <summary>
        /// Empty in this stub. In the library, BestFit resizes the column to fit its contents.
        /// </summary>
        public void BestFit() { }
    }
    public class TreeListColumnCollection : XtraEditors.Controls.DXCollection<TreeListColumn>
    {
        readonly TreeList owner;
        internal TreeListColumnCollection(TreeList owner) { this.owner = owner; }
        protected override void OnChanged() { for (int i = 0; i < Count; i++) { this[i].AbsoluteIndex = i; this[i].TreeList = owner; } owner?.RefreshTexts(); }
        public void AddRange(TreeListColumn[] columns) { foreach (var c in columns) Add(c); }
        public TreeListColumn Add() { var c = new TreeListColumn(); Add(c); return c; }
        public TreeListColumn AddField(string fieldName) { var c = new TreeListColumn { FieldName = fieldName, Caption = fieldName }; Add(c); return c; }
        public TreeListColumn ColumnByFieldName(string fieldName) => this.FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase));
        public TreeListColumn ColumnByName(string name) => this.FirstOrDefault(c => c.Name == name);
        public TreeListColumn this[string fieldName] => ColumnByFieldName(fieldName) ?? ColumnByName(fieldName);
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListNode
    {
        internal readonly TreeNode View = new TreeNode();
        internal readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        internal object DataRecord;
        public TreeListNode(TreeList treeList, TreeListNode parent) { TreeList = treeList; ParentNode = parent; Nodes = new TreeListNodes(treeList, this); View.Tag = this; }
        public TreeList TreeList { get; }
        public TreeListNode ParentNode { get; }
        public TreeListNodes Nodes { get; }
        public object Tag { get; set; }
        public int Id { get; internal set; }
        public int Level => ParentNode == null ? 0 : ParentNode.Level + 1;
        public bool HasChildren => Nodes.Count > 0;
        public bool Expanded { get => View.IsExpanded; set { if (value) View.Expand(); else View.Collapse(); } }
        /// <summary>
        /// Only stored in this stub. The node stays in the TreeView, unlike the library, where a
        /// node whose Visible is false is hidden.
        /// </summary>
        public bool Visible { get; set; } = true;
        public bool Checked { get => View.Checked; set => View.Checked = value; }
        /// <summary>
        /// Only two states exist here: Indeterminate reads back as Unchecked. The library keeps a
        /// three-state check state.
        /// </summary>
        public CheckState CheckState { get => View.Checked ? CheckState.Checked : CheckState.Unchecked; set => View.Checked = value == CheckState.Checked; }
        public int ImageIndex { get => View.ImageIndex; set => View.ImageIndex = value; }
        public int SelectImageIndex { get => View.SelectedImageIndex; set => View.SelectedImageIndex = value; }
        /// <summary>
        /// Stored but never drawn, unlike the library, which shows the state image.
        /// </summary>
        public int StateImageIndex { get; set; } = -1;
        /// <summary>
        /// Selected is the same as Focused in this stub, so at most one node counts as selected.
        /// The library tracks multi-selection separately from focus.
        /// </summary>
        public bool Selected => TreeList?.FocusedNode == this;
        public bool Focused => TreeList?.FocusedNode == this;
        public TreeListNode FirstNode => Nodes.Count > 0 ? Nodes[0] : null;
        public TreeListNode NextNode { get { var list = ParentNode?.Nodes ?? TreeList?.Nodes; if (list == null) return null; int i = list.IndexOf(this); return i >= 0 && i + 1 < list.Count ? list[i + 1] : null; } }
        public object GetValue(object column)
        {
            var field = column is TreeListColumn c ? c.FieldName : column is int i ? TreeList.Columns[i].FieldName : Convert.ToString(column);
            if (DataRecord != null)
            {
                if (DataRecord is DataRowView drv) return drv.Row.Table.Columns.Contains(field) ? drv[field] : null;
                if (DataRecord is DataRow dr) return dr.Table.Columns.Contains(field) ? dr[field] : null;
                var p = TypeDescriptor.GetProperties(DataRecord).Find(field, true); if (p != null) return p.GetValue(DataRecord);
            }
            return Values.TryGetValue(field, out var v) ? v : null;
        }
        public void SetValue(object column, object value)
        {
            var field = column is TreeListColumn c ? c.FieldName : column is int i ? TreeList.Columns[i].FieldName : Convert.ToString(column);
            if (DataRecord is DataRowView drv && drv.Row.Table.Columns.Contains(field)) drv[field] = value ?? DBNull.Value;
            else if (DataRecord is DataRow dr && dr.Table.Columns.Contains(field)) dr[field] = value ?? DBNull.Value;
            else Values[field] = value;
            TreeList?.RefreshNode(this);
        }
        public string GetDisplayText(object column)
        {
            var col = column as TreeListColumn ?? TreeList?.Columns[Convert.ToString(column)];
            var v = GetValue(column);
            return col?.ColumnEdit != null ? col.ColumnEdit.GetDisplayText(v) : col != null && !string.IsNullOrEmpty(col.Format.FormatString) ? col.Format.GetDisplayText(v) : v == null || v is DBNull ? "" : Convert.ToString(v);
        }
        public object this[object column] { get => GetValue(column); set => SetValue(column, value); }
        public void Remove() => (ParentNode?.Nodes ?? TreeList.Nodes).Remove(this);
        public void ExpandAll() => View.ExpandAll();
        public void Collapse() => View.Collapse();
        public override string ToString() => View.Text;
    }

    public class TreeListNodes : IEnumerable<TreeListNode>
    {
        readonly List<TreeListNode> items = new List<TreeListNode>();
        readonly TreeListNode owner;
        internal TreeListNodes(TreeList treeList, TreeListNode owner) { TreeList = treeList; this.owner = owner; }
        public TreeList TreeList { get; }
        public TreeListNode ParentNode => owner;
        public int Count => items.Count;
        public TreeListNode this[int index] => items[index];
        public TreeListNode FirstNode => items.FirstOrDefault();
        public TreeListNode LastNode => items.LastOrDefault();
        public int IndexOf(TreeListNode node) => items.IndexOf(node);
        internal void AddNode(TreeListNode node) { items.Add(node); (owner?.View.Nodes ?? TreeList.View.Nodes).Add(node.View); }
        public TreeListNode Add(object[] values) { return TreeList.AppendNode(values, owner); }
        public void Remove(TreeListNode node) { items.Remove(node); node.View.Remove(); }
        public void Clear() { items.Clear(); (owner?.View.Nodes ?? TreeList.View.Nodes).Clear(); }
        public IEnumerator<TreeListNode> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class TreeListNodesIterator
    {
        readonly TreeList tree;
        internal TreeListNodesIterator(TreeList tree) { this.tree = tree; }
        public IEnumerable<TreeListNode> All => Walk(tree.Nodes);
        static IEnumerable<TreeListNode> Walk(TreeListNodes nodes) { foreach (var n in nodes) { yield return n; foreach (var c in Walk(n.Nodes)) yield return c; } }
        public void DoOperation(Operations.TreeListOperation op) { foreach (var n in All.ToList()) op.Execute(n); }
        public void DoOperation(Action<TreeListNode> op) { foreach (var n in All.ToList()) op(n); }
    }
}

namespace DevExpress.XtraTreeList.Nodes.Operations
{
    public abstract class TreeListOperation { public abstract void Execute(TreeListNode node); }
}

namespace DevExpress.XtraTreeList.StyleFormatConditions
{
    public class StyleFormatCondition
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public bool ApplyToRow { get; set; }
        public TreeListColumn Column { get; set; }
        public XtraGrid.FormatConditionEnum Condition { get; set; }
        public bool Enabled { get; set; } = true;
        public string Expression { get; set; } = "";
        public object Value1 { get; set; }
        public object Value2 { get; set; }
    }
    public class StyleFormatConditionCollection : List<StyleFormatCondition> { public void AddRange(StyleFormatCondition[] items) => base.AddRange(items); }
}

namespace DevExpress.XtraTreeList
{
    public enum FilterMode { Default, Standard, Smart, Extended, Matches, ParentBranch, EntireBranch }

    public class TreeListOptionsBehavior
    {
        public bool AllowExpandOnDblClick { get; set; } = true;
        public bool AllowIncrementalSearch { get; set; }
        public bool AutoPopulateColumns { get; set; } = true;
        public bool Editable { get; set; } = true;
        public bool EnableFiltering { get; set; }
        public bool ExpandNodesOnIncrementalSearch { get; set; }
        public bool PopulateServiceColumns { get; set; }
        public bool ReadOnly { get; set; }
    }
    public class TreeListOptionsView
    {
        public bool AutoWidth { get; set; } = true;
        public bool ShowColumns { get; set; } = true;
        public bool ShowIndentAsRowStyle { get; set; }
        public bool ShowIndicator { get; set; } = true;
        public bool ShowRoot { get; set; } = true;
        public bool ShowVertLines { get; set; } = true;
        public bool ShowHorzLines { get; set; } = true;
        public bool ShowCheckBoxes { get; set; }
    }
    public class TreeListOptionsSelection { public bool EnableAppearanceFocusedCell { get; set; } = true; public bool EnableAppearanceFocusedRow { get; set; } = true; public bool MultiSelect { get; set; } }
    public class TreeListOptionsFind { public bool AllowFindPanel { get; set; } = true; public bool AlwaysVisible { get; set; } }
    public class TreeListOptionsMenu { public bool EnableColumnMenu { get; set; } = true; public bool EnableFooterMenu { get; set; } = true; public bool EnableNodeMenu { get; set; } = true; }
    public class TreeListOptionsFilter { public FilterMode FilterMode { get; set; } }

    public class FocusedNodeChangedEventArgs : EventArgs
    {
        public FocusedNodeChangedEventArgs(TreeListNode oldNode, TreeListNode node) { OldNode = oldNode; Node = node; }
        public TreeListNode OldNode { get; }
        public TreeListNode Node { get; }
    }
    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);

    public class NodeEventArgs : EventArgs { public NodeEventArgs(TreeListNode node) { Node = node; } public TreeListNode Node { get; } }
    public delegate void NodeEventHandler(object sender, NodeEventArgs e);

    public class CellValueChangedEventArgs : NodeEventArgs
    {
        public CellValueChangedEventArgs(TreeListColumn column, TreeListNode node, object value) : base(node) { Column = column; Value = value; }
        public TreeListColumn Column { get; }
        public object Value { get; set; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);

    public class GetCustomNodeCellStyleEventArgs : NodeEventArgs
    {
        public GetCustomNodeCellStyleEventArgs(TreeListColumn column, TreeListNode node, AppearanceObject appearance) : base(node) { Column = column; Appearance = appearance; }
        public TreeListColumn Column { get; }
        public AppearanceObject Appearance { get; }
    }
    public delegate void GetCustomNodeCellStyleEventHandler(object sender, GetCustomNodeCellStyleEventArgs e);

    public class GetCustomNodeCellEditEventArgs : NodeEventArgs
    {
        public GetCustomNodeCellEditEventArgs(TreeListColumn column, TreeListNode node) : base(node) { Column = column; }
        public TreeListColumn Column { get; }
        public RepositoryItem RepositoryItem { get; set; }
    }
    public delegate void GetCustomNodeCellEditEventHandler(object sender, GetCustomNodeCellEditEventArgs e);

    public class TreeListHitInfo
    {
        public TreeListNode Node { get; set; }
        public TreeListColumn Column { get; set; }
        public HitInfoType HitInfoType { get; set; }
        public bool InRow => Node != null;
        public bool InRowCell => Node != null;
    }
    public enum HitInfoType { None, Cell, Row, Column, Button, Empty }

    // A TreeView showing the nodes; each node's text is its visible column values.
    public class TreeList : Control, ISupportInitialize
    {
        internal readonly TreeView View = new TreeView { Dock = DockStyle.Fill, HideSelection = false, FullRowSelect = true };
        object dataSource; int loadCount; TreeListNode focused; int nextId;
        public TreeList()
        {
            Columns = new TreeListColumnCollection(this);
            Nodes = new TreeListNodes(this, null);
            NodesIterator = new TreeListNodesIterator(this);
            Controls.Add(View);
            View.AfterSelect += (s, e) => SetFocused(e.Node?.Tag as TreeListNode);
            View.NodeMouseClick += (s, e) => { if (e.Node?.Tag is TreeListNode n) NodeClick?.Invoke(this, new NodeEventArgs(n)); };
            View.DoubleClick += (s, e) => OnDoubleClick(e);
            View.Click += (s, e) => OnClick(e);
            View.MouseDown += (s, e) => OnMouseDown(e);
            View.MouseUp += (s, e) => OnMouseUp(e);
            View.MouseMove += (s, e) => OnMouseMove(e);
            View.MouseLeave += (s, e) => OnMouseLeave(e);
            View.KeyDown += (s, e) => OnKeyDown(e);
            View.AfterCheck += (s, e) => { if (e.Node?.Tag is TreeListNode n) AfterCheckNode?.Invoke(this, new NodeEventArgs(n)); };
        }
        public TreeListColumnCollection Columns { get; }
        public TreeListNodes Nodes { get; }
        public TreeListNodesIterator NodesIterator { get; }
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public TreeListOptionsFind OptionsFind { get; } = new TreeListOptionsFind();
        public TreeListOptionsMenu OptionsMenu { get; } = new TreeListOptionsMenu();
        public TreeListOptionsFilter OptionsFilter { get; } = new TreeListOptionsFilter();
        public StyleFormatConditions.StyleFormatConditionCollection FormatConditions { get; } = new StyleFormatConditions.StyleFormatConditionCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public object SelectImageList { get => View.ImageList; set => View.ImageList = value as ImageList ?? (value as ImageCollection)?.ImageList; }
        public object StateImageList { get => View.StateImageList; set => View.StateImageList = value as ImageList ?? (value as ImageCollection)?.ImageList; }
        public object ColumnsImageList { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public object MenuManager { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public string ImageIndexFieldName { get; set; } = "ImageIndex";
        public string KeyFieldName { get; set; } = "ID";
        public string ParentFieldName { get; set; } = "ParentID";
        public object RootValue { get; set; } = 0;
        public object DataSource { get => dataSource; set { dataSource = value; if (loadCount == 0) LoadFromDataSource(); } }
        public string DataMember { get; set; } = "";
        public event FocusedNodeChangedEventHandler FocusedNodeChanged;
        public event NodeEventHandler NodeClick;
        public event NodeEventHandler AfterCheckNode;
        public event CellValueChangedEventHandler CellValueChanging;
        public event CellValueChangedEventHandler CellValueChanged;
        public event GetCustomNodeCellStyleEventHandler NodeCellStyle;
        public event GetCustomNodeCellEditEventHandler CustomNodeCellEdit;
        public event CancelEventHandler ShowingEditor;
        public TreeListNode FocusedNode { get => focused; set { if (value != null) View.SelectedNode = value.View; else SetFocused(null); } }
        public TreeListColumn FocusedColumn { get; set; }
        /// <summary>
        /// Holds at most the focused node and ignores OptionsSelection.MultiSelect. In the library,
        /// Selection lists every selected node.
        /// </summary>
        public TreeListNode[] Selection => focused == null ? new TreeListNode[0] : new[] { focused };
        void SetFocused(TreeListNode node) { if (node == focused) return; var old = focused; focused = node; FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(old, node)); }
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode) => AppendNode(nodeData, parentNode, null);
        public TreeListNode AppendNode(object nodeData, int parentNodeId) => AppendNode(nodeData, FindNodeByID(parentNodeId));
        public TreeListNode AppendNode(object nodeData, int parentNodeId, int imageIndex, int selectImageIndex, int stateImageIndex)
        {
            var n = AppendNode(nodeData, parentNodeId); n.ImageIndex = imageIndex; n.SelectImageIndex = selectImageIndex; n.StateImageIndex = stateImageIndex; return n;
        }
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode, object tag)
        {
            var node = new TreeListNode(this, parentNode) { Tag = tag, Id = nextId++ };
            if (nodeData is object[] values) for (int i = 0; i < values.Length && i < Columns.Count; i++) node.Values[Columns[i].FieldName] = values[i];
            else if (nodeData != null) node.DataRecord = nodeData;
            (parentNode?.Nodes ?? Nodes).AddNode(node);
            RefreshNode(node);
            return node;
        }
        public TreeListNode FindNodeByID(int id) => NodesIterator.All.FirstOrDefault(n => n.Id == id);
        public TreeListNode FindNodeByKeyID(object key) => NodesIterator.All.FirstOrDefault(n => XtraEditors.Repository.RepositoryItemLookUpEditBase.KeyEquals(n.GetValue(KeyFieldName), key));
        public TreeListNode FindNodeByFieldValue(string fieldName, object value) => NodesIterator.All.FirstOrDefault(n => XtraEditors.Repository.RepositoryItemLookUpEditBase.KeyEquals(n.GetValue(fieldName), value));
        public object GetDataRecordByNode(TreeListNode node) => node?.DataRecord;
        /// <summary>
        /// Counts every node whose Visible is true, including children of collapsed parents. In the
        /// library, only nodes shown on screen get a visible index.
        /// </summary>
        public TreeListNode GetNodeByVisibleIndex(int index) => NodesIterator.All.Where(n => n.Visible).ElementAtOrDefault(index);
        /// <summary>
        /// The column is always the first visible one, whatever the x coordinate, and the hit type
        /// is only Cell or Empty. The library resolves the actual column, header, button or
        /// indicator under the point.
        /// </summary>
        public TreeListHitInfo CalcHitInfo(Point pt) { var n = View.GetNodeAt(pt)?.Tag as TreeListNode; return new TreeListHitInfo { Node = n, Column = Columns.FirstOrDefault(c => c.Visible), HitInfoType = n == null ? HitInfoType.Empty : HitInfoType.Cell }; }
        public void BeginUnboundLoad() { loadCount++; View.BeginUpdate(); }
        public void EndUnboundLoad() { if (loadCount > 0) loadCount--; View.EndUpdate(); }
        public void BeginUpdate() => View.BeginUpdate();
        public void EndUpdate() => View.EndUpdate();
        public void BeginInit() => loadCount++;
        public void EndInit() { if (loadCount > 0) loadCount--; if (dataSource != null) LoadFromDataSource(); }
        public void ExpandAll() => View.ExpandAll();
        public void CollapseAll() => View.CollapseAll();
        public void ClearNodes() => Nodes.Clear();
        public void RefreshDataSource() => LoadFromDataSource();
        public void ForceInitialize() => LoadFromDataSource();
        public void PopulateColumns()
        {
            var list = dataSource == null ? null : ListBindingHelper.GetList(dataSource, DataMember) as IList;
            if (list == null) return;
            Columns.Clear();
            foreach (PropertyDescriptor p in ListBindingHelper.GetListItemProperties(list))
                if (OptionsBehavior.PopulateServiceColumns || (p.Name != KeyFieldName && p.Name != ParentFieldName)) Columns.Add(new TreeListColumn { FieldName = p.Name, Caption = p.DisplayName, VisibleIndex = Columns.Count });
        }
        void LoadFromDataSource()
        {
            if (dataSource == null) return;
            var list = ListBindingHelper.GetList(dataSource, DataMember) as IList;
            if (list == null) return;
            if (Columns.Count == 0 && OptionsBehavior.AutoPopulateColumns) PopulateColumns();
            foreach (PropertyDescriptor p in ListBindingHelper.GetListItemProperties(list)) { var c = Columns.ColumnByFieldName(p.Name); if (c != null) c.ColumnType = p.PropertyType; }
            View.BeginUpdate();
            Nodes.Clear(); nextId = 0;
            var byKey = new Dictionary<string, TreeListNode>();
            var rows = list.Cast<object>().ToList();
            var pending = new List<object>(rows);
            // Parents first: a row whose parent is not (yet) a node waits for the next pass; what is left becomes a root.
            bool added = true;
            while (pending.Count > 0 && added)
            {
                added = false;
                foreach (var r in pending.ToList())
                {
                    var parentKey = Convert.ToString(Field(r, ParentFieldName));
                    TreeListNode parent = null;
                    // Keys are matched as strings through Convert.ToString. Example: parent key 3
                    // and key "3" link to each other. A row whose parent key matches no row
                    // becomes a root.
                    bool isRoot = string.IsNullOrEmpty(parentKey) || parentKey == Convert.ToString(RootValue) || !rows.Any(x => Convert.ToString(Field(x, KeyFieldName)) == parentKey);
                    if (!isRoot && !byKey.TryGetValue(parentKey, out parent)) continue;
                    var n = AppendNode(r, parent);
                    byKey[Convert.ToString(Field(r, KeyFieldName))] = n;
                    pending.Remove(r); added = true;
                }
            }
            foreach (var r in pending) AppendNode(r, (TreeListNode)null);
            View.EndUpdate();
        }
        static object Field(object row, string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            if (row is DataRowView drv) return drv.Row.Table.Columns.Contains(name) ? drv[name] : null;
            return TypeDescriptor.GetProperties(row).Find(name, true)?.GetValue(row);
        }
        public void RefreshNode(TreeListNode node)
        {
            if (node == null) return;
            var cols = Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();
            if (cols.Count == 0 && Columns.Count > 0) cols.Add(Columns[0]);
            node.View.Text = string.Join("   ", cols.Select(c => node.GetDisplayText(c)));
            if (ImageIndexFieldName.Length > 0 && node.GetValue(ImageIndexFieldName) is object ii && !(ii is DBNull)) try { node.ImageIndex = node.SelectImageIndex = Convert.ToInt32(ii); } catch (FormatException) { }
            // NodeCellStyle is raised once per node, for the first visible column only, and its
            // colours and font are applied to the whole TreeNode. In the library, the event is
            // raised for each cell and styles that cell alone.
            if (NodeCellStyle != null && cols.Count > 0)
            {
                var e = new GetCustomNodeCellStyleEventArgs(cols[0], node, new AppearanceObject());
                NodeCellStyle(this, e);
                if (e.Appearance.Options.UseBackColor) node.View.BackColor = e.Appearance.BackColor;
                if (e.Appearance.Options.UseForeColor) node.View.ForeColor = e.Appearance.ForeColor;
                if (e.Appearance.Options.UseFont) node.View.NodeFont = e.Appearance.Font;
            }
        }
        internal void RefreshTexts() { foreach (var n in NodesIterator.All) RefreshNode(n); }
        public void SetNodeValue(TreeListNode node, TreeListColumn column, object value)
        {
            // A CellValueChanging handler may replace the value.
            var e = new CellValueChangedEventArgs(column, node, value);
            CellValueChanging?.Invoke(this, e);
            value = e.Value;
            node.SetValue(column, value);
            CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(column, node, value));
        }
        internal RepositoryItem EditorFor(TreeListNode node, TreeListColumn column) { var e = new GetCustomNodeCellEditEventArgs(column, node) { RepositoryItem = column.ColumnEdit }; CustomNodeCellEdit?.Invoke(this, e); return e.RepositoryItem; }
        internal bool CanShowEditor() { var e = new CancelEventArgs(); ShowingEditor?.Invoke(this, e); return !e.Cancel; }
    }
}
