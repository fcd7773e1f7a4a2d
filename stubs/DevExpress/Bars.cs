// Stand-in for DevExpress XtraBars: bar manager, bars and bar items rendered as ToolStrip/menu items (ItemClick raised on click), popup menus, ribbon, docking and navigation panes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    /// <summary>
    /// Imitates the DevExpress bar, ribbon, docking and navigation classes with plain WinForms
    /// ToolStrip, menu, panel and button controls. Each BarItem makes a ToolStripItem view for
    /// every place it is shown and keeps these views in Views, so setting Caption, Enabled,
    /// Visibility, Down, Checked or EditValue also updates the views already built. Bars, popup
    /// menus, sub-items and ribbon groups keep LinkPersistInfo lists, and LinksInfo.Fill turns
    /// these into fresh views each time a strip or drop-down is built. A BarDockControl builds
    /// strips from its manager's bars when it is created and again on ForceInitialize or EndUpdate.
    /// A click runs OnClick, which raises ItemPress, then ItemClick, then the manager's ItemClick.
    /// </summary>
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    public enum BarButtonStyle { Default, Check, DropDown, CheckDropDown }
    [Flags] public enum BarLinkUserDefines { None = 0, Caption = 1, PaintStyle = 2, Width = 4, Glyph = 8, KeyTip = 16 }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarMenuMerge { Add, Replace, MergeItems, Remove }
    public enum BarStaticItemSize { None, Content, Spring }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public class ListItemClickEventArgs : EventArgs
    {
        public ListItemClickEventArgs(BarItem item, int index) { Item = item; Index = index; }
        public BarItem Item { get; }
        public int Index { get; }
    }
    public delegate void ListItemClickEventHandler(object sender, ListItemClickEventArgs e);

    public class BarShortcut
    {
        public BarShortcut() { }
        public BarShortcut(Keys key) { Key = key; }
        /// <summary>
        /// Both keys are ORed into one combination, whereas in DevExpress the second key is a
        /// separate key pressed after the first.
        /// </summary>
        public BarShortcut(Keys key1, Keys key2) { Key = key1 | key2; }
        public Keys Key { get; }
        public static readonly BarShortcut Empty = new BarShortcut();
    }

    public class BarItemImageOptions { public Image Image { get; set; } public Image LargeImage { get; set; } public Utils.Svg.SvgImage SvgImage { get; set; } public int ImageIndex { get; set; } = -1; }
    public class BarItemAppearances { public AppearanceObject Normal { get; } = new AppearanceObject(); public AppearanceObject Hovered { get; } = new AppearanceObject(); public AppearanceObject Pressed { get; } = new AppearanceObject(); public AppearanceObject Disabled { get; } = new AppearanceObject(); }

    // A bar item; each link of it shows as a ToolStripItem.
    public class BarItem : Component
    {
        string caption = ""; bool enabled = true; BarItemVisibility visibility;
        internal readonly List<ToolStripItem> Views = new List<ToolStripItem>();
        public BarItem() { }
        public string Caption { get => caption; set { caption = value ?? ""; foreach (var v in Views) v.Text = caption; } }
        public string Name { get; set; } = "";
        public int Id { get; set; }
        public object Tag { get; set; }
        public bool Enabled { get => enabled; set { enabled = value; foreach (var v in Views) v.Enabled = value; } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; foreach (var v in Views) v.Visible = IsVisible; } }
        internal bool IsVisible => visibility != BarItemVisibility.Never && visibility != BarItemVisibility.OnlyInCustomizing;
        public string Hint { get; set; } = "";
        public SuperToolTip SuperTip { get; set; }
        public BarShortcut ItemShortcut { get; set; } = BarShortcut.Empty;
        public Image Glyph { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public Image LargeGlyph { get => ImageOptions.LargeImage; set => ImageOptions.LargeImage = value; }
        public BarItemImageOptions ImageOptions { get; } = new BarItemImageOptions();
        public BarItemAppearances ItemAppearance { get; } = new BarItemAppearances();
        public BarItemAppearances ItemInMenuAppearance { get; } = new BarItemAppearances();
        public BarItemPaintStyle PaintStyle { get; set; }
        public BarItemLinkAlignment Alignment { get; set; }
        public BarManager Manager { get; set; }
        public BarMenuMerge MergeType { get; set; }
        public int MergeOrder { get; set; }
        public Guid CategoryGuid { get; set; }
        public Ribbon.RibbonItemStyles RibbonStyle { get; set; }
        public int Width { get; set; }
        public BarItemLinkCollection Links { get; } = new BarItemLinkCollection(null);
        public event ItemClickEventHandler ItemClick;
        public event ItemClickEventHandler ItemPress;
        public void PerformClick() => OnClick(null);
        protected internal virtual void OnClick(BarItemLink link)
        {
            var e = new ItemClickEventArgs(this, link);
            ItemPress?.Invoke(this, e);
            ItemClick?.Invoke(this, e);
            Manager?.RaiseItemClick(e);
        }
        internal virtual ToolStripItem CreateView(bool inMenu)
        {
            var img = ImageOptions.Image;
            ToolStripItem t = inMenu ? new ToolStripMenuItem(caption, img) : (ToolStripItem)new ToolStripButton(caption, img) { DisplayStyle = img != null && PaintStyle != BarItemPaintStyle.CaptionGlyph && PaintStyle != BarItemPaintStyle.Caption ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText };
            Init(t); t.Click += (s, e) => OnClick(null);
            return t;
        }
        protected void Init(ToolStripItem t)
        {
            t.Enabled = enabled; t.Visible = IsVisible; t.Tag = this; t.Name = Name;
            t.ToolTipText = !string.IsNullOrEmpty(Hint) ? Hint : SuperTip?.ToString() ?? "";
            if (ItemAppearance.Normal.Options.UseFont && ItemAppearance.Normal.Font != null) t.Font = ItemAppearance.Normal.Font;
            if (ItemAppearance.Normal.Options.UseForeColor) t.ForeColor = ItemAppearance.Normal.ForeColor;
            if (ItemAppearance.Normal.Options.UseBackColor) t.BackColor = ItemAppearance.Normal.BackColor;
            if (Alignment == BarItemLinkAlignment.Right) t.Alignment = ToolStripItemAlignment.Right;
            if (t is ToolStripMenuItem mi && ItemShortcut.Key != Keys.None) try { mi.ShortcutKeys = ItemShortcut.Key; } catch (InvalidEnumArgumentException) { }
            Views.Add(t);
            t.Disposed += (s, e) => Views.Remove(t);
        }
    }

    public class BarButtonItem : BarItem
    {
        bool down;
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Manager = manager; Caption = caption; manager?.Items.Add(this); }
        /// <summary>
        /// The imageIndex argument is ignored here, whereas DevExpress stores it as the item's
        /// image index.
        /// </summary>
        public BarButtonItem(BarManager manager, string caption, int imageIndex) : this(manager, caption) { }
        public BarButtonStyle ButtonStyle { get; set; }
        public object DropDownControl { get; set; }
        public bool ActAsDropDown { get; set; }
        public bool AllowAllUp { get; set; }
        public int GroupIndex { get; set; }
        public bool Down { get => down; set { down = value; foreach (var v in Views) if (v is ToolStripButton b) b.Checked = value; else if (v is ToolStripMenuItem m) m.Checked = value; } }
        internal override ToolStripItem CreateView(bool inMenu)
        {
            var menu = (DropDownControl as PopupMenu)?.CreateDropDown();
            if (ButtonStyle == BarButtonStyle.DropDown && menu != null && !inMenu)
            {
                var sb = new ToolStripSplitButton(Caption, ImageOptions.Image) { DropDown = menu };
                Init(sb);
                sb.DropDownOpening += (s, e) => ((PopupMenu)DropDownControl).RefillDropDown(menu);
                if (ActAsDropDown) sb.ButtonClick += (s, e) => sb.ShowDropDown(); else sb.ButtonClick += (s, e) => OnClick(null);
                return sb;
            }
            var t = base.CreateView(inMenu);
            if (ButtonStyle == BarButtonStyle.Check) { if (t is ToolStripButton b) { b.CheckOnClick = true; b.Checked = down; b.CheckedChanged += (s, e) => down = b.Checked; } else if (t is ToolStripMenuItem m) { m.CheckOnClick = true; m.Checked = down; m.CheckedChanged += (s, e) => down = m.Checked; } }
            if (menu != null && t is ToolStripMenuItem mm) foreach (ToolStripItem i in menu.Items.Cast<ToolStripItem>().ToList()) mm.DropDownItems.Add(i);
            return t;
        }
    }

    public class BarLargeButtonItem : BarButtonItem { }

    public class BarCheckItem : BarItem
    {
        bool isChecked;
        public BarCheckItem() { }
        public BarCheckItem(BarManager manager) : this(manager, false) { }
        public BarCheckItem(BarManager manager, bool check) { Manager = manager; isChecked = check; }
        public bool Checked { get => isChecked; set { if (isChecked == value) return; isChecked = value; foreach (var v in Views) { if (v is ToolStripButton b) b.Checked = value; else if (v is ToolStripMenuItem m) m.Checked = value; } CheckedChanged?.Invoke(this, new ItemClickEventArgs(this, null)); } }
        public bool BindableChecked { get => Checked; set => Checked = value; }
        public int GroupIndex { get; set; }
        public CheckBoxVisibility CheckBoxVisibility { get; set; }
        public event ItemClickEventHandler CheckedChanged;
        protected internal override void OnClick(BarItemLink link) { Checked = !Checked; base.OnClick(link); }
        internal override ToolStripItem CreateView(bool inMenu)
        {
            var t = base.CreateView(inMenu);
            if (t is ToolStripButton b) b.Checked = isChecked; else if (t is ToolStripMenuItem m) m.Checked = isChecked;
            return t;
        }
    }
    public enum CheckBoxVisibility { None, BeforeText, AfterText }

    public class BarStaticItem : BarItem
    {
        public BarStaticItemSize AutoSize { get; set; }
        public StringAlignment TextAlignment { get; set; }
        internal override ToolStripItem CreateView(bool inMenu) { var t = new ToolStripLabel(Caption, ImageOptions.Image); Init(t); t.Click += (s, e) => OnClick(null); return t; }
    }
    public class BarHeaderItem : BarStaticItem { }

    public class BarEditItem : BarItem
    {
        object editValue;
        public RepositoryItem Edit { get; set; }
        public int EditWidth { get; set; } = 100;
        public int EditHeight { get; set; }
        public object EditValue { get => editValue; set { if (Equals(editValue, value)) return; editValue = value; foreach (var v in Views) if (v is ToolStripControlHost h && h.Control is XtraEditors.BaseEdit be) be.EditValue = value; EditValueChanged?.Invoke(this, EventArgs.Empty); } }
        public event EventHandler EditValueChanged;
        public event EventHandler ShownEditor;
        public event EventHandler HiddenEditor;
        internal override ToolStripItem CreateView(bool inMenu)
        {
            var editor = (Edit ?? new RepositoryItemTextEdit()).CreateEditor();
            CopyProperties(Edit, editor.Properties);
            editor.Width = EditWidth > 0 ? EditWidth : 100; editor.EditValue = editValue;
            editor.EditValueChanged += (s, e) => EditValue = editor.EditValue;
            var panel = new FlowLayoutPanel { AutoSize = true, WrapContents = false, BackColor = Color.Transparent, Margin = Padding.Empty };
            if (!string.IsNullOrEmpty(Caption)) panel.Controls.Add(new Label { Text = Caption, AutoSize = true, Anchor = AnchorStyles.Left, Margin = new Padding(3, 5, 3, 0) });
            panel.Controls.Add(editor);
            var host = new ToolStripControlHost(panel) { Tag = editor };
            Init(host);
            return host;
        }
        static void CopyProperties(RepositoryItem from, RepositoryItem to)
        {
            if (from == null || to == null || from.GetType() != to.GetType()) return;
            foreach (var p in from.GetType().GetProperties().Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0))
                try { p.SetValue(to, p.GetValue(from)); } catch (Exception) { }
            if (from is RepositoryItemComboBox fc && to is RepositoryItemComboBox tc) foreach (var i in fc.Items) tc.Items.Add(i);
            if (from is XtraEditors.Repository.RepositoryItemLookUpEdit fl && to is XtraEditors.Repository.RepositoryItemLookUpEdit tl) foreach (var c in fl.Columns) tl.Columns.Add(c);
        }
    }

    public class BarListItem : BarItem
    {
        public List<string> Strings { get; } = new List<string>();
        public int ItemIndex { get; set; } = -1;
        public bool ShowChecks { get; set; }
        public event ListItemClickEventHandler ListItemClick;
        internal override ToolStripItem CreateView(bool inMenu)
        {
            var t = new ToolStripDropDownButton(Caption, ImageOptions.Image); Init(t);
            t.DropDownOpening += (s, e) =>
            {
                t.DropDownItems.Clear();
                for (int i = 0; i < Strings.Count; i++) { int idx = i; var mi = new ToolStripMenuItem(Strings[i]) { Checked = ShowChecks && i == ItemIndex }; mi.Click += (s2, e2) => { ItemIndex = idx; ListItemClick?.Invoke(this, new ListItemClickEventArgs(this, idx)); }; t.DropDownItems.Add(mi); }
            };
            t.DropDownItems.Add(new ToolStripMenuItem(""));
            return t;
        }
    }

    public class BarLinkContainerItem : BarItem
    {
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarItemLinkCollection ItemLinks { get; }
        public BarLinkContainerItem() { ItemLinks = new BarItemLinkCollection(LinksPersistInfo); }
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) AddItem(i); }
        public void ClearLinks() => ItemLinks.Clear();
    }

    public class BarSubItem : BarLinkContainerItem
    {
        public BarSubItem() { }
        public BarSubItem(BarManager manager, string caption) { Manager = manager; Caption = caption; manager?.Items.Add(this); }
        public BarSubItem(BarManager manager, string caption, BarItem[] items) : this(manager, caption) { AddItems(items); }
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        internal override ToolStripItem CreateView(bool inMenu)
        {
            ToolStripDropDownItem t = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem(Caption, ImageOptions.Image) : new ToolStripDropDownButton(Caption, ImageOptions.Image);
            Init(t);
            t.DropDownOpening += (s, e) => { Popup?.Invoke(this, EventArgs.Empty); t.DropDownItems.Clear(); LinksInfo.Fill(t.DropDownItems, LinksPersistInfo, true); if (t.DropDownItems.Count == 0) t.DropDownItems.Add(new ToolStripMenuItem("") { Enabled = false }); };
            t.DropDownClosed += (s, e) => CloseUp?.Invoke(this, EventArgs.Empty);
            t.DropDownItems.Add(new ToolStripMenuItem("") { Enabled = false });
            return t;
        }
    }

    public class BarItemLink
    {
        internal BarItemLink(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; } = true;
        public string Caption { get => Item.Caption; set => Item.Caption = value; }
        public string ItemName => Item.Name;
        public BarItemPaintStyle PaintStyle { get; set; }
        public int Width { get; set; }
    }

    public class LinkPersistInfo
    {
        public LinkPersistInfo() { }
        public LinkPersistInfo(BarItem item) { Item = item; }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, BarItemPaintStyle paintStyle) { UserDefine = userDefine; Item = item; PaintStyle = paintStyle; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool visible, bool mostRecentlyUsed, int width, object image = null, BarItemPaintStyle paintStyle = BarItemPaintStyle.Standard, string keyTip = "", string dropDownKeyTip = "")
        { UserDefine = userDefine; Item = item; UserCaption = caption; BeginGroup = beginGroup; Visible = visible; Width = width; PaintStyle = paintStyle; }
        public BarItem Item { get; set; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; } = true;
        public BarLinkUserDefines UserDefine { get; set; }
        public string UserCaption { get; set; } = "";
        public int Width { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
    }

    public class LinksInfo : List<LinkPersistInfo>
    {
        public void AddRange(LinkPersistInfo[] links) { foreach (var l in links) if (l.Item != null) Add(l); }
        internal static void Fill(ToolStripItemCollection target, IEnumerable<LinkPersistInfo> links, bool inMenu)
        {
            foreach (var l in links)
            {
                if (l.Item == null || !l.Visible) continue;
                if (l.BeginGroup && target.Count > 0) target.Add(new ToolStripSeparator());
                var v = l.Item.CreateView(inMenu);
                if ((l.UserDefine & BarLinkUserDefines.PaintStyle) != 0 && v is ToolStripButton && l.PaintStyle == BarItemPaintStyle.CaptionGlyph) v.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                if ((l.UserDefine & BarLinkUserDefines.Width) != 0 && l.Width > 0 && v is ToolStripControlHost h && h.Tag is Control c) c.Width = l.Width;
                if ((l.UserDefine & BarLinkUserDefines.Caption) != 0 && !string.IsNullOrEmpty(l.UserCaption)) v.Text = l.UserCaption;
                target.Add(v);
            }
        }
    }

    public class BarItemLinkCollection : IEnumerable<BarItemLink>
    {
        readonly LinksInfo info; readonly List<BarItemLink> links = new List<BarItemLink>();
        internal BarItemLinkCollection(LinksInfo info) { this.info = info; }
        public BarItemLink Add(BarItem item) => Add(item, false);
        public BarItemLink Add(BarItem item, bool beginGroup) { var l = new BarItemLink(item, beginGroup); links.Add(l); info?.Add(new LinkPersistInfo(item, beginGroup)); item.Links.links.Add(l); return l; }
        public BarItemLink Add(BarItem item, bool beginGroup, string keyTip, string dropDownKeyTip, bool visible) { var l = Add(item, beginGroup); l.Visible = visible; return l; }
        public void Remove(BarItemLink link) { links.Remove(link); info?.RemoveAll(i => i.Item == link.Item); }
        public void Clear() { links.Clear(); info?.Clear(); }
        public int Count => links.Count;
        public BarItemLink this[int index] => links[index];
        public IEnumerator<BarItemLink> GetEnumerator() => links.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => links.GetEnumerator();
    }

    public class BarItems : List<BarItem>
    {
        readonly BarManager manager;
        internal BarItems(BarManager manager) { this.manager = manager; }
        public new void Add(BarItem item) { item.Manager = manager; base.Add(item); }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        public BarItem this[string name] => this.FirstOrDefault(i => i.Name == name);
        public BarItem FindById(int id) => this.FirstOrDefault(i => i.Id == id);
    }

    public class BarOptions
    {
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowRename { get; set; }
        public bool DisableCustomization { get; set; }
        public bool DrawDragBorder { get; set; } = true;
        public bool MultiLine { get; set; }
        public bool UseWholeRow { get; set; }
        public bool DrawSizeGrip { get; set; }
    }

    // A bar: its links become a ToolStrip (or MenuStrip for the main menu) in a dock control.
    public class Bar
    {
        public Bar() { }
        public Bar(BarManager manager) { Manager = manager; manager?.Bars.Add(this); }
        public Bar(BarManager manager, string name) : this(manager) { BarName = name; Text = name; }
        public BarManager Manager { get; set; }
        public string BarName { get; set; } = "";
        public string Text { get; set; } = "";
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; } = BarDockStyle.Top;
        public Point FloatLocation { get; set; }
        public bool Visible { get; set; } = true;
        public BarOptions OptionsBar { get; } = new BarOptions();
        public StandaloneBarDockControl StandaloneBarDockControl { get; set; }
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        BarItemLinkCollection links;
        public BarItemLinkCollection ItemLinks => links ?? (links = new BarItemLinkCollection(LinksPersistInfo));
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) AddItem(i); }
        public void ClearLinks() => ItemLinks.Clear();
        internal ToolStrip Strip;
        internal ToolStrip CreateStrip()
        {
            var isMenu = Manager != null && Manager.MainMenu == this;
            ToolStrip s = isMenu ? new MenuStrip() : new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
            s.Dock = System.Windows.Forms.DockStyle.Top; s.Stretch = OptionsBar.UseWholeRow || isMenu;
            LinksInfo.Fill(s.Items, LinksPersistInfo, isMenu);
            Strip = s;
            return s;
        }
    }
    public class Bars : List<Bar>
    {
        public void AddRange(Bar[] bars) => base.AddRange(bars);
        public Bar this[string name] => this.FirstOrDefault(b => b.BarName == name);
    }

    // Holds the strips of the bars docked on its side.
    public class BarDockControl : Panel
    {
        BarManager manager;
        public BarDockControl() { AutoSize = true; AutoSizeMode = AutoSizeMode.GrowAndShrink; }
        public BarManager Manager { get => manager; set { manager = value; } }
        public bool IsVertical => Dock == DockStyle.Left || Dock == DockStyle.Right;
        protected virtual IEnumerable<Bar> MyBars => manager == null ? Enumerable.Empty<Bar>() : manager.Bars.Where(b => b.Visible && b.StandaloneBarDockControl == null && (Dock == DockStyle.Top && b.DockStyle == BarDockStyle.Top || Dock == DockStyle.Bottom && b.DockStyle == BarDockStyle.Bottom || Dock == DockStyle.Left && b.DockStyle == BarDockStyle.Left || Dock == DockStyle.Right && b.DockStyle == BarDockStyle.Right));
        protected override void OnCreateControl() { base.OnCreateControl(); Rebuild(); }
        internal void Rebuild()
        {
            SuspendLayout();
            foreach (Control c in Controls.Cast<Control>().ToList()) { Controls.Remove(c); c.Dispose(); }
            foreach (var b in MyBars.OrderByDescending(b => b.DockRow)) { var s = b.CreateStrip(); if (IsVertical) { s.Dock = DockStyle.Fill; s.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow; } Controls.Add(s); }
            ResumeLayout();
        }
    }

    public class StandaloneBarDockControl : BarDockControl
    {
        protected override IEnumerable<Bar> MyBars => Manager?.Bars.Where(b => b.Visible && b.StandaloneBarDockControl == this) ?? Enumerable.Empty<Bar>();
    }

    public class BarManager : Component, ISupportInitialize
    {
        Control form;
        public BarManager() { Items = new BarItems(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }
        public Bars Bars { get; } = new Bars();
        public BarItems Items { get; }
        public List<BarDockControl> DockControls { get; } = new List<BarDockControl>();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public Control Form { get => form; set { form = value; } }
        public Bar MainMenu { get; set; }
        public Bar StatusBar { get; set; }
        public int MaxItemId { get; set; }
        public object Images { get; set; }
        public object LargeImages { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public Docking.DockManager DockManager { get; set; }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowQuickCustomization { get; set; } = true;
        public bool ShowFullMenus { get; set; }
        public bool ShowScreenTipsInToolbars { get; set; } = true;
        public event ItemClickEventHandler ItemClick;
        internal void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);
        public void ForceInitialize() { foreach (var d in DockControls) d.Rebuild(); }
        public void CloseMenus() { foreach (var b in Bars) if (b.Strip != null) foreach (var i in b.Strip.Items.OfType<ToolStripDropDownItem>()) i.HideDropDown(); }
        public void HideToolBarsPopup() => CloseMenus();
        public void HideCustomization() { }
        /// <summary>
        /// Does nothing here, unlike DevExpress, which holds back updates until EndUpdate; in this
        /// stub EndUpdate instead rebuilds every dock control.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() => ForceInitialize();
        public void BeginInit() { }
        public void EndInit() { foreach (var d in DockControls) if (d.IsHandleCreated) d.Rebuild(); }
        public void SetPopupContextMenu(Control control, PopupMenu menu) { if (control != null && menu != null) control.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) menu.ShowPopup(control.PointToScreen(e.Location)); }; }
    }

    // A context menu built from its links each time it is shown.
    public class PopupMenu : Component, ISupportInitialize
    {
        ContextMenuStrip shown;
        public PopupMenu() { ItemLinks = new BarItemLinkCollection(LinksPersistInfo); }
        public PopupMenu(IContainer container) : this() { container?.Add(this); }
        public PopupMenu(BarManager manager) : this() { Manager = manager; }
        public BarManager Manager { get; set; }
        public Ribbon.RibbonControl Ribbon { get; set; }
        public string Name { get; set; } = "";
        public string MenuCaption { get; set; } = "";
        public bool ShowCaption { get; set; }
        public bool Visible => shown != null && shown.Visible;
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarItemLinkCollection ItemLinks { get; }
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) AddItem(i); }
        public void ClearLinks() => ItemLinks.Clear();
        public event EventHandler Popup;
        public event CancelEventHandler BeforePopup;
        public event EventHandler CloseUp;
        internal ContextMenuStrip CreateDropDown()
        {
            var m = new ContextMenuStrip();
            FillDropDown(m);
            m.Opening += (s, e) => Popup?.Invoke(this, EventArgs.Empty);
            m.Closed += (s, e) => CloseUp?.Invoke(this, EventArgs.Empty);
            return m;
        }
        void FillDropDown(ToolStripDropDown m)
        {
            m.Items.Clear();
            if (ShowCaption && !string.IsNullOrEmpty(MenuCaption)) { m.Items.Add(new ToolStripLabel(MenuCaption) { Font = new Font(m.Font, FontStyle.Bold) }); m.Items.Add(new ToolStripSeparator()); }
            LinksInfo.Fill(m.Items, LinksPersistInfo, true);
        }
        // A button's drop-down asks again each time it opens, as the owner may fill the menu in BeforePopup.
        internal void RefillDropDown(ToolStripDropDown m)
        {
            var ce = new CancelEventArgs(); BeforePopup?.Invoke(this, ce);
            if (!ce.Cancel) FillDropDown(m);
        }
        public void ShowPopup(Point screenPoint)
        {
            var ce = new CancelEventArgs(); BeforePopup?.Invoke(this, ce);
            if (ce.Cancel) return;
            shown?.Dispose();
            shown = CreateDropDown();
            shown.Show(screenPoint);
        }
        /// <summary>
        /// The manager argument is ignored, so the menu is shown the same way as by the
        /// one-argument overload.
        /// </summary>
        public void ShowPopup(BarManager manager, Point screenPoint) => ShowPopup(screenPoint);
        public void HidePopup() => shown?.Close();
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class BarAndDockingController : Component { }
}

