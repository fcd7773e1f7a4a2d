// Stand-in for DevExpress XtraLayout, XtraTab and XtraNavBar: layout items place their controls and captions, tab control/pages on TabControl, nav bar groups with clickable item links.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraLayout.Utils;

namespace DevExpress.XtraLayout.Utils
{
    public enum LayoutVisibility { Always, Never, OnlyInCustomization, OnlyInRuntime }
    public struct Padding
    {
        public Padding(int all) { Left = Right = Top = Bottom = all; }
        public Padding(int left, int right, int top, int bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
    }
}

namespace DevExpress.XtraLayout
{
    public enum SizeConstraintsType { Default, SupportHorzAlignment, Custom }
    public enum TextAlignModeItem { UseParentOptions, AutoSize, CustomSize }

    public class BaseLayoutItem : Component
    {
        LayoutVisibility visibility;
        public string Name { get; set; } = "";
        public virtual string Text { get; set; } = "";
        public string CustomizationFormText { get; set; } = "";
        public bool TextVisible { get; set; } = true;
        public Point Location { get; set; }
        public Size Size { get; set; }
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
        public Size TextSize { get; set; }
        public int TextToControlDistance { get; set; } = 5;
        public Locations TextLocation { get; set; }
        public TextAlignModeItem TextAlignMode { get; set; }
        public SizeConstraintsType SizeConstraintsType { get; set; }
        public Utils.Padding Padding { get; set; }
        public Utils.Padding Spacing { get; set; }
        public AppearanceObject AppearanceItemCaption { get; } = new AppearanceObject();
        public object Tag { get; set; }
        public bool AllowHotTrack { get; set; }
        public LayoutControlGroup Parent { get; internal set; }
        public LayoutControl Owner => Parent?.Owner ?? (this as LayoutControlGroup)?.OwnerControl;
        public LayoutVisibility Visibility { get => visibility; set { visibility = value; Owner?.ArrangeItems(); } }
        public bool Visible => visibility == LayoutVisibility.Always || visibility == LayoutVisibility.OnlyInRuntime;
        public int Width { get => Size.Width; set => Size = new Size(value, Size.Height); }
        public int Height { get => Size.Height; set => Size = new Size(Size.Width, value); }
        public Rectangle Bounds => new Rectangle(Location, Size);
        public void BeginInit() { }
        public void EndInit() { }
        public void HideToCustomization() => Visibility = LayoutVisibility.Never;
        public void RestoreFromCustomization() => Visibility = LayoutVisibility.Always;
        internal Point Offset => Parent == null || Parent.Parent == null ? Point.Empty : new Point(Parent.Location.X + Parent.Offset.X, Parent.Location.Y + Parent.Offset.Y + (Parent.GroupBordersVisible && Parent.TextVisible ? 20 : 0));
    }

    public class LayoutControlItem : BaseLayoutItem, ISupportInitialize
    {
        internal readonly Label CaptionLabel = new Label { AutoSize = false, TextAlign = ContentAlignment.MiddleLeft };
        public LayoutControlItem() { }
        public LayoutControlItem(LayoutControl layout, Control control) { Control = control; layout?.Root.Items.Add(this); }
        public Control Control { get; set; }
        public bool FillControlToClientArea { get; set; } = true;
        public ContentAlignment ControlAlignment { get; set; } = ContentAlignment.MiddleLeft;
        public bool ContentVisible { get; set; } = true;
        public LayoutControlItemImageOptions ImageOptions { get; } = new LayoutControlItemImageOptions();
        internal void Arrange(LayoutControl layout)
        {
            if (Control == null) return;
            if (Control.Parent != layout) layout.Controls.Add(Control);
            if (CaptionLabel.Parent != layout) layout.Controls.Add(CaptionLabel);
            bool visible = Visible && Parent?.IsVisibleChain != false;
            var o = Offset; var r = new Rectangle(Location.X + o.X, Location.Y + o.Y, Size.Width, Size.Height);
            r.Inflate(-2, -2);
            bool showText = TextVisible && !string.IsNullOrEmpty(Text);
            CaptionLabel.Text = Text; CaptionLabel.Visible = visible && showText;
            Control.Visible = visible && ContentVisible;
            if (r.Width <= 0 || r.Height <= 0) return;
            if (showText && TextLocation == Locations.Top)
            {
                int th = TextSize.Height > 0 ? TextSize.Height : 16;
                CaptionLabel.Bounds = new Rectangle(r.X, r.Y, r.Width, th);
                Control.Bounds = new Rectangle(r.X, r.Y + th + 2, r.Width, Math.Max(1, r.Height - th - 2));
            }
            else if (showText)
            {
                int tw = TextSize.Width > 0 ? TextSize.Width : TextRenderer.MeasureText(Text, layout.Font).Width + 4;
                CaptionLabel.Bounds = new Rectangle(r.X, r.Y, tw, Math.Min(r.Height, 22));
                Control.Bounds = new Rectangle(r.X + tw + TextToControlDistance, r.Y, Math.Max(1, r.Width - tw - TextToControlDistance), FillControlToClientArea ? r.Height : Math.Min(r.Height, Control.Height));
            }
            else Control.Bounds = r;
        }
    }
    public class LayoutControlItemImageOptions { public Image Image { get; set; } }

