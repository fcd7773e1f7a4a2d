// Stand-in for DevExpress Utils, LookAndFeel and Data enums: appearances, tool tips, image collections, menus, SVG images.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    /// <summary>
    /// Imitates DevExpress utility types with WinForms parts. Appearances push colours and fonts
    /// onto controls, and one WinForms ToolTip per controller carries every hint. Image collections
    /// wrap an ImageList, and menu items turn into ToolStrip items when a menu is shown. SVG images
    /// only hold a name, a path or bytes and render blank bitmaps, while the rest are enums and
    /// plain option holders.
    /// </summary>
    public enum DefaultBoolean { True, False, Default }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum FormatType { None, Numeric, DateTime, Custom }
    public enum ToolTipIconType { None, Application, Asterisk, Error, Exclamation, Hand, Information, Question, Warning, WindLogo }
    public enum ToolTipLocation { Default, BottomLeft, BottomCenter, BottomRight, TopLeft, TopCenter, TopRight, LeftTop, LeftCenter, LeftBottom, RightTop, RightCenter, RightBottom }
    public enum ToolTipType { Default, Standard, SuperTip, Flyout }
    public enum ToolTipAnchor { Default, Object, Cursor }
    public enum ToolTipImageAlignment { Default, Left, Right }
    public enum Locations { Default, Left, Right, Top, Bottom }
    public enum GroupStyle { Default, Standard, Light, Title, Card }

    public class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";
        public IFormatProvider Format { get; set; }
        public string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            if (!string.IsNullOrEmpty(FormatString))
                return FormatString.Contains("{") ? string.Format(FormatString, value) : (value is IFormattable f ? f.ToString(FormatString, null) : value.ToString());
            return value.ToString();
        }
    }

    public class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
        public WordWrap WordWrap { get; set; }
    }

    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseFont { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseImage { get; set; }
        public bool UseBorderColor { get; set; }
    }

    public class AppearanceObject
    {
        Color backColor, foreColor; Font font;
        public event EventHandler Changed;
        public Color BackColor { get => backColor; set { backColor = value; Options.UseBackColor = true; Changed?.Invoke(this, EventArgs.Empty); } }
        public Color BackColor2 { get; set; }
        public Color ForeColor { get => foreColor; set { foreColor = value; Options.UseForeColor = true; Changed?.Invoke(this, EventArgs.Empty); } }
        /// <summary>
        /// Setting BorderColor here leaves Options.UseBorderColor false, whereas DevExpress
        /// appearances switch the matching Use option on when such a property is assigned.
        /// </summary>
        public Color BorderColor { get; set; }
        public Font Font { get => font ?? Control.DefaultFont; set { font = value; Options.UseFont = true; Changed?.Invoke(this, EventArgs.Empty); } }
        public FontStyle FontStyleDelta { get; set; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        public Image Image { get; set; }
        // Hands the colours and font that were set on to a WinForms control.
        public void ApplyTo(Control c)
        {
            if (c == null) return;
            if (Options.UseBackColor && !backColor.IsEmpty) c.BackColor = backColor;
            if (Options.UseForeColor && !foreColor.IsEmpty) c.ForeColor = foreColor;
            if (Options.UseFont && font != null) c.Font = font;
        }
    }

    public class SerializableAppearanceObject : AppearanceObject { }

    public class ToolTipItemImageOptions
    {
        public Image Image { get; set; }
        public ToolTipImageAlignment Alignment { get; set; }
    }

    public class BaseToolTipItem
    {
        public string Text { get; set; } = "";
        public int LeftIndent { get; set; }
        public ToolTipItemImageOptions ImageOptions { get; } = new ToolTipItemImageOptions();
    }
    public class ToolTipItem : BaseToolTipItem { }
    public class ToolTipTitleItem : BaseToolTipItem { }
    public class ToolTipSeparatorItem : BaseToolTipItem { }

    public class ToolTipItemCollection : List<BaseToolTipItem>
    {
        public ToolTipItem Add(string text) { var i = new ToolTipItem { Text = text }; Add(i); return i; }
    }

    public class SuperToolTip
    {
        public ToolTipItemCollection Items { get; } = new ToolTipItemCollection();
        public bool AllowHtmlText { get; set; }
        public bool FixedTooltipWidth { get; set; }
        public int MaxWidth { get; set; }
        public bool IsEmpty => Items.Count == 0;
        public override string ToString() => string.Join(Environment.NewLine, Items.ConvertAll(i => i.Text));
    }

    public class ToolTipControlInfo
    {
        public ToolTipControlInfo() { }
        public ToolTipControlInfo(object obj, string text) { Object = obj; Text = text; }
        public ToolTipControlInfo(object obj, string text, string title) : this(obj, text) { Title = title; }
        public ToolTipControlInfo(object obj, string text, string title, ToolTipIconType iconType) : this(obj, text, title) { IconType = iconType; }
        public object Object { get; set; }
        public string Text { get; set; }
        public string Title { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public ToolTipIconType IconType { get; set; }
        public ToolTipType ToolTipType { get; set; }
    }

    public class ToolTipControllerGetActiveObjectInfoEventArgs : EventArgs
    {
        public ToolTipControllerGetActiveObjectInfoEventArgs(Control c, Point p) { SelectedControl = c; ControlMousePosition = p; }
        public Control SelectedControl { get; }
        public Point ControlMousePosition { get; }
        public ToolTipControlInfo Info { get; set; }
    }

    public interface IToolTipControlClient
    {
        ToolTipControlInfo GetObjectInfo(Point point);
        bool ShowToolTips { get; }
    }

    public class ToolTipControllerShowEventArgs : EventArgs
    {
        public string Title { get; set; }
        public string ToolTip { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public ToolTipIconType IconType { get; set; }
        public ToolTipLocation ToolTipLocation { get; set; }
        public ToolTipIconSize IconSize { get; set; }
        public Control SelectedControl { get; set; }
        public object SelectedObject { get; set; }
    }
    public enum ToolTipIconSize { Small, Large }

    // Shows hints through a WinForms ToolTip.
    public class ToolTipController : Component
    {
        static ToolTipController defaultController;
        readonly ToolTip tip = new ToolTip();
        public ToolTipController() { }
        public ToolTipController(IContainer container) { container?.Add(this); }
        public static ToolTipController DefaultController => defaultController ?? (defaultController = new ToolTipController());
        public bool Rounded { get; set; }
        public bool ShowBeak { get; set; }
        public bool KeepWhileHovered { get; set; }
        public ToolTipLocation ToolTipLocation { get; set; }
        public ToolTipType ToolTipType { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public event EventHandler<ToolTipControllerGetActiveObjectInfoEventArgs> GetActiveObjectInfo;
        public event EventHandler<ToolTipControllerShowEventArgs> BeforeShow;
        /// <summary>
        /// The control is ignored: one WinForms ToolTip serves every control, so this title shows
        /// on all of this controller's hints, whereas DevExpress keeps a title per control.
        /// </summary>
        public void SetTitle(Control c, string title) { tip.ToolTipTitle = title; }
        public void SetToolTip(Control c, string text) { tip.SetToolTip(c, text); }
        public void SetSuperTip(Control c, SuperToolTip st) { if (st != null) tip.SetToolTip(c, st.ToString()); }
        /// <summary>
        /// The control is ignored here too, so the icon applies to every hint of this controller;
        /// every type other than Error, Warning, Exclamation and None maps to the Info icon.
        /// </summary>
        public void SetToolTipIconType(Control c, ToolTipIconType type) { tip.ToolTipIcon = type == ToolTipIconType.Error ? ToolTipIcon.Error : type == ToolTipIconType.Warning || type == ToolTipIconType.Exclamation ? ToolTipIcon.Warning : type == ToolTipIconType.None ? ToolTipIcon.None : ToolTipIcon.Info; }
        public void AddClientControl(Control c) { if (c != null) c.MouseMove += ClientMouseMove; }
        /// <summary>
        /// The client argument is ignored, and ClientMouseMove asks for hint info only when the
        /// control itself implements IToolTipControlClient, whereas DevExpress queries the client
        /// passed here.
        /// </summary>
        public void AddClientControl(Control c, IToolTipControlClient client) => AddClientControl(c);
        public void RemoveClientControl(Control c) { if (c != null) c.MouseMove -= ClientMouseMove; }
        void ClientMouseMove(object sender, MouseEventArgs e)
        {
            var c = (Control)sender;
            ToolTipControlInfo info = (c as IToolTipControlClient)?.GetObjectInfo(e.Location);
            var args = new ToolTipControllerGetActiveObjectInfoEventArgs(c, e.Location) { Info = info };
            GetActiveObjectInfo?.Invoke(this, args);
            if (args.Info != null && tip.GetToolTip(c) != args.Info.Text) tip.SetToolTip(c, args.Info.Text ?? args.Info.SuperTip?.ToString());
        }
        public void ShowHint(string text) => ShowHint(text, Cursor.Position);
        public void ShowHint(string text, Point location) { var f = Form.ActiveForm; if (f != null) tip.Show(text, f, f.PointToClient(location), 3000); }
        public void ShowHint(ToolTipControlInfo info) { if (info != null) ShowHint(info.Text, Cursor.Position); }
        // Shows the hint beside the control: above it for the Top locations, otherwise below it.
        public void ShowHint(string text, Control control, ToolTipLocation location)
        {
            if (control == null) { ShowHint(text); return; }
            tip.Show(text ?? "", control, new Point(0, location.ToString().StartsWith("Top") ? -control.Height : control.Height), 3000);
        }
        public void ShowHint(ToolTipControllerShowEventArgs e, Control control)
        {
            if (e == null) return;
            tip.ToolTipTitle = e.Title ?? ""; SetToolTipIconType(control, e.IconType);
            ShowHint(e.ToolTip ?? e.SuperTip?.ToString(), control, e.ToolTipLocation);
        }
        public void HideHint() { var f = Form.ActiveForm; if (f != null) tip.Hide(f); }
        protected override void Dispose(bool disposing) { if (disposing) tip.Dispose(); base.Dispose(disposing); }
    }

    public class ImageCollectionStreamer
    {
        /// <summary>
        /// The collection is ignored and nothing is read, so assigning ImageStream loads no images,
        /// unlike DevExpress, where the designer's image stream restores the stored images.
        /// </summary>
        public ImageCollectionStreamer(object collection) { }
    }

    // The images of an ImageCollection. Images whose art is not shipped (the designer names them by
    // SetKeyName after loading an image stream) are blank placeholders.
    public class ImageCollectionImages : IEnumerable
    {
        readonly ImageList list;
        // ImageList hands out a copy of an image on every read, so the index each copy came from is kept
        // until the images change, for Remove to find it.
        readonly Dictionary<int, Image> handedOut;
        internal ImageCollectionImages(ImageList list, Dictionary<int, Image> handedOut) { this.list = list; this.handedOut = handedOut; }
        public int Count => list.Images.Count;
        public Image this[int index] { get { var image = list.Images[index]; handedOut[index] = image; return image; } }
        public Image this[string key] => list.Images[key];
        public void Add(Image image) => list.Images.Add(image);
        public void Remove(Image image)
        {
            foreach (var pair in handedOut)
                if (ReferenceEquals(pair.Value, image) && pair.Key < list.Images.Count) { list.Images.RemoveAt(pair.Key); break; }
            handedOut.Clear();
        }
        public void SetKeyName(int index, string name)
        {
            while (list.Images.Count <= index) list.Images.Add(new Bitmap(Math.Max(1, list.ImageSize.Width), Math.Max(1, list.ImageSize.Height)));
            list.Images.SetKeyName(index, name);
        }
        public IEnumerator GetEnumerator() => list.Images.GetEnumerator();
    }

    // Images by index and key, held in an ImageList.
    public class ImageCollection : Component, ISupportInitialize
    {
        readonly ImageList list = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
        public ImageCollection() { }
        public ImageCollection(IContainer container) { container?.Add(this); }
        readonly Dictionary<int, Image> handedOut = new Dictionary<int, Image>();
        public ImageCollectionImages Images => new ImageCollectionImages(list, handedOut);
        Size imageSize = new Size(16, 16);
        // The backing ImageList holds at most 256 x 256; a larger size is kept here and the list's images are scaled to fit.
        public Size ImageSize { get => imageSize; set { imageSize = value; list.ImageSize = new Size(Math.Min(256, value.Width), Math.Min(256, value.Height)); } }
        public ImageCollectionStreamer ImageStream { get; set; }
        public ImageList ImageList => list;
        /// <summary>
        /// galleryPath and index are ignored: the image, or a blank bitmap when it is null, is
        /// appended at the end under the name, whereas DevExpress inserts the gallery image at the
        /// given index.
        /// </summary>
        public void InsertGalleryImage(string name, string galleryPath, Image image, int index)
        {
            if (image == null) image = new Bitmap(Math.Max(1, ImageSize.Width), Math.Max(1, ImageSize.Height));
            list.Images.Add(name, image);
        }
        public void AddImage(Image image) => list.Images.Add(image);
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class SvgImageCollection : Component, ISupportInitialize, IEnumerable<Svg.SvgImage>
    {
        readonly List<Svg.SvgImage> items = new List<Svg.SvgImage>();
        public SvgImageCollection() { }
        public SvgImageCollection(IContainer container) { container?.Add(this); }
        public void Add(string name, Svg.SvgImage image) { image = image ?? new Svg.SvgImage(); image.Name = name; items.Add(image); }
        public void Add(string name, string uri) => items.Add(new Svg.SvgImage { Name = name, Uri = uri });
        public Svg.SvgImage this[int index] => items[index];
        public Svg.SvgImage this[string name] => items.Find(i => i.Name == name);
        public int Count => items.Count;
        public bool ContainsKey(string name) => items.Any(i => i.Name == name);
        public void Remove(Svg.SvgImage image) => items.Remove(image);
        public void BeginInit() { }
        public void EndInit() { }
        public IEnumerator<Svg.SvgImage> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public static class PlacementHelper
    {
        public static Rectangle Arrange(Size size, Rectangle target, ContentAlignment alignment)
        {
            int col = alignment == ContentAlignment.TopLeft || alignment == ContentAlignment.MiddleLeft || alignment == ContentAlignment.BottomLeft ? 0 : alignment == ContentAlignment.TopRight || alignment == ContentAlignment.MiddleRight || alignment == ContentAlignment.BottomRight ? 2 : 1;
            int row = alignment == ContentAlignment.TopLeft || alignment == ContentAlignment.TopCenter || alignment == ContentAlignment.TopRight ? 0 : alignment == ContentAlignment.BottomLeft || alignment == ContentAlignment.BottomCenter || alignment == ContentAlignment.BottomRight ? 2 : 1;
            return new Rectangle(target.X + (target.Width - size.Width) * col / 2, target.Y + (target.Height - size.Height) * row / 2, size.Width, size.Height);
        }
    }

    public class ImageCollectionImageOptions { public Image Image { get; set; } public Image LargeImage { get; set; } public int ImageIndex { get; set; } = -1; public object Images { get; set; } public Svg.SvgImage SvgImage { get; set; } }

    public class KeyShortcut
    {
        public KeyShortcut() { }
        public KeyShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
        public static readonly KeyShortcut Empty = new KeyShortcut();
        public override string ToString() => Key == Keys.None ? "" : new KeysConverter().ConvertToString(Key);
    }

    public class OptionsLayoutBase
    {
        public static OptionsLayoutBase FullLayout => new OptionsLayoutGrid { StoreAllOptions = true, StoreAppearance = true };
        public string LayoutVersion { get; set; } = "";
    }

    public class OptionsLayoutGrid : OptionsLayoutBase
    {
        public bool StoreAllOptions { get; set; }
        public bool StoreAppearance { get; set; }
        public bool StoreFormatRules { get; set; }
        public bool StoreDataSettings { get; set; } = true;
        public bool StoreVisualOptions { get; set; } = true;
        public OptionsColumnLayout Columns { get; } = new OptionsColumnLayout();
    }
    public class OptionsColumnLayout
    {
        public bool StoreAllOptions { get; set; }
        public bool StoreAppearance { get; set; }
        public bool AddNewColumns { get; set; } = true;
        public bool RemoveOldColumns { get; set; } = true;
    }

    public class FlyoutPanelOptions
    {
        public PopupToolWindowAnchor AnchorType { get; set; }
        public bool CloseOnOuterClick { get; set; }
        public Point Location { get; set; }
    }
    public enum PopupToolWindowAnchor { Manual, Top, Bottom, Left, Right, Center, TopLeft, TopRight }

    public class FlyoutPanelBeakOptions { public Color BackColor { get; set; } }

    // A panel shown over its owner control on demand.
    public class FlyoutPanel : Panel, ISupportInitialize
    {
        public FlyoutPanel() { Visible = false; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public FlyoutPanelOptions Options { get; } = new FlyoutPanelOptions();
        public FlyoutPanelBeakOptions OptionsBeakPanel { get; } = new FlyoutPanelBeakOptions();
        public Control OwnerControl { get; set; }
        /// <summary>
        /// Options.AnchorType is ignored and the panel is put at Options.Location inside the owner
        /// control, whereas DevExpress places the flyout by its anchor type.
        /// </summary>
        public void ShowPopup() { if (OwnerControl != null && Parent == null) OwnerControl.Controls.Add(this); Appearance.ApplyTo(this); Location = Options.Location; BringToFront(); Visible = true; }
        public void HidePopup() { Visible = false; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class FlyoutPanelControl : Panel, ISupportInitialize
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public FlyoutPanel FlyoutPanel { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.Utils.Win
{
    public enum PopupToolWindowAnchor { Manual, Top, Bottom, Left, Right, Center }
    public interface IPopupControl { Form PopupWindow { get; } }
}

namespace DevExpress.Images
{
    // Images by gallery path: an empty image of the size the path names (16x16 or 32x32).
    public class ImageResourceCache
    {
        public static ImageResourceCache Default { get; } = new ImageResourceCache();
        /// <summary>
        /// DevExpress returns the library's built-in picture for the path, while here only the size
        /// is taken from it.
        /// </summary>
        public Image GetImage(string path) { int s = (path ?? "").Contains("32x32") ? 32 : 16; return new Bitmap(s, s); }
    }
}

namespace DevExpress.Export
{
    public enum ExportType { Default, DataAware, WYSIWYG }
    public static class ExportSettings { public static ExportType DefaultExportType { get; set; } }
}

namespace DevExpress.Data.Mask { public class RegExpMaskManager { } }

namespace DevExpress.Utils.Drawing { public enum ProgressAnimationMode { Default, Cycle, PingPong } }

namespace DevExpress.Utils.Layout
{
    public enum StackPanelLayoutDirection { LeftToRight, RightToLeft, TopDown, BottomUp }
    public class StackPanel : FlowLayoutPanel, ISupportInitialize
    {
        StackPanelLayoutDirection direction;
        public StackPanelLayoutDirection LayoutDirection
        {
            get => direction;
            set { direction = value; FlowDirection = value == StackPanelLayoutDirection.RightToLeft ? FlowDirection.RightToLeft : value == StackPanelLayoutDirection.TopDown ? FlowDirection.TopDown : value == StackPanelLayoutDirection.BottomUp ? FlowDirection.BottomUp : FlowDirection.LeftToRight; }
        }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.Utils.Svg
{
    public class SvgImage
    {
        public string Name { get; set; }
        public string Uri { get; set; }
        public double Width { get; set; } = 16;
        public double Height { get; set; } = 16;
        public static SvgImage FromFile(string path) => new SvgImage { Uri = path };
        public SvgImage() { }
        public SvgImage(System.IO.Stream stream) { var m = new System.IO.MemoryStream(); stream.CopyTo(m); Data = m.ToArray(); }
        public static SvgImage FromStream(System.IO.Stream stream) => new SvgImage(stream);
        public byte[] Data { get; private set; }
        public static implicit operator SvgImage(byte[] data) => data == null ? null : new SvgImage { Data = data };
        /// <summary>
        /// The palette is ignored, and the result is a blank bitmap of Width by Height truncated to
        /// int, whereas DevExpress draws the SVG content.
        /// </summary>
        public Image Render(object palette) => new Bitmap((int)Width, (int)Height);
    }
}

namespace DevExpress.Utils.Menu
{
    // Menu items that become ToolStripMenuItems when a menu is shown.
    public class DXMenuItem
    {
        public DXMenuItem() { }
        public DXMenuItem(string caption) { Caption = caption; }
        public DXMenuItem(string caption, EventHandler click) : this(caption) { if (click != null) Click += click; }
        public DXMenuItem(string caption, EventHandler click, Image image) : this(caption, click) { Image = image; }
        public string Caption { get; set; } = "";
        public object Tag { get; set; }
        public bool BeginGroup { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public Image Image { get; set; }
        public DXMenuItemImageOptions ImageOptions { get; } = new DXMenuItemImageOptions();
        public event EventHandler Click;
        public void OnClick() => OnClickCore();
        protected virtual void OnClickCore() => Click?.Invoke(this, EventArgs.Empty);
        public virtual ToolStripItem CreateToolStripItem()
        {
            var t = new ToolStripMenuItem(Caption, Image ?? ImageOptions.Image) { Enabled = Enabled, Visible = Visible, Tag = this };
            t.Click += (s, e) => OnClickCore();
            return t;
        }
    }
    public class DXMenuItemImageOptions { public Image Image { get; set; } public Svg.SvgImage SvgImage { get; set; } }

    public class DXMenuCheckItem : DXMenuItem
    {
        bool isChecked;
        public DXMenuCheckItem() { }
        public DXMenuCheckItem(string caption) : base(caption) { }
        public DXMenuCheckItem(string caption, bool check) : base(caption) { isChecked = check; }
        public DXMenuCheckItem(string caption, bool check, Image image, EventHandler checkedChanged) : base(caption) { isChecked = check; Image = image; if (checkedChanged != null) CheckedChanged += checkedChanged; }
        public bool Checked { get => isChecked; set { if (isChecked == value) return; isChecked = value; CheckedChanged?.Invoke(this, EventArgs.Empty); } }
        public event EventHandler CheckedChanged;
        protected override void OnClickCore() { Checked = !Checked; base.OnClickCore(); }
        public override ToolStripItem CreateToolStripItem() { var t = (ToolStripMenuItem)base.CreateToolStripItem(); t.Checked = Checked; return t; }
    }

    public class DXMenuItemCollection : List<DXMenuItem>
    {
        public new DXMenuItem Add(DXMenuItem item) { base.Add(item); return item; }
    }

    public class DXSubMenuItem : DXMenuItem
    {
        public DXSubMenuItem() { }
        public DXSubMenuItem(string caption) : base(caption) { }
        public DXMenuItemCollection Items { get; } = new DXMenuItemCollection();
        public override ToolStripItem CreateToolStripItem()
        {
            var t = (ToolStripMenuItem)base.CreateToolStripItem();
            foreach (var i in Items) { if (i.BeginGroup) t.DropDownItems.Add(new ToolStripSeparator()); t.DropDownItems.Add(i.CreateToolStripItem()); }
            return t;
        }
    }

    public class DXPopupMenu : DXSubMenuItem
    {
        public DXPopupMenu() { }
        public ContextMenuStrip CreateContextMenu()
        {
            var m = new ContextMenuStrip();
            foreach (var i in Items) { if (i.BeginGroup && m.Items.Count > 0) m.Items.Add(new ToolStripSeparator()); m.Items.Add(i.CreateToolStripItem()); }
            return m;
        }
        public void ShowPopup(Control control, Point location) => CreateContextMenu().Show(control, location);
    }
}

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, Skin }

    public class UserLookAndFeel
    {
        static UserLookAndFeel def;
        public static UserLookAndFeel Default => def ?? (def = new UserLookAndFeel());
        public string SkinName { get; set; } = "";
        public LookAndFeelStyle Style { get; set; } = LookAndFeelStyle.Skin;
        public bool UseDefaultLookAndFeel { get; set; } = true;
        public bool UseWindowsXPTheme { get; set; }
        public void SetWindowsXPStyle() { UseWindowsXPTheme = true; }
        /// <summary>
        /// Only the name and style are stored and no skin is drawn anywhere, unlike DevExpress,
        /// which applies the skin to the controls using this look and feel.
        /// </summary>
        public void SetSkinStyle(string skinName) { SkinName = skinName; Style = LookAndFeelStyle.Skin; }
        public string ActiveSkinName => SkinName;
    }
}

namespace DevExpress.Data
{
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
    public enum ColumnSortOrder { None, Ascending, Descending }
    public enum SummaryItemType { Sum, Min, Max, Count, Average, Custom, None }
}

namespace DevExpress.Data.PivotGrid
{
    public enum PivotSummaryType { Count, Sum, Min, Max, Average, StdDev, StdDevp, Var, Varp, Custom, CountDistinct, Median, Mode }
    public enum PivotSummaryDisplayType { Default, AbsoluteVariation, PercentVariation, PercentOfColumn, PercentOfRow, PercentOfColumnGrandTotal, PercentOfRowGrandTotal, PercentOfGrandTotal, RankInColumnSmallestToLargest, RankInColumnLargestToSmallest, RankInRowSmallestToLargest, RankInRowLargestToSmallest, Index }
}