namespace DevExpress.XtraBars.Ribbon
{
    public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }
    public enum ShowPageHeadersMode { Default, Show, Hide, ShowOnMultiplePages }
    public enum RibbonQuickAccessToolbarLocation { Default, Above, Below, Hidden }
    public enum RibbonControlStyle { Default, Office2007, Office2010, Office2013, Office2019, MacOffice, TabletOffice, OfficeUniversal }

    public class RibbonPageGroup
    {
        public RibbonPageGroup() { ItemLinks = new BarItemLinkCollection(Links); }
        public RibbonPageGroup(string text) : this() { Text = text; }
        public string Name { get; set; } = "";
        public string Text { get; set; } = "";
        public bool Visible { get; set; } = true;
        public bool AllowTextClipping { get; set; } = true;
        public bool ShowCaptionButton { get; set; } = true;
        public ImageCollectionImageOptions ImageOptions { get; } = new ImageCollectionImageOptions();
        internal readonly LinksInfo Links = new LinksInfo();
        public BarItemLinkCollection ItemLinks { get; }
    }
    public class RibbonPageGroupCollection : List<RibbonPageGroup> { public void AddRange(RibbonPageGroup[] groups) => base.AddRange(groups); }

    public class RibbonPage
    {
        public RibbonPage() { }
        public RibbonPage(string text) { Text = text; }
        public string Name { get; set; } = "";
        public string Text { get; set; } = "";
        public bool Visible { get; set; } = true;
        public RibbonPageGroupCollection Groups { get; } = new RibbonPageGroupCollection();
    }
    public class RibbonPageCollection : List<RibbonPage> { public void AddRange(RibbonPage[] pages) => base.AddRange(pages); }

    // A ribbon shown as one tool strip per page group.
    public class RibbonControl : Control, ISupportInitialize
    {
        readonly ToolStrip strip = new ToolStrip { Dock = DockStyle.Fill, GripStyle = ToolStripGripStyle.Hidden };
        public RibbonControl() { Items = new RibbonBarItems(); Controls.Add(strip); Dock = DockStyle.Top; Height = 30; }
        public RibbonBarItems Items { get; }
        public RibbonPageCollection Pages { get; } = new RibbonPageCollection();
        public BarItem ExpandCollapseItem { get; } = new BarButtonItem();
        public BarItem SearchEditItem { get; } = new BarEditItem();
        public int MaxItemId { get; set; }
        public bool ShowApplicationButton { get; set; }
        public bool ShowExpandCollapseButton { get; set; }
        public bool ShowToolbarCustomizeItem { get; set; }
        public ShowPageHeadersMode ShowPageHeadersMode { get; set; }
        public RibbonQuickAccessToolbarLocation ToolbarLocation { get; set; }
        public RibbonControlStyle RibbonStyle { get; set; }
        public RibbonStatusBar StatusBar { get; set; }
        public object ApplicationButtonDropDownControl { get; set; }
        public bool Minimized { get; set; }
        public RibbonPage SelectedPage { get; set; }
        public bool AllowKeyTips { get; set; } = true;
        public bool AllowMdiChildButtons { get; set; } = true;
        public bool AllowMinimizeRibbon { get; set; } = true;
        public bool ShowQatLocationSelector { get; set; } = true;
        public RibbonOptionsPageCategories OptionsPageCategories { get; } = new RibbonOptionsPageCategories();
        public RibbonQuickAccessToolbar Toolbar { get; } = new RibbonQuickAccessToolbar();
        public XtraEditors.Repository.RepositoryItemCollection RepositoryItems { get; } = new XtraEditors.Repository.RepositoryItemCollection();
        public DefaultBoolean TransparentEditorsMode { get; set; }
        public bool AutoHideEmptyItems { get; set; }
        /// <summary>
        /// Every visible page's groups go into one flat strip with no page tabs, so SelectedPage
        /// and Minimized change nothing here, unlike the DevExpress ribbon, which shows only the
        /// selected page's groups.
        /// </summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            strip.Items.Clear();
            foreach (var g in Pages.Where(p => p.Visible).SelectMany(p => p.Groups).Where(g => g.Visible)) { if (strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator()); LinksInfo.Fill(strip.Items, g.Links, false); }
            // A ribbon shows each button's caption under its picture.
            foreach (ToolStripItem i in strip.Items) if (!(i is ToolStripSeparator)) { i.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText; i.TextImageRelation = TextImageRelation.ImageAboveText; }
            Visible = strip.Items.Count > 0 && Visible;
        }
        public void BeginInit() { }
        public void EndInit() { }
    }
    public class RibbonOptionsPageCategories { public bool ShowCaptions { get; set; } = true; public DefaultBoolean AutoCorrectForeColor { get; set; } }
    public class RibbonQuickAccessToolbar { public bool ShowCustomizeItem { get; set; } = true; public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection(new LinksInfo()); }
    public class RibbonBarItems : BarItems { internal RibbonBarItems() : base(null) { } }
    public class RibbonStatusBar : Control { public RibbonControl Ribbon { get; set; } public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection(new LinksInfo()); }
    public class ApplicationMenu : PopupMenu { public ApplicationMenu() { } public ApplicationMenu(IContainer container) : base(container) { } public bool ShowRightPane { get; set; } }
    public class RibbonForm : XtraEditors.XtraForm { public RibbonControl Ribbon { get; set; } }
}