    public class EmptySpaceItem : BaseLayoutItem, ISupportInitialize { }
    public class SimpleSeparator : BaseLayoutItem, ISupportInitialize { }
    public class SimpleLabelItem : BaseLayoutItem, ISupportInitialize { }
    public class SplitterItem : BaseLayoutItem, ISupportInitialize { }

    public class LayoutItemCollection : List<BaseLayoutItem>
    {
        readonly LayoutControlGroup owner;
        internal LayoutItemCollection(LayoutControlGroup owner) { this.owner = owner; }
        public new void Add(BaseLayoutItem item) { item.Parent = owner; base.Add(item); }
        public void AddRange(BaseLayoutItem[] items) { foreach (var i in items) Add(i); }
        public BaseLayoutItem FindByName(string name) => this.FirstOrDefault(i => i.Name == name);
    }

    // Every item of a layout control, groups' items included.
    public class ReadOnlyItemCollection : List<BaseLayoutItem>
    {
        internal ReadOnlyItemCollection(IEnumerable<BaseLayoutItem> items) : base(items) { }
        public BaseLayoutItem FindByName(string name) => this.FirstOrDefault(i => i.Name == name);
    }

    public class LayoutControlGroup : BaseLayoutItem, ISupportInitialize
    {
        public LayoutControlGroup() { Items = new LayoutItemCollection(this); }
        internal LayoutControl OwnerControl;
        public LayoutItemCollection Items { get; }
        public bool GroupBordersVisible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public bool EnableIndentsWithoutBorders { get; set; } = true;
        public bool Expanded { get; set; } = true;
        public int TabIndex { get; set; }
        public Utils.Padding CaptionImagePadding { get; set; }
        public LayoutControlItem AddItem(string text, Control control) { var i = new LayoutControlItem { Text = text, Control = control, Name = control?.Name ?? "" }; Items.Add(i); Owner?.ArrangeItems(); return i; }
        public LayoutControlItem AddItem() { var i = new LayoutControlItem(); Items.Add(i); return i; }
        public LayoutControlGroup AddGroup(string text) { var g = new LayoutControlGroup { Text = text }; Items.Add(g); return g; }
        public TabbedControlGroup AddTabbedGroup() { var g = new TabbedControlGroup(); Items.Add(g); return g; }
        internal bool IsVisibleChain => Visible && (Parent?.IsVisibleChain ?? true) && Expanded;
        /// <summary>
        /// Items on every tab page of a TabbedControlGroup are gathered here, so ArrangeItems
        /// places and shows controls from all pages at once. DevExpress shows only the selected
        /// page's items. In this stub, SelectedTabPage and SelectedTabPageIndex are plain stored
        /// values that change nothing on screen.
        /// </summary>
        internal IEnumerable<LayoutControlItem> AllControlItems => Items.SelectMany(i => i is TabbedControlGroup t ? t.TabPages.OfType<LayoutControlGroup>().SelectMany(p => p.AllControlItems) : i is LayoutControlGroup g ? g.AllControlItems : i is LayoutControlItem ci ? new[] { ci } : Enumerable.Empty<LayoutControlItem>());
    }

    public class LayoutGroup : LayoutControlGroup { }

    public class TabbedControlGroup : LayoutControlGroup
    {
        public TabbedControlGroup() { TabPages = new LayoutItemCollection(this); }
        public LayoutItemCollection TabPages { get; }
        public LayoutControlGroup SelectedTabPage { get; set; }
        public int SelectedTabPageIndex { get; set; }
    }

    public class OptionsCustomizationForm { public Rectangle DesignTimeCustomizationFormPositionAndSize { get; set; } public bool ShowLoadButton { get; set; } = true; public bool ShowSaveButton { get; set; } = true; }
    public class OptionsView { public bool UseDefaultDragAndDropRendering { get; set; } = true; public bool AllowHotTrack { get; set; } }

    // Places each item's control (and its caption label) at the item's bounds.
    public class LayoutControl : Panel, ISupportInitialize
    {
        int initCount; LayoutControlGroup root;
        public LayoutControl() { Root = new LayoutControlGroup { Name = "Root", GroupBordersVisible = false, TextVisible = false }; }
        public LayoutControlGroup Root { get => root; set { root = value; if (value != null) value.OwnerControl = this; } }
        public bool AllowCustomization { get; set; } = true;
        public OptionsCustomizationForm OptionsCustomizationForm { get; } = new OptionsCustomizationForm();
        public OptionsView OptionsView { get; } = new OptionsView();
        public object StyleController { get; set; }
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public ReadOnlyItemCollection Items => new ReadOnlyItemCollection(root == null ? Enumerable.Empty<BaseLayoutItem>() : Flatten(root));
        static IEnumerable<BaseLayoutItem> Flatten(LayoutControlGroup g) { foreach (var i in g.Items) { yield return i; if (i is LayoutControlGroup sg) foreach (var x in Flatten(sg)) yield return x; } }
        public LayoutControlItem GetItemByControl(Control control) => root?.AllControlItems.FirstOrDefault(i => i.Control == control);
        public void BeginUpdate() => initCount++;
        public void EndUpdate() { if (initCount > 0) initCount--; ArrangeItems(); }
        public void BeginInit() => initCount++;
        public void EndInit() { if (initCount > 0) initCount--; ArrangeItems(); }
        internal void ArrangeItems()
        {
            if (initCount > 0 || root == null) return;
            SuspendLayout();
            foreach (var i in root.AllControlItems) i.Arrange(this);
            ResumeLayout();
        }
        protected override void OnCreateControl() { base.OnCreateControl(); ArrangeItems(); }
        /// <summary>
        /// Writes one pipe-separated text line per item, with name, location X and Y, width, height
        /// and the visibility number, instead of the XML layout DevExpress writes. A layout saved
        /// by the real control and one saved here are not interchangeable, and
        /// RestoreLayoutFromStream reads only this line format.
        /// </summary>
        public void SaveLayoutToStream(Stream stream) { using (var w = new StreamWriter(stream, System.Text.Encoding.UTF8, 1024, true)) foreach (var i in Items) w.WriteLine($"{i.Name}|{i.Location.X}|{i.Location.Y}|{i.Size.Width}|{i.Size.Height}|{(int)i.Visibility}"); }
        public void RestoreLayoutFromStream(Stream stream)
        {
            var items = Items.ToList();
            using (var r = new StreamReader(stream, System.Text.Encoding.UTF8, true, 1024, true))
                for (var line = r.ReadLine(); line != null; line = r.ReadLine())
                {
                    var f = line.Split('|'); var i = items.FirstOrDefault(x => x.Name == f[0]);
                    if (i == null || f.Length < 6) continue;
                    i.Location = new Point(int.Parse(f[1]), int.Parse(f[2])); i.Size = new Size(int.Parse(f[3]), int.Parse(f[4])); i.Visibility = (LayoutVisibility)int.Parse(f[5]);
                }
            ArrangeItems();
        }
        /// <summary>
        /// Both methods have empty bodies here, so no customization form ever opens or closes,
        /// unlike DevExpress, which shows and hides its Customization Form window.
        /// </summary>
        public void ShowCustomizationForm() { }
        public void HideCustomizationForm() { }
    }
}

namespace DevExpress.XtraTab
{
    public enum TabHeaderLocation { Top, Bottom, Left, Right }
    public enum TabOrientation { Default, Horizontal, Vertical }
    [Flags] public enum TabButtons { None = 0, Prev = 1, Next = 2, Close = 4, Default = 8, DropDown = 16 }
    public enum TabButtonShowMode { Default, Always, WhenNeeded, Never }
    public enum ClosePageButtonShowMode { Default, InActiveTabPageHeader, InAllTabPageHeaders, InTabControlHeader }