namespace DevExpress.XtraBars.Docking
{
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }
    public enum DockVisibility { Visible, Hidden, AutoHide }

    public class ControlContainer : Panel { public ControlContainer() { Dock = DockStyle.Fill; } }

    public class DockPanelEventArgs : EventArgs { public DockPanelEventArgs(DockPanel panel) { Panel = panel; } public DockPanel Panel { get; } }
    public delegate void DockPanelEventHandler(object sender, DockPanelEventArgs e);
    public class DockPanelCancelEventArgs : DockPanelEventArgs { public DockPanelCancelEventArgs(DockPanel panel) : base(panel) { } public bool Cancel { get; set; } }
    public class DockingEventArgs : DockPanelCancelEventArgs { public DockingEventArgs(DockPanel panel, DockingStyle style) : base(panel) { DockStyle = style; } public DockingStyle DockStyle { get; } }
    public delegate void DockingEventHandler(object sender, DockingEventArgs e);
    public class EndSizingEventArgs : DockPanelEventArgs { public EndSizingEventArgs(DockPanel panel) : base(panel) { } }
    public delegate void EndSizingEventHandler(object sender, EndSizingEventArgs e);
    public class PopupMenuShowingEventArgs : CancelEventArgs
    {
        public PopupMenuShowingEventArgs(DockPanel panel, Utils.Menu.DXPopupMenu menu) { Panel = panel; Menu = menu; }
        public DockPanel Panel { get; }
        public Utils.Menu.DXPopupMenu Menu { get; }
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);

    // A panel docked at a side of the form with a caption; closing hides it.
    public class DockPanel : Panel
    {
        readonly Label caption = new Label { Dock = DockStyle.Top, Height = 20, BackColor = SystemColors.ActiveCaption, ForeColor = SystemColors.ActiveCaptionText, TextAlign = ContentAlignment.MiddleLeft };
        DockingStyle dock; DockVisibility visibility;
        public DockPanel() { ControlContainer = new ControlContainer(); Controls.Add(ControlContainer); Controls.Add(caption); }
        public DockPanel(DockManager manager, DockingStyle dock) : this() { DockManager = manager; Dock = dock; }
        public ControlContainer ControlContainer { get; }
        public DockManager DockManager { get; internal set; }
        public Guid ID { get; set; } = Guid.NewGuid();
        public override string Text { get => base.Text; set { base.Text = value; caption.Text = value; } }
        public string TabText { get; set; }
        public string PanelName => Name;
        public new DockingStyle Dock { get => dock; set { dock = value; base.Dock = value == DockingStyle.Top ? DockStyle.Top : value == DockingStyle.Bottom ? DockStyle.Bottom : value == DockingStyle.Left ? DockStyle.Left : value == DockingStyle.Right ? DockStyle.Right : value == DockingStyle.Fill ? DockStyle.Fill : DockStyle.None; } }
        public DockingStyle SavedDock { get; set; }
        /// <summary>
        /// AutoHide leaves the panel shown in place here, whereas DevExpress collapses an
        /// auto-hidden panel to a tab at the form's edge.
        /// </summary>
        public DockVisibility Visibility { get => visibility; set { visibility = value; Visible = value != DockVisibility.Hidden; if (value == DockVisibility.Hidden) DockManager?.RaiseClosedPanel(this); } }
        public Size OriginalSize { get; set; }
        public Size FloatSize { get; set; }
        public Point FloatLocation { get; set; }
        public bool Pinned { get; set; }
        public DockPanelOptions Options { get; } = new DockPanelOptions();
        public DockPanelImageOptions ImageOptions { get; } = new DockPanelImageOptions();
        public DockPanel ActiveChild { get; set; }
        public bool Tabbed { get; set; }
        public void Close() => Visibility = DockVisibility.Hidden;
        public void Show() => Visibility = DockVisibility.Visible;
        public void DockTo(DockingStyle style) => Dock = style;
        /// <summary>
        /// Does nothing here, so the panel stays where it is docked, unlike DevExpress, which turns
        /// it into a floating panel.
        /// </summary>
        public void MakeFloat() { }
    }
    public class DockPanelImageOptions { public Image Image { get; set; } public Utils.Svg.SvgImage SvgImage { get; set; } public int ImageIndex { get; set; } = -1; }
    public class DockPanelOptions { public bool ShowCloseButton { get; set; } = true; public bool ShowAutoHideButton { get; set; } = true; public bool ShowMaximizeButton { get; set; } = true; public bool FloatOnDblClick { get; set; } = true; public bool AllowFloating { get; set; } = true; }

    public class DockPanelCollection : List<DockPanel> { public DockPanel this[string name] => this.FirstOrDefault(p => p.Name == name || p.Text == name); public DockPanel this[Guid id] => this.FirstOrDefault(p => p.ID == id); }

    public class DockManager : Component, ISupportInitialize
    {
        ContainerControl form;
        public DockManager() { }
        public DockManager(IContainer container) { container?.Add(this); }
        public ContainerControl Form { get => form; set => form = value; }
        public DockPanelCollection Panels { get; } = new DockPanelCollection();
        public DockPanelCollection RootPanels => Panels;
        public List<string> TopZIndexControls { get; } = new List<string>();
        public object MenuManager { get; set; }
        public object Images { get; set; }
        public object Controller { get; set; }
        public event DockPanelEventHandler ClosedPanel;
        public event DockPanelEventHandler RegisterDockPanel;
        public event DockingEventHandler Docking;
        public event EndSizingEventHandler EndSizing;
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        internal void RaiseClosedPanel(DockPanel p) => ClosedPanel?.Invoke(this, new DockPanelEventArgs(p));
        public DockPanel AddPanel(DockingStyle dock)
        {
            var p = new DockPanel(this, dock) { Size = new Size(200, 200) };
            Panels.Add(p);
            form?.Controls.Add(p);
            if (dock != DockingStyle.Fill) p.BringToFront();
            RegisterDockPanel?.Invoke(this, new DockPanelEventArgs(p));
            return p;
        }
        public void RemovePanel(DockPanel panel) { Panels.Remove(panel); panel.Parent?.Controls.Remove(panel); panel.Dispose(); }
        public int Count => Panels.Count;
        public DockPanel this[int index] => Panels[index];
        public void SaveToStream(Stream stream) => SaveLayoutToStream(stream);
        public void RestoreFromStream(Stream stream) => RestoreLayoutFromStream(stream);
        /// <summary>
        /// Writes one text line per panel with its name, dock style, width, height and visibility
        /// separated by bars, unlike DevExpress, which saves an XML layout; RestoreLayoutFromStream
        /// reads only this line format.
        /// </summary>
        public void SaveLayoutToStream(Stream stream) { using (var w = new StreamWriter(stream, System.Text.Encoding.UTF8, 1024, true)) foreach (var p in Panels) w.WriteLine($"{p.Name}|{(int)p.Dock}|{p.Width}|{p.Height}|{(int)p.Visibility}"); }
        public void RestoreLayoutFromStream(Stream stream)
        {
            using (var r = new StreamReader(stream, System.Text.Encoding.UTF8, true, 1024, true))
                for (var line = r.ReadLine(); line != null; line = r.ReadLine())
                {
                    var f = line.Split('|'); var p = Panels.FirstOrDefault(x => x.Name == f[0]);
                    if (p == null || f.Length < 5) continue;
                    p.Dock = (DockingStyle)int.Parse(f[1]); p.Width = int.Parse(f[2]); p.Height = int.Parse(f[3]); p.Visibility = (DockVisibility)int.Parse(f[4]);
                }
        }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraBars.Navigation
{
    public class NavigationPageBase : Panel { public string Caption { get => Text; set => Text = value; } public string PageText { get => Text; set => Text = value; } }
    public class TabNavigationPage : NavigationPageBase { }
    public class NavigationPage : NavigationPageBase { }
    public class SelectedPageChangedEventArgs : EventArgs
    {
        public SelectedPageChangedEventArgs(NavigationPageBase oldPage, NavigationPageBase page) { OldPage = oldPage; Page = page; }
        public NavigationPageBase OldPage { get; }
        public NavigationPageBase Page { get; }
    }
    public delegate void SelectedPageChangedEventHandler(object sender, SelectedPageChangedEventArgs e);

    // Pages with a row of header buttons.
    public class TabPane : Panel, ISupportInitialize
    {
        readonly FlowLayoutPanel headers = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 26 };
        NavigationPageBase selected;
        public TabPane() { Controls.Add(headers); }
        public BarItemAppearances AppearanceButton { get; } = new BarItemAppearances();
        public Size RegularSize { get => Size; set => Size = value; }
        public List<NavigationPageBase> Pages { get; } = new List<NavigationPageBase>();
        public NavigationPageBase SelectedPage { get => selected; set => Select(value); }
        public int SelectedPageIndex { get => Pages.IndexOf(selected); set => Select(value >= 0 && value < Pages.Count ? Pages[value] : null); }
        public event SelectedPageChangedEventHandler SelectedPageChanged;
        void Select(NavigationPageBase page)
        {
            if (page == selected) return;
            var old = selected; selected = page;
            foreach (var p in Pages) p.Visible = p == page;
            // The selected page's header button takes the Pressed appearance's font style.
            foreach (Button b in headers.Controls) b.Font = b.Tag == page && AppearanceButton.Pressed.Options.UseFont ? new Font(b.Font, AppearanceButton.Pressed.FontStyleDelta) : headers.Font;
            SelectedPageChanged?.Invoke(this, new SelectedPageChangedEventArgs(old, page));
        }
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            headers.Controls.Clear();
            foreach (var p in Pages) { var page = p; var b = new Button { Text = p.Caption, AutoSize = true, Tag = p }; b.Click += (s, e) => Select(page); headers.Controls.Add(b); if (p.Parent != this) Controls.Add(p); p.Dock = DockStyle.Fill; p.BringToFront(); }
            Select(selected ?? Pages.FirstOrDefault());
        }
        public void BeginInit() { }
        public void EndInit() { }
    }
    public class NavigationFrame : TabPane { }
    public class OfficeNavigationBar : Control { }
    public class TileNavPane : Control { }
}