    public class TabPageChangedEventArgs : EventArgs
    {
        public TabPageChangedEventArgs(XtraTabPage prevPage, XtraTabPage page) { PrevPage = prevPage; Page = page; }
        public XtraTabPage PrevPage { get; }
        public XtraTabPage Page { get; }
    }
    public delegate void TabPageChangedEventHandler(object sender, TabPageChangedEventArgs e);
    public class TabPageChangingEventArgs : TabPageChangedEventArgs
    {
        public TabPageChangingEventArgs(XtraTabPage prevPage, XtraTabPage page) : base(prevPage, page) { }
        public bool Cancel { get; set; }
    }
    public delegate void TabPageChangingEventHandler(object sender, TabPageChangingEventArgs e);

    public class PageAppearance
    {
        public AppearanceObject Header { get; } = new AppearanceObject();
        public AppearanceObject HeaderActive { get; } = new AppearanceObject();
        public AppearanceObject PageClient { get; } = new AppearanceObject();
    }

    public class XtraTabPage : TabPage
    {
        bool pageVisible = true; int index = -1;
        public XtraTabPage() { UseVisualStyleBackColor = true; }
        public XtraTabPage(string text) : this() { Text = text; }
        public PageAppearance Appearance { get; } = new PageAppearance();
        public bool PageEnabled { get => Enabled; set => Enabled = value; }
        /// <summary>
        /// Hiding a page in this stub removes it from TabPages, remembering its index and owning
        /// control, and showing it inserts it again, so TabPages.Count and page indexes change
        /// while a page is hidden. DevExpress keeps hidden pages in TabPages and hides only their
        /// headers.
        /// </summary>
        public bool PageVisible
        {
            get => pageVisible;
            set
            {
                if (pageVisible == value) return; pageVisible = value;
                var tc = value ? Owner : Parent as XtraTabControl;
                if (tc == null) return;
                if (!value) { index = tc.TabPages.IndexOf(this); Owner = tc; tc.TabPages.Remove(this); }
                else if (!tc.TabPages.Contains(this)) tc.TabPages.Insert(Math.Min(Math.Max(0, index), tc.TabPages.Count), this);
            }
        }
        internal XtraTabControl Owner;
        public string Tooltip { get => ToolTipText; set => ToolTipText = value; }
        public Image Image { get; set; }
        public TabPageImageOptions ImageOptions { get; } = new TabPageImageOptions();
        public DefaultBoolean ShowCloseButton { get; set; }
        public XtraTabControl TabControl => Parent as XtraTabControl ?? Owner;
    }
    public class TabPageImageOptions { public Image Image { get; set; } }

    public class XtraTabControl : TabControl, ISupportInitialize
    {
        XtraTabPage previous; bool showHeader = true;
        public XtraTabControl() { }
        public PageAppearance AppearancePage { get; } = new PageAppearance();
        public new AppearanceObject Appearance { get; } = new AppearanceObject();
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public XtraTabPage SelectedTabPage { get => SelectedTab as XtraTabPage; set { if (value != null && TabPages.Contains(value)) SelectedTab = value; } }
        public int SelectedTabPageIndex { get => SelectedIndex; set => SelectedIndex = value; }
        public TabButtons HeaderButtons { get; set; }
        public TabButtonShowMode HeaderButtonsShowMode { get; set; }
        public TabHeaderLocation HeaderLocation { get => (TabHeaderLocation)(int)Alignment; set => Alignment = (TabAlignment)(int)value; }
        public TabOrientation HeaderOrientation { get; set; }
        public ClosePageButtonShowMode ClosePageButtonShowMode { get; set; }
        public BorderStyle BorderStylePage { get; set; }
        public DefaultBoolean ShowTabHeader
        {
            get => showHeader ? DefaultBoolean.True : DefaultBoolean.False;
            set { showHeader = value != DefaultBoolean.False; if (!showHeader) { base.Appearance = TabAppearance.FlatButtons; SizeMode = TabSizeMode.Fixed; ItemSize = new Size(0, 1); } }
        }
        public event TabPageChangedEventHandler SelectedPageChanged;
        public event TabPageChangingEventHandler SelectedPageChanging;
        public event EventHandler CloseButtonClick;
        protected override void OnSelecting(TabControlCancelEventArgs e)
        {
            base.OnSelecting(e);
            var ce = new TabPageChangingEventArgs(SelectedTabPage, e.TabPage as XtraTabPage);
            SelectedPageChanging?.Invoke(this, ce);
            e.Cancel = ce.Cancel;
        }
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            var page = SelectedTabPage;
            if (page == previous) return;
            var prev = previous; previous = page;
            SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(prev, page));
        }
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); if (previous == null && SelectedTabPage != null) previous = SelectedTabPage; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraNavBar
{
    public enum NavBarViewKind { Default, ExplorerBar, SideBar, NavigationPane }
    public enum NavBarGroupStyle { Default, LargeIconsText, SmallIconsText, LargeIconsList, SmallIconsList, ControlContainer }
    public enum NavPaneState { Expanded, Collapsed }

    public class NavBarLinkEventArgs : EventArgs
    {
        public NavBarLinkEventArgs(NavBarItemLink link) { Link = link; }
        public NavBarItemLink Link { get; }
    }
    public delegate void NavBarLinkEventHandler(object sender, NavBarLinkEventArgs e);
    public class NavBarGroupEventArgs : EventArgs { public NavBarGroupEventArgs(NavBarGroup group) { Group = group; } public NavBarGroup Group { get; } }
    public delegate void NavBarGroupEventHandler(object sender, NavBarGroupEventArgs e);

    public class NavElementImageOptions { public Image SmallImage { get; set; } public Image LargeImage { get; set; } public Utils.Svg.SvgImage SvgImage { get; set; } }

    public class NavElement : Component
    {
        string caption = ""; bool visible = true;
        public string Caption { get => caption; set { caption = value ?? ""; NavBar?.Rebuild(); } }
        public string Name { get; set; } = "";
        public string Hint { get; set; } = "";
        public object Tag { get; set; }
        public bool Visible { get => visible; set { visible = value; NavBar?.Rebuild(); } }
        public Image SmallImage { get => ImageOptions.SmallImage; set => ImageOptions.SmallImage = value; }
        public Image LargeImage { get => ImageOptions.LargeImage; set => ImageOptions.LargeImage = value; }
        public NavElementImageOptions ImageOptions { get; } = new NavElementImageOptions();
        public int SmallImageIndex { get; set; } = -1;
        public int LargeImageIndex { get; set; } = -1;
        public NavBarControl NavBar { get; internal set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public class NavBarItem : NavElement
    {
        bool enabled = true;
        public NavBarItem() { }
        public NavBarItem(string caption) { Caption = caption; }
        public bool Enabled { get => enabled; set { enabled = value; NavBar?.Rebuild(); } }
        public List<NavBarItemLink> Links { get; } = new List<NavBarItemLink>();
        public event NavBarLinkEventHandler LinkClicked;
        public event NavBarLinkEventHandler LinkPressed;
        internal void RaiseClicked(NavBarItemLink link) { LinkPressed?.Invoke(this, new NavBarLinkEventArgs(link)); LinkClicked?.Invoke(this, new NavBarLinkEventArgs(link)); }
    }

    public class NavBarItemLink
    {
        bool visible = true;
        internal NavBarItemLink(NavBarItem item, NavBarGroup group) { Item = item; Group = group; }
        public NavBarItem Item { get; }
        public NavBarGroup Group { get; internal set; }
        public bool Visible { get => visible; set { visible = value; Group?.NavBar?.Rebuild(); } }
        public string Caption => Item.Caption;
        public string ItemName => Item.Name;
        public bool Enabled => Item.Enabled;
        public NavBarControl NavBar => Group?.NavBar;
    }
    public class NavBarItemLinkCollection : List<NavBarItemLink>
    {
        readonly NavBarGroup group;
        internal NavBarItemLinkCollection(NavBarGroup group) { this.group = group; }
        public NavBarItemLink Add(NavBarItem item) { var l = new NavBarItemLink(item, group); base.Add(l); item.Links.Add(l); if (group.NavBar != null && !group.NavBar.Items.Contains(item)) group.NavBar.Items.Add(item); group.NavBar?.Rebuild(); return l; }
        public void AddRange(NavBarItemLink[] links) { foreach (var l in links) { l.Group = group; base.Add(l); } group.NavBar?.Rebuild(); }
        public void AddRange(NavBarItem[] items) { foreach (var i in items) Add(i); }
        public new void Remove(NavBarItemLink link) { base.Remove(link); link.Item.Links.Remove(link); group.NavBar?.Rebuild(); }
    }

    public class NavBarGroupControlContainer : Panel { public NavBarGroupControlContainer() { Dock = DockStyle.Fill; } }

    public class NavBarGroup : NavElement
    {
        bool expanded;
        public NavBarGroup() { ItemLinks = new NavBarItemLinkCollection(this); }
        public NavBarGroup(string caption) : this() { Caption = caption; }
        public NavBarItemLinkCollection ItemLinks { get; }
        public bool Expanded { get => expanded; set { expanded = value; NavBar?.Rebuild(); } }
        public NavBarGroupStyle GroupStyle { get; set; }
        public NavBarGroupControlContainer ControlContainer { get; set; }
        public int GroupClientHeight { get; set; } = 80;
        public bool GroupCaptionUseImage { get; set; }
        public NavBarItemLink AddItem() { var i = new NavBarItem(); return ItemLinks.Add(i); }
        public NavBarItemLink AddItem(NavBarItem item) => ItemLinks.Add(item);
        public int VisibleItemLinksCount => ItemLinks.Count(l => l.Visible && l.Item.Visible);
    }

    public class NavGroupCollection : List<NavBarGroup>
    {
        readonly NavBarControl owner;
        internal NavGroupCollection(NavBarControl owner) { this.owner = owner; }
        public NavBarGroup Add(NavBarGroup group) { group.NavBar = owner; base.Add(group); foreach (var l in group.ItemLinks) { l.Item.NavBar = owner; if (!owner.Items.Contains(l.Item)) owner.Items.Add(l.Item); } owner.Rebuild(); return group; }
        public NavBarGroup Add() => Add(new NavBarGroup());
        public void AddRange(NavBarGroup[] groups) { foreach (var g in groups) Add(g); }
        public new void Clear() { base.Clear(); owner.Rebuild(); }
        public NavBarGroup this[string name] => this.FirstOrDefault(g => g.Name == name || g.Caption == name);
    }
    public class NavItemCollection : List<NavBarItem>
    {
        readonly NavBarControl owner;
        internal NavItemCollection(NavBarControl owner) { this.owner = owner; }
        public new NavBarItem Add(NavBarItem item) { item.NavBar = owner; base.Add(item); return item; }
        public NavBarItem Add() => Add(new NavBarItem());
        public void AddRange(NavBarItem[] items) { foreach (var i in items) Add(i); }
        public NavBarItem this[string name] => this.FirstOrDefault(i => i.Name == name || i.Caption == name);
    }

    public class OptionsNavPane { public int ExpandedWidth { get; set; } = 200; public NavPaneState NavPaneState { get; set; } public bool ShowOverflowButton { get; set; } = true; public bool ShowExpandButton { get; set; } = true; public bool AllowOptionsMenuItem { get; set; } }

    // Group header buttons and LinkLabels for the items; clicking a link raises LinkClicked.
    public class NavBarControl : Panel, ISupportInitialize
    {
        int updateCount; bool dirty; NavBarGroup active;
        public NavBarControl() { Groups = new NavGroupCollection(this); Items = new NavItemCollection(this); AutoScroll = true; BackColor = SystemColors.Window; }
        public NavGroupCollection Groups { get; }
        public NavItemCollection Items { get; }
        public NavBarGroup ActiveGroup { get => active; set { active = value; ActiveGroupChanged?.Invoke(this, new NavBarGroupEventArgs(value)); Rebuild(); } }
        public NavBarViewKind PaintStyleKind { get; set; }
        public string PaintStyleName { get; set; } = "";
        public OptionsNavPane OptionsNavPane { get; } = new OptionsNavPane();
        public string ContentButtonHint { get; set; } = "";
        public bool ExplorerBarShowGroupButtons { get; set; } = true;
        public object SmallImages { get; set; }
        public object LargeImages { get; set; }
        public NavElementAppearances Appearance { get; } = new NavElementAppearances();
        public event NavBarLinkEventHandler LinkClicked;
        public event NavBarLinkEventHandler LinkPressed;
        public event NavBarGroupEventHandler GroupExpanded;
        public event NavBarGroupEventHandler GroupCollapsed;
        public event NavBarGroupEventHandler ActiveGroupChanged;
        public void BeginUpdate() => updateCount++;
        public void EndUpdate() { if (updateCount > 0) updateCount--; if (updateCount == 0 && dirty) Rebuild(); }
        public void BeginInit() => updateCount++;
        public void EndInit() => EndUpdate();
        /// <summary>
        /// Builds the bar from child WinForms controls: a flat Button per visible group, a hosting
        /// Panel for a ControlContainer group, and a LinkLabel per visible link. DevExpress draws
        /// groups and links itself. PaintStyleKind, PaintStyleName, SmallImages and LargeImages are
        /// stored but never read, so every view kind looks the same here.
        /// </summary>
        internal void Rebuild()
        {
            dirty = true;
            if (updateCount > 0 || !IsHandleCreated) return;
            dirty = false;
            SuspendLayout();
            var keep = Groups.Select(g => g.ControlContainer).Where(c => c != null).ToList();
            foreach (Control c in Controls.Cast<Control>().ToList()) { Controls.Remove(c); if (!keep.Contains(c)) c.Dispose(); }
            var panels = new List<Control>();
            foreach (var g in Groups.Where(x => x.Visible))
            {
                var group = g;
                var header = new Button { Text = g.Caption, Dock = DockStyle.Top, Height = 26, TextAlign = ContentAlignment.MiddleLeft, FlatStyle = FlatStyle.Flat, Font = new Font(Font, FontStyle.Bold), Tag = g, Image = g.SmallImage, ImageAlign = ContentAlignment.MiddleLeft, TextImageRelation = TextImageRelation.ImageBeforeText };
                header.Click += (s, e) => { group.Expanded = !group.Expanded; (group.Expanded ? GroupExpanded : GroupCollapsed)?.Invoke(this, new NavBarGroupEventArgs(group)); active = group; };
                panels.Add(header);
                if (!g.Expanded) continue;
                if (g.GroupStyle == NavBarGroupStyle.ControlContainer && g.ControlContainer != null)
                {
                    var host = new Panel { Dock = DockStyle.Top, Height = g.GroupClientHeight };
                    g.ControlContainer.Dock = DockStyle.Fill; host.Controls.Add(g.ControlContainer); panels.Add(host);
                    continue;
                }
                var flow = new FlowLayoutPanel { Dock = DockStyle.Top, FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, Padding = new System.Windows.Forms.Padding(12, 2, 2, 4) };
                foreach (var l in g.ItemLinks.Where(x => x.Visible && x.Item.Visible))
                {
                    var link = l;
                    var ll = new LinkLabel { Text = l.Caption, AutoSize = true, Enabled = l.Enabled, Tag = l, Margin = new System.Windows.Forms.Padding(2) };
                    if (!string.IsNullOrEmpty(l.Item.Hint)) new ToolTip().SetToolTip(ll, l.Item.Hint);
                    ll.LinkClicked += (s, e) => { l.Item.RaiseClicked(link); LinkPressed?.Invoke(this, new NavBarLinkEventArgs(link)); LinkClicked?.Invoke(this, new NavBarLinkEventArgs(link)); };
                    flow.Controls.Add(ll);
                }
                panels.Add(flow);
            }
            for (int i = panels.Count - 1; i >= 0; i--) Controls.Add(panels[i]);
            ResumeLayout();
        }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Rebuild(); }
        /// <summary>
        /// Saves one line per group with name, caption and expanded state instead of the XML layout
        /// DevExpress writes. RestoreFromStream restores only Expanded, and only for a group whose
        /// name and caption both match a saved line.
        /// </summary>
        public void SaveToStream(Stream stream) { using (var w = new StreamWriter(stream, System.Text.Encoding.UTF8, 1024, true)) foreach (var g in Groups) w.WriteLine($"{g.Name}|{g.Caption}|{g.Expanded}"); }
        public void RestoreFromStream(Stream stream)
        {
            using (var r = new StreamReader(stream, System.Text.Encoding.UTF8, true, 1024, true))
                for (var line = r.ReadLine(); line != null; line = r.ReadLine())
                {
                    var f = line.Split('|'); if (f.Length < 3) continue;
                    var g = Groups.FirstOrDefault(x => x.Name == f[0] && x.Caption == f[1]); if (g != null && bool.TryParse(f[2], out var ex)) g.Expanded = ex;
                }
        }
    }
    public class NavElementAppearances { public AppearanceObject Item { get; } = new AppearanceObject(); public AppearanceObject GroupHeader { get; } = new AppearanceObject(); public AppearanceObject Background { get; } = new AppearanceObject(); }
}
