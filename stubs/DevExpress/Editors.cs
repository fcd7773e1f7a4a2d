// Stand-in for DevExpress XtraEditors: forms, labels, buttons, panels and the data editors, each built on the nearest WinForms control.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }
    public enum ImageLocation { Default, TopCenter, TopLeft, TopRight, MiddleCenter, MiddleLeft, MiddleRight, BottomCenter, BottomLeft, BottomRight }
    public enum ImageAlignToText { None, LeftTop, LeftCenter, LeftBottom, RightTop, RightCenter, RightBottom, TopLeft, TopCenter, TopRight, BottomLeft, BottomCenter, BottomRight }
    public enum SplitPanelVisibility { Both, Panel1, Panel2 }
    public enum SplitFixedPanel { None, Panel1, Panel2 }
    public enum LineLocation { Default, Left, Right, Top, Bottom, Center }
    public enum ShowNullValuePromptOptions { Default, NullValue, EmptyValue, EditorFocused, EditorReadOnly }
    public enum NavigatorButtonsTextLocation { None, Begin, Center, End }
    public enum SvgImageSizeMode { Clip, Stretch, Zoom, Squeeze, None }

    public interface IStyleController { }

    public class XtraForm : Form
    {
        public XtraForm() { AutoScaleMode = AutoScaleMode.None; ScaleDPI = new ScaleHelper(this); }
        protected ScaleHelper ScaleDPI { get; }
        /// <summary>
        /// The stub forms never read this LookAndFeel, and no code reads AllowFormGlass or
        /// FormBorderEffect, so a skin or style set on them changes nothing on screen. In
        /// DevExpress they change how the form and its frame are painted.
        /// </summary>
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        /// <summary>
        /// In this stub, an Icon set here is not copied to the form's own Icon property, so the
        /// window keeps its default icon. In DevExpress, IconOptions.Icon is shown as the window
        /// icon.
        /// </summary>
        public FormIconOptions IconOptions { get; } = new FormIconOptions();
        public bool AllowFormGlass { get; set; }
        public DefaultBoolean FormBorderEffect { get; set; }
    }
    public class FormIconOptions { public Icon Icon { get; set; } public Image Image { get; set; } public Image LargeImage { get; set; } public bool ShowIcon { get; set; } = true; }

    // Scales sizes laid out at 96 dpi to the dpi of the control's screen.
    public class ScaleHelper
    {
        readonly Control control;
        public ScaleHelper(Control control) { this.control = control; }
        float Factor { get { try { using (var g = control.CreateGraphics()) return g.DpiX / 96f; } catch (Exception) { return 1f; } } }
        public int ScaleHorizontal(int value) => (int)Math.Round(value * Factor);
        public int ScaleVertical(int value) => (int)Math.Round(value * Factor);
        public Size ScaleSize(Size size) { var f = Factor; return new Size((int)Math.Round(size.Width * f), (int)Math.Round(size.Height * f)); }
    }

    public class DirectXForm : XtraForm
    {
        /// <summary>
        /// The template is never rendered here, and the form paints through plain WinForms like any
        /// XtraForm. In DevExpress, a DirectXForm draws with DirectX and can lay out its content
        /// from this template.
        /// </summary>
        public HtmlTemplate HtmlTemplate { get; } = new HtmlTemplate();
        public DirectXFormContainerControl DirectXFormContainer { get; set; }
    }
    public class DirectXFormContainerControl : Panel { }

    public class XtraUserControl : UserControl
    {
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public class XtraScrollableControl : ScrollableControl
    {
        public XtraScrollableControl() { AutoScroll = true; }
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public class LabelControl : Label
    {
        LabelAutoSizeMode autoSizeMode = LabelAutoSizeMode.Default;
        public LabelControl() { AutoSize = true; Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public LabelAutoSizeMode AutoSizeMode { get => autoSizeMode; set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; } }
        /// <summary>
        /// LineVisible and LineLocation are only stored in this stub, so no line is drawn next to
        /// the text. In DevExpress, the label draws a line at the given side.
        /// </summary>
        public LineLocation LineLocation { get; set; }
        public bool LineVisible { get; set; }
        /// <summary>
        /// In this stub, markup in Text is shown as literal characters whatever this flag says. In
        /// DevExpress, setting it renders the supported tags as formatting.
        /// </summary>
        public bool AllowHtmlString { get; set; }
        public string ToolTip { get; set; }
        public string ToolTipTitle { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public object StyleController { get; set; }
        public LabelControlImageOptions ImageOptions { get; } = new LabelControlImageOptions();
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (Appearance.TextOptions.HAlignment != HorzAlignment.Default || Appearance.TextOptions.VAlignment != VertAlignment.Default)
                TextAlign = Align(Appearance.TextOptions.HAlignment, Appearance.TextOptions.VAlignment);
            // The tooltip is set up only once, when the control is created, and ToolTipController,
            // ToolTipTitle and SuperTip are not used for labels. A ToolTip changed after creation
            // therefore never shows. In DevExpress, the current tooltip values are read each time
            // a hint is shown.
            if (!string.IsNullOrEmpty(ToolTip)) new ToolTip().SetToolTip(this, ToolTip);
        }
        internal static ContentAlignment Align(HorzAlignment h, VertAlignment v)
        {
            int col = h == HorzAlignment.Center ? 1 : h == HorzAlignment.Far ? 2 : 0;
            int row = v == VertAlignment.Center || v == VertAlignment.Default ? 1 : v == VertAlignment.Bottom ? 2 : 0;
            return (ContentAlignment)(1 << (row * 4 + col));
        }
    }
    public class LabelControlImageOptions { public Image Image { get; set; } public ImageAlignToText Alignment { get; set; } }

    public class SimpleButtonImageOptions
    {
        readonly ButtonBase owner;
        internal SimpleButtonImageOptions(ButtonBase owner) { this.owner = owner; }
        public Image Image { get => owner.Image; set { owner.Image = value; if (value != null && owner.ImageAlign == ContentAlignment.MiddleCenter && !string.IsNullOrEmpty(owner.Text)) { owner.ImageAlign = ContentAlignment.MiddleLeft; owner.TextImageRelation = TextImageRelation.ImageBeforeText; } } }
        public ImageAlignToText ImageToTextAlignment { get; set; }
        public ImageLocation Location { get; set; }
        /// <summary>
        /// This SvgImage is only stored; the button draws only the raster Image. In DevExpress, an
        /// SvgImage set here is drawn on the button.
        /// </summary>
        public Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
        public object ImageList { get; set; }
        public int ImageIndex { get; set; } = -1;
    }

    public class SimpleButton : Button
    {
        public SimpleButton() { ImageOptions = new SimpleButtonImageOptions(this); Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }
        public new AppearanceObject Appearance { get; } = new AppearanceObject();
        public SimpleButtonImageOptions ImageOptions { get; }
        public ImageLocation ImageLocation { get => ImageOptions.Location; set => ImageOptions.Location = value; }
        public bool AllowFocus { get => TabStop; set { TabStop = value; SetStyle(ControlStyles.Selectable, value); } }
        public bool AutoWidthInLayoutControl { get; set; }
        public object StyleController { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public string ToolTip { get; set; }
        public string ToolTipTitle { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        /// <summary>
        /// ButtonStyle and ShowFocusRectangle are only stored in this stub, and the WinForms button
        /// keeps its own border and focus cue. In DevExpress they change the border and whether a
        /// focus frame is drawn.
        /// </summary>
        public BorderStyles ButtonStyle { get; set; }
        public bool ShowFocusRectangle { get; set; }
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            var tip = !string.IsNullOrEmpty(ToolTip) ? ToolTip : SuperTip?.ToString();
            // The hint is built once at creation time, and a SuperTip shows only as its ToString
            // text. Changes made after the control exists are not picked up, unlike in DevExpress,
            // where super tips show their formatted title and content when the mouse hovers.
            if (!string.IsNullOrEmpty(tip)) { if (ToolTipController != null) ToolTipController.SetToolTip(this, tip); else new ToolTip { ToolTipTitle = ToolTipTitle ?? "" }.SetToolTip(this, tip); }
        }
    }

    // A button whose arrow part drops down its menu.
    public class DropDownButton : SimpleButton
    {
        public object DropDownControl { get; set; }
        public bool ActAsDropDown { get; set; }
        public event EventHandler ArrowButtonClick;
        public void ShowDropDown()
        {
            var p = new Point(0, Height);
            if (DropDownControl is XtraBars.PopupMenu pm) pm.ShowPopup(PointToScreen(p));
            else if (DropDownControl is ContextMenuStrip cms) cms.Show(this, p);
        }
        protected override void OnClick(EventArgs e)
        {
            var pos = PointToClient(Cursor.Position);
            // The arrow part here is just the rightmost 18 pixels of a plain button, and no arrow
            // is drawn there. In DevExpress, a visible drop-down arrow is painted as a separate
            // part of the button.
            if (ActAsDropDown || (DropDownControl != null && pos.X > Width - 18)) { ArrowButtonClick?.Invoke(this, EventArgs.Empty); ShowDropDown(); }
            else base.OnClick(e);
        }
    }

    public class PanelControl : Utils.Controls.PanelBase, ISupportInitialize
    {
        BorderStyles border;
        public PanelControl() { Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public new BorderStyles BorderStyle { get => border; set { border = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; } }
        public object ContentImage { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class GroupControlImageOptions { public Image Image { get; set; } public Utils.Svg.SvgImage SvgImage { get; set; } }

    // A panel with a caption bar drawn at its top.
    public class GroupControl : PanelControl
    {
        bool showCaption = true;
        public GroupControl() { ((Panel)this).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle; Padding = new Padding(2, CaptionHeight, 2, 2); AppearanceCaption.Changed += (s, e) => Invalidate(); }
        int CaptionHeight => showCaption ? (int)Math.Ceiling(((AppearanceCaption.Options.UseFont ? AppearanceCaption.Font : Font)).GetHeight()) + 6 : 2;
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public GroupControlImageOptions CaptionImageOptions { get; } = new GroupControlImageOptions();
        public bool ShowCaption { get => showCaption; set { showCaption = value; Padding = new Padding(2, CaptionHeight, 2, 2); Invalidate(); } }
        public GroupStyle GroupStyle { get; set; }
        public Image CaptionImage { get => CaptionImageOptions.Image; set { CaptionImageOptions.Image = value; Invalidate(); } }
        public Locations CaptionLocation { get; set; }
        public override string Text { get => base.Text; set { base.Text = value; Invalidate(); } }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!showCaption) return;
            var r = new Rectangle(0, 0, Width, CaptionHeight - 1);
            using (var b = new SolidBrush(SystemColors.ControlLight)) e.Graphics.FillRectangle(b, r);
            // Only the caption text is drawn. It always sits at the top, and CaptionImage,
            // CaptionLocation and GroupStyle have no effect on painting. In DevExpress, the
            // caption image is drawn and the caption can be placed on any side.
            var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | (AppearanceCaption.TextOptions.HAlignment == HorzAlignment.Center ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left);
            TextRenderer.DrawText(e.Graphics, Text, (AppearanceCaption.Options.UseFont ? AppearanceCaption.Font : Font), new Rectangle(4, 0, Width - 8, CaptionHeight - 1), ForeColor, flags);
        }
    }

    public class PopupContainerControl : PanelControl
    {
        public PopupContainerControl() { Visible = false; }
        public PopupContainerEdit OwnerEdit { get; internal set; }
    }

    public class SplitGroupPanel : PanelControl
    {
        public SplitGroupPanel() { Dock = DockStyle.Fill; }
        public bool ShowCaption { get; set; }
    }

    // Two panels with a splitter between them, built on a SplitContainer.
    public class SplitContainerControl : Control, ISupportInitialize
    {
        readonly SplitContainer split = new SplitContainer { Dock = DockStyle.Fill };
        SplitPanelVisibility visibility; int position = 100;
        public SplitContainerControl()
        {
            split.Panel1.Controls.Add(Panel1); split.Panel2.Controls.Add(Panel2);
            Controls.Add(split);
            split.SplitterMoved += (s, e) => { position = split.SplitterDistance; SplitterPositionChanged?.Invoke(this, EventArgs.Empty); };
        }
        public SplitGroupPanel Panel1 { get; } = new SplitGroupPanel();
        public SplitGroupPanel Panel2 { get; } = new SplitGroupPanel();
        public bool Horizontal { get => split.Orientation == Orientation.Vertical; set => split.Orientation = value ? Orientation.Vertical : Orientation.Horizontal; }
        public int SplitterPosition { get => position; set { position = value; ApplyPosition(); } }
        public SplitFixedPanel FixedPanel { get => (SplitFixedPanel)(int)split.FixedPanel; set => split.FixedPanel = (FixedPanel)(int)value; }
        public SplitPanelVisibility PanelVisibility { get => visibility; set { visibility = value; split.Panel1Collapsed = value == SplitPanelVisibility.Panel2; split.Panel2Collapsed = value == SplitPanelVisibility.Panel1; } }
        public bool IsSplitterFixed { get => split.IsSplitterFixed; set => split.IsSplitterFixed = value; }
        public event EventHandler SplitterPositionChanged;
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        void ApplyPosition()
        {
            int total = split.Orientation == Orientation.Vertical ? split.Width : split.Height;
            int p = FixedPanel == SplitFixedPanel.Panel2 ? total - position : position;
            if (p > split.Panel1MinSize && p < total - split.Panel2MinSize) { try { split.SplitterDistance = p; } catch (ArgumentException) { } }
        }
        protected override void OnSizeChanged(EventArgs e) { base.OnSizeChanged(e); ApplyPosition(); }
        public void BeginInit() { }
        public void EndInit() => ApplyPosition();
    }

    public class SplitterControl : Splitter
    {
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
    }

    public class HScrollBar : System.Windows.Forms.HScrollBar { }
    public class VScrollBar : System.Windows.Forms.VScrollBar { }

    public class TextBoxMaskBox : TextBox { }

    public class SvgImageBox : PictureBox, ISupportInitialize
    {
        /// <summary>
        /// The SvgImage is only stored and never drawn; the box shows only the PictureBox Image.
        /// DevExpress's SvgImageBox renders the SVG, scaled by its SizeMode.
        /// </summary>
        public Utils.Svg.SvgImage SvgImage { get; set; }
        public new SvgImageSizeMode SizeMode { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    // Shows a control in a dialog with the given buttons.
    public static class XtraDialog
    {
        public static DialogResult Show(Control content, string caption, MessageBoxButtons buttons)
        {
            using (var f = new XtraForm { Text = caption, FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterParent, MinimizeBox = false, MaximizeBox = false, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink })
            {
                var bar = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, AutoSize = true };
                var results = buttons == MessageBoxButtons.OK ? new[] { DialogResult.OK } : buttons == MessageBoxButtons.YesNo ? new[] { DialogResult.No, DialogResult.Yes } : buttons == MessageBoxButtons.YesNoCancel ? new[] { DialogResult.Cancel, DialogResult.No, DialogResult.Yes } : new[] { DialogResult.Cancel, DialogResult.OK };
                foreach (var r in results) bar.Controls.Add(new Button { Text = r.ToString(), DialogResult = r });
                var body = new Panel { Dock = DockStyle.Fill, AutoSize = true };
                body.Controls.Add(content);
                f.Controls.Add(body); f.Controls.Add(bar);
                try { return f.ShowDialog(); } finally { body.Controls.Remove(content); }
            }
        }
    }

    public static class XtraMessageBox
    {
        /// <summary>
        /// No code in this stub reads this flag, and the standard MessageBox always shows tags as
        /// plain text. In DevExpress, setting it lets message text carry formatting tags.
        /// </summary>
        public static bool AllowHtmlText { get; set; }
        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(text, caption, buttons, icon, defaultButton);
        public static DialogResult Show(IWin32Window owner, string text) => MessageBox.Show(owner, text);
        public static DialogResult Show(IWin32Window owner, string text, string caption) => MessageBox.Show(owner, text, caption);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(owner, text, caption, buttons);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(owner, text, caption, buttons, icon, defaultButton);
        /// <summary>
        /// Any Buttons array longer than one becomes OK and Cancel; Owner and AutoCloseOptions are
        /// not used. In DevExpress, the box shows one button for each DialogResult given, can close
        /// itself after a delay, and is owned by the given window.
        /// </summary>
        public static DialogResult Show(XtraMessageBoxArgs args) => MessageBox.Show(args.Text, args.Caption, args.Buttons?.Length > 1 ? MessageBoxButtons.OKCancel : MessageBoxButtons.OK);
    }
    public class XtraMessageBoxArgs
    {
        public XtraMessageBoxArgs() { }
        public XtraMessageBoxArgs(IWin32Window owner, string text, string caption) { Owner = owner; Text = text; Caption = caption; }
        public IWin32Window Owner { get; set; }
        public string Text { get; set; }
        public string Caption { get; set; }
        public DialogResult[] Buttons { get; set; }
        public int AutoCloseOptions { get; set; }
    }

    // ---- Data editors: a Control that hosts the WinForms control doing the editing. ----
    public class BaseEdit : Control
    {
        object editValue; bool updating;
        readonly RepositoryItem properties;
        protected Control Inner;
        public BaseEdit()
        {
            properties = CreateRepositoryItem();
            properties.OwnerEdit = this;
            Inner = CreateInner();
            if (Inner != null)
            {
                Inner.Dock = DockStyle.Fill;
                Controls.Add(Inner);
                Inner.KeyDown += (s, e) => OnKeyDown(e);
                Inner.KeyUp += (s, e) => OnKeyUp(e);
                Inner.KeyPress += (s, e) => OnKeyPress(e);
                Inner.Click += (s, e) => { OnClick(e); properties.RaiseClick(this); };
                Inner.DoubleClick += (s, e) => OnDoubleClick(e);
                Inner.MouseDown += (s, e) => OnMouseDown(e);
                Inner.MouseUp += (s, e) => OnMouseUp(e);
                Inner.GotFocus += (s, e) => OnGotFocus(e);
                Inner.LostFocus += (s, e) => OnLostFocus(e);
            }
            Size = DefaultEditSize;
        }
        protected virtual Size DefaultEditSize => new Size(100, 20);
        protected virtual RepositoryItem CreateRepositoryItem() => new RepositoryItem();
        protected virtual Control CreateInner() => null;
        public RepositoryItem Properties => properties;
        protected internal virtual void OnPropertiesChanged() { properties.Appearance.ApplyTo(Inner ?? this); RefreshDisplay(); }
        public virtual string EditorTypeName => GetType().Name;
        public object OldEditValue { get; private set; }
        public bool IsModified { get; set; }
        public virtual object EditValue
        {
            get => editValue;
            set
            {
                if (Equals(editValue, value) && !(value is IList)) return;
                if (properties.IsLoading) { OldEditValue = editValue; editValue = value; if (!updating) RefreshDisplay(); return; }
                var e = new ChangingEventArgs(editValue, value);
                EditValueChanging?.Invoke(this, e);
                if (e.Cancel || !properties.RaiseEditValueChanging(this, e)) { RefreshDisplay(); return; }
                OldEditValue = editValue; editValue = e.NewValue;
                if (!updating) RefreshDisplay();
                OnEditValueChanged();
            }
        }
        protected virtual void OnEditValueChanged() { IsModified = true; EditValueChanged?.Invoke(this, EventArgs.Empty); properties.RaiseEditValueChanged(this); }
        // Sets the value from what the user typed, leaving the inner control's text alone.
        protected void SetValueFromUser(object value) { updating = true; try { EditValue = value; } finally { updating = false; } }
        protected bool IsUpdatingFromUser => updating;
        protected virtual void RefreshDisplay() { }
        public event EventHandler EditValueChanged;
        public event ChangingEventHandler EditValueChanging;
        public override string Text { get => Properties.GetDisplayText(EditValue); set => EditValue = value; }
        public virtual bool ReadOnly { get => Properties.ReadOnly; set => Properties.ReadOnly = value; }
        public string ToolTip { get; set; }
        public string ToolTipTitle { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public bool ShowToolTips { get; set; } = true;
        public object StyleController { get; set; }
        public object MenuManager { get; set; }
        /// <summary>
        /// ErrorText is only stored here, so no error icon or hint appears in the editor. In
        /// DevExpress, a non-empty ErrorText shows an error icon inside the editor, with the text
        /// as its hint.
        /// </summary>
        public string ErrorText { get; set; }
        public bool UseOptimizedRendering { get; set; }
        /// <summary>
        /// Only stored; pressing Enter does not move focus to the next control in this stub. In
        /// DevExpress, setting it makes Enter act like Tab.
        /// </summary>
        public bool EnterMoveNextControl { get; set; }
        public bool CausesValidationOnEnter { get; set; }
        public bool AutoSizeInLayoutControl { get; set; }
        public int CalcMinHeight() => Inner?.PreferredSize.Height ?? Height;
        public virtual void SelectAll() { if (Inner is TextBoxBase t) t.SelectAll(); }
        public virtual bool DoValidate() => Validate();
        public void Reset() => EditValue = null;
        /// <summary>
        /// The body is empty, so the key is dropped. In DevExpress, SendKey passes the key to the
        /// editor as if the user had typed it.
        /// </summary>
        public void SendKey(object message, KeyPressEventArgs e) { }
        protected bool Validate() { var e = new CancelEventArgs(); OnValidating(e); if (!e.Cancel) OnValidated(EventArgs.Empty); return !e.Cancel; }
        protected override void OnEnter(EventArgs e) { base.OnEnter(e); properties.RaiseEnter(this); if (Inner != null && Inner.CanFocus && !Inner.Focused) Inner.Focus(); }
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            OnPropertiesChanged();
            var tip = !string.IsNullOrEmpty(ToolTip) ? ToolTip : SuperTip?.ToString();
            if (!string.IsNullOrEmpty(tip) && Inner != null) new ToolTip { ToolTipTitle = ToolTipTitle ?? "" }.SetToolTip(Inner, tip);
        }
        internal static object ToDBValue(object v) => v is DBNull ? null : v;
    }

    public class TextEdit : BaseEdit
    {
        protected TextBox TextBox => (TextBox)Inner;
        protected override Control CreateInner() { var t = new TextBoxMaskBox { BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle }; t.TextChanged += (s, e) => OnInnerTextChanged(); return t; }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTextEdit();
        public new RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)base.Properties;
        public TextBoxMaskBox MaskBox => Inner as TextBoxMaskBox;
        bool settingText;
        protected virtual void OnInnerTextChanged()
        {
            if (settingText) return;
            SetValueFromUser(ParseText(Inner.Text));
            OnTextChanged(EventArgs.Empty);
        }
        protected virtual object ParseText(string text)
        {
            // The mask never restricts what can be typed in this stub. It only chooses how
            // ParseText turns the text into a value: Numeric and DateTime masks parse, and other
            // masks keep the raw string. In DevExpress, the mask blocks input that does not fit it
            // and formats the text as it is typed.
            var m = Properties.Mask.MaskType;
            if (m == Mask.MaskType.Numeric) { if (string.IsNullOrWhiteSpace(text)) return null; return decimal.TryParse(text, System.Globalization.NumberStyles.Any, null, out var d) ? (object)d : text; }
            if (m == Mask.MaskType.DateTime || m == Mask.MaskType.DateTimeAdvancingCaret) { if (string.IsNullOrWhiteSpace(text)) return null; return DateTime.TryParse(text, out var dt) ? (object)dt : text; }
            return text;
        }
        protected void SetInnerText(string text) { if (Inner.Text == text) return; settingText = true; try { Inner.Text = text; } finally { settingText = false; } }
        protected override void RefreshDisplay() { if (!IsUpdatingFromUser) SetInnerText(DisplayTextFor(EditValue)); }
        protected virtual string DisplayTextFor(object value) => Focused || ContainsFocus ? EditTextFor(value) : Properties.GetDisplayText(value);
        protected virtual string EditTextFor(object value) => value == null || value is DBNull ? "" : Properties.EditFormat.GetDisplayText(value);
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            var p = Properties;
            if (Inner is TextBox t)
            {
                t.ReadOnly = p.ReadOnly;
                t.MaxLength = p.MaxLength > 0 ? p.MaxLength : 32767;
                t.CharacterCasing = p.CharacterCasing;
                if (p.PasswordChar != '\0') t.PasswordChar = p.PasswordChar;
                t.UseSystemPasswordChar = p.UseSystemPasswordChar;
                if (p.Appearance.TextOptions.HAlignment == HorzAlignment.Far) t.TextAlign = HorizontalAlignment.Right; else if (p.Appearance.TextOptions.HAlignment == HorzAlignment.Center) t.TextAlign = HorizontalAlignment.Center;
            }
        }
        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); if (!ContainsFocus) RefreshDisplay(); }
        public override string Text { get => Inner.Text; set { SetInnerText(value ?? ""); SetValueFromUser(ParseText(value ?? "")); } }
        public int SelectionStart { get => TextBox.SelectionStart; set => TextBox.SelectionStart = value; }
        public int SelectionLength { get => TextBox.SelectionLength; set => TextBox.SelectionLength = value; }
        public string SelectedText { get => TextBox.SelectedText; set => TextBox.SelectedText = value; }
        public int MaxLength { get => Properties.MaxLength; set => Properties.MaxLength = value; }
        public void DeselectAll() => TextBox.DeselectAll();
        public void Copy() => TextBox.Copy();
        public void Paste() => TextBox.Paste();
        public void Cut() => TextBox.Cut();
        public void ScrollToCaret() => TextBox.ScrollToCaret();
        public void Select(int start, int length) => TextBox.Select(start, length);
    }

    public class MemoEdit : TextEdit
    {
        protected override Control CreateInner() { var t = (TextBox)base.CreateInner(); t.Multiline = true; t.ScrollBars = ScrollBars.Vertical; t.AcceptsReturn = true; return t; }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMemoEdit();
        protected override Size DefaultEditSize => new Size(100, 96);
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)base.Properties;
        public string[] Lines { get => TextBox.Lines; set => Text = string.Join(Environment.NewLine, value ?? new string[0]); }
        protected internal override void OnPropertiesChanged() { base.OnPropertiesChanged(); TextBox.WordWrap = Properties.WordWrap; TextBox.ScrollBars = Properties.ScrollBars; TextBox.AcceptsTab = Properties.AcceptsTab; }
    }

    public class HyperLinkEdit : TextEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemHyperLinkEdit();
        public new RepositoryItemHyperLinkEdit Properties => (RepositoryItemHyperLinkEdit)base.Properties;
        public event OpenLinkEventHandler OpenLink;
        public void ShowBrowser() { var e = new OpenLinkEventArgs(EditValue); OpenLink?.Invoke(this, e); Properties.RaiseOpenLink(this, e); if (!e.Handled && e.EditValue != null) System.Diagnostics.Process.Start(e.EditValue.ToString()); }
        protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); ShowBrowser(); }
    }

    // A text box with buttons at its right side.
    public class ButtonEdit : TextEdit
    {
        readonly FlowLayoutPanel buttonPanel = new FlowLayoutPanel { Dock = DockStyle.Right, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, WrapContents = false, Margin = Padding.Empty, Padding = Padding.Empty };
        public ButtonEdit() { Controls.Add(buttonPanel); buttonPanel.SendToBack(); Inner.BringToFront(); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemButtonEdit();
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)base.Properties;
        public event ButtonPressedEventHandler ButtonClick;
        /// <summary>
        /// In this stub, ButtonPressed fires on click, just before ButtonClick, from PerformClick.
        /// In DevExpress, ButtonPressed fires when the mouse button goes down, and ButtonClick
        /// fires after it is released over the same button.
        /// </summary>
        public event ButtonPressedEventHandler ButtonPressed;
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (Inner is TextBox t) t.ReadOnly = Properties.ReadOnly || Properties.TextEditStyle != TextEditStyles.Standard;
            buttonPanel.Controls.Clear();
            foreach (var b in Properties.Buttons)
            {
                if (!b.Visible) continue;
                var btn = new Button { Text = b.Image == null ? b.GlyphText : "", Image = b.Image, Width = b.Width > 0 ? b.Width : 20, Height = Math.Max(18, Height), Margin = Padding.Empty, Enabled = b.Enabled, Tag = b, TabStop = false, FlatStyle = FlatStyle.Flat };
                var eb = b;
                btn.Click += (s, e) => PerformClick(eb);
                buttonPanel.Controls.Add(btn);
            }
        }
        public void PerformClick(EditorButton button)
        {
            if (button == null) return;
            var e = new ButtonPressedEventArgs(button);
            ButtonPressed?.Invoke(this, e);
            ButtonClick?.Invoke(this, e);
            Properties.RaiseButtonClick(this, e);
            OnButtonClick(button);
        }
        protected virtual void OnButtonClick(EditorButton button) { }
    }

    // A button edit with a drop-down window holding the control that CreatePopupControl makes.
    public class PopupBaseEdit : ButtonEdit
    {
        ToolStripDropDown dropDown; Control popupContent; bool accepted;
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPopupBase();
        public new RepositoryItemPopupBase Properties => (RepositoryItemPopupBase)base.Properties;
        public event CancelEventHandler QueryPopUp;
        public event EventHandler Popup;
        public event EventHandler BeforePopup;
        public event CloseUpEventHandler CloseUp;
        public event ClosedEventHandler Closed;
        public event CancelEventHandler QueryCloseUp;
        public bool IsPopupOpen => dropDown != null && dropDown.Visible;
        protected virtual Control CreatePopupControl() => null;
        protected virtual object PopupResultValue(Control popup) => EditValue;
        protected override void OnButtonClick(EditorButton button)
        {
            if (button.Kind == ButtonPredefines.Combo || button.Kind == ButtonPredefines.DropDown || button.Kind == ButtonPredefines.Down || button.Kind == ButtonPredefines.Ellipsis && Properties.Buttons.Count == 1 && !(this is SpinEdit))
            { if (IsPopupOpen) ClosePopup(); else ShowPopup(); }
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (!e.Handled && (e.Alt && e.KeyCode == Keys.Down || e.KeyCode == Keys.F4)) { ShowPopup(); e.Handled = true; }
        }
        public virtual void ShowPopup()
        {
            if (ReadOnly || IsPopupOpen) return;
            var qe = new CancelEventArgs(); QueryPopUp?.Invoke(this, qe);
            if (qe.Cancel || !Properties.RaiseQueryPopUp(this)) return;
            BeforePopup?.Invoke(this, EventArgs.Empty);
            popupContent = CreatePopupControl();
            if (popupContent == null) return;
            accepted = false;
            var host = new ToolStripControlHost(popupContent) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = popupContent.Size };
            dropDown = new ToolStripDropDown { Padding = Padding.Empty, AutoClose = true };
            dropDown.Items.Add(host);
            dropDown.Closed += (s, e) => OnDropDownClosed(e.CloseReason);
            dropDown.Show(this, new Point(0, Height));
            Popup?.Invoke(this, EventArgs.Empty);
            Properties.RaisePopup(this);
        }
        // Closes the drop-down, taking its value.
        public virtual void ClosePopup() { if (!IsPopupOpen) return; accepted = true; dropDown.Close(); }
        public void CancelPopup() { if (IsPopupOpen) dropDown.Close(); }
        void OnDropDownClosed(ToolStripDropDownCloseReason reason)
        {
            var content = popupContent; popupContent = null;
            var q = new CancelEventArgs(); QueryCloseUp?.Invoke(this, q);
            var e = new CloseUpEventArgs(accepted || reason == ToolStripDropDownCloseReason.AppClicked || reason == ToolStripDropDownCloseReason.AppFocusChange, accepted ? PopupResultValue(content) : EditValue);
            CloseUp?.Invoke(this, e);
            Properties.RaiseCloseUp(this, e);
            if (e.AcceptValue && accepted) EditValue = e.Value;
            var ce = new ClosedEventArgs(accepted ? PopupCloseMode.Normal : PopupCloseMode.Cancel);
            Closed?.Invoke(this, ce);
            Properties.RaiseClosed(this, ce);
            OnPopupClosed(content);
            if (content != null && !(content is PopupContainerControl)) content.Dispose();
        }
        protected virtual void OnPopupClosed(Control content) { }
    }

    public class DateEdit : PopupBaseEdit, Utils.Win.IPopupControl
    {
        Popup.PopupDateEditForm popupForm;
        public Form PopupWindow { get { if (popupForm == null || popupForm.IsDisposed) { popupForm = new Popup.PopupDateEditForm(); if (EditValue is DateTime d) popupForm.Calendar.DateTime = d; popupForm.Calendar.DateSelected += (s, e) => { EditValue = popupForm.Calendar.SelectionStart.Date; popupForm.Hide(); }; } return popupForm; } }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemDateEdit();
        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)base.Properties;
        public DateEdit() { if (Properties.Buttons.Count == 0) Properties.Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        public DateTime DateTime { get => EditValue is DateTime d ? d : Properties.NullDate as DateTime? ?? DateTime.MinValue; set => EditValue = value; }
        string Format => !string.IsNullOrEmpty(Properties.DisplayFormat.FormatString) ? Properties.DisplayFormat.FormatString : !string.IsNullOrEmpty(Properties.Mask.EditMask) ? Properties.Mask.EditMask : "d";
        protected override object ParseText(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            if (DateTime.TryParseExact(text, Format, null, System.Globalization.DateTimeStyles.None, out var d) || DateTime.TryParse(text, out d)) return d;
            return EditValue;
        }
        protected override string DisplayTextFor(object value)
        {
            if (!(value is DateTime d) || Equals(d, Properties.NullDate)) return "";
            try { return Format.Contains("{") ? string.Format(Format, d) : d.ToString(Format); } catch (FormatException) { return d.ToShortDateString(); }
        }
        protected override Control CreatePopupControl()
        {
            var cal = popupForm != null && !popupForm.IsDisposed ? new MonthCalendar { MaxSelectionCount = 1, SelectionStart = popupForm.Calendar.SelectionStart } : new MonthCalendar { MaxSelectionCount = 1 };
            if (EditValue is DateTime d && d > cal.MinDate) cal.SetDate(d);
            cal.DateSelected += (s, e) => ClosePopup();
            return cal;
        }
        protected override object PopupResultValue(Control popup)
        {
            var d = ((MonthCalendar)popup).SelectionStart.Date;
            return EditValue is DateTime old ? d + old.TimeOfDay : d;
        }
    }

    public class TimeEdit : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTimeEdit();
        public new RepositoryItemTimeEdit Properties => (RepositoryItemTimeEdit)base.Properties;
        public DateTime Time { get => EditValue is DateTime d ? d : DateTime.MinValue; set => EditValue = value; }
        protected override object ParseText(string text) => DateTime.TryParse(text, out var d) ? (object)d : null;
        protected override string DisplayTextFor(object value) => value is DateTime d ? d.ToShortTimeString() : "";
    }

    public class SpinEdit : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSpinEdit();
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)base.Properties;
        public decimal Value { get { try { return EditValue == null || EditValue is DBNull ? 0 : Convert.ToDecimal(EditValue); } catch (FormatException) { return 0; } } set => EditValue = Clamp(value); }
        decimal Clamp(decimal v) { var p = Properties; if (p.MaxValue != p.MinValue || p.MaxValue != 0) { if (v < p.MinValue) v = p.MinValue; if (v > p.MaxValue) v = p.MaxValue; } return p.IsFloatValue ? v : Math.Round(v); }
        protected override object ParseText(string text) => string.IsNullOrWhiteSpace(text) ? null : decimal.TryParse(text, out var d) ? (object)Clamp(d) : EditValue;
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Up) { Value += Properties.Increment; e.Handled = true; }
            else if (e.KeyCode == Keys.Down) { Value -= Properties.Increment; e.Handled = true; }
        }
        protected override void OnButtonClick(EditorButton button) { if (!ReadOnly) Value += (button.Kind == ButtonPredefines.SpinDown || button.Kind == ButtonPredefines.Minus ? -1 : 1) * Properties.Increment; }
    }

    public class ComboBoxEdit : PopupBaseEdit
    {
        int selectedIndex = -1;
        public ComboBoxEdit() { if (Properties.Buttons.Count == 0) Properties.Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemComboBox();
        public new RepositoryItemComboBox Properties => (RepositoryItemComboBox)base.Properties;
        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;
        public int SelectedIndex
        {
            get { int i = Properties.Items.IndexOf(EditValue); return i >= 0 ? i : EditValue == null ? -1 : IndexOfText(EditValue.ToString()); }
            set => EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value] : null;
        }
        int IndexOfText(string s) { for (int i = 0; i < Properties.Items.Count; i++) if (Convert.ToString(Properties.Items[i]) == s) return i; return -1; }
        public object SelectedItem { get => SelectedIndex >= 0 ? Properties.Items[SelectedIndex] : null; set => EditValue = value; }
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            int i = SelectedIndex;
            if (i != selectedIndex) { selectedIndex = i; SelectedIndexChanged?.Invoke(this, EventArgs.Empty); SelectedValueChanged?.Invoke(this, EventArgs.Empty); }
        }
        protected override object ParseText(string text) { int i = IndexOfText(text); return i >= 0 ? Properties.Items[i] : text; }
        protected override Control CreatePopupControl()
        {
            var lb = new ListBox { Width = Math.Max(Width, 80), IntegralHeight = false, BorderStyle = System.Windows.Forms.BorderStyle.None };
            foreach (var i in Properties.Items) lb.Items.Add(i ?? "");
            lb.Height = Math.Min(Properties.DropDownRows, Math.Max(1, lb.Items.Count)) * lb.ItemHeight + 4;
            lb.SelectedIndex = SelectedIndex;
            lb.MouseClick += (s, e) => ClosePopup();
            lb.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) ClosePopup(); };
            return lb;
        }
        protected override object PopupResultValue(Control popup) { var lb = (ListBox)popup; return lb.SelectedIndex >= 0 ? Properties.Items[lb.SelectedIndex] : EditValue; }
    }

    public class ImageComboBoxEdit : ComboBoxEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemImageComboBox();
        public new RepositoryItemImageComboBox Properties => (RepositoryItemImageComboBox)base.Properties;
    }

    public class MRUEdit : ComboBoxEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMRUEdit();
        public new RepositoryItemMRUEdit Properties => (RepositoryItemMRUEdit)base.Properties;
    }

    public class LookUpEditBase : PopupBaseEdit
    {
        public LookUpEditBase() { if (Properties.Buttons.Count == 0) Properties.Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemLookUpEditBase();
        public new RepositoryItemLookUpEditBase Properties => (RepositoryItemLookUpEditBase)base.Properties;
        protected override string DisplayTextFor(object value) => value == null || value is DBNull ? "" : Properties.GetDisplayText(value);
        protected override object ParseText(string text)
        {
            var list = Properties.GetList();
            if (list == null) return text;
            if (text.Length == 0) return null;
            foreach (var row in list) if (string.Equals(Convert.ToString(RepositoryItemLookUpEditBase.GetFieldValue(row, Properties.DisplayMember)), text, StringComparison.CurrentCultureIgnoreCase)) return RepositoryItemLookUpEditBase.GetFieldValue(row, Properties.ValueMember);
            return EditValue;
        }
        /// <summary>
        /// The text box is always made read-only here, so the user cannot type to search or pick a
        /// row. Text set through code still goes through ParseText. In DevExpress, typing in a
        /// lookup by default searches for and selects matching rows.
        /// </summary>
        protected internal override void OnPropertiesChanged() { base.OnPropertiesChanged(); if (Inner is TextBox t) t.ReadOnly = true; }
        public int ItemIndex
        {
            get { var list = Properties.GetList(); if (list != null) for (int i = 0; i < list.Count; i++) if (RepositoryItemLookUpEditBase.KeyEquals(RepositoryItemLookUpEditBase.GetFieldValue(list[i], Properties.ValueMember), EditValue)) return i; return -1; }
            set { var list = Properties.GetList(); EditValue = list != null && value >= 0 && value < list.Count ? RepositoryItemLookUpEditBase.GetFieldValue(list[value], Properties.ValueMember) : null; }
        }
        public object GetSelectedDataRow() => EditValue == null ? null : Properties.GetDataSourceRowByKeyValue(EditValue);
        public object GetColumnValue(string fieldName) => RepositoryItemLookUpEditBase.GetFieldValue(GetSelectedDataRow(), fieldName);
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || ReadOnly || e.Alt) return;
            if (e.KeyCode == Keys.Down) { var c = Properties.GetList()?.Count ?? 0; if (ItemIndex < c - 1) ItemIndex++; e.Handled = true; }
            else if (e.KeyCode == Keys.Up) { if (ItemIndex > 0) ItemIndex--; e.Handled = true; }
            else if (e.KeyCode == Keys.Delete && Properties.AllowNullInput != DefaultBoolean.False) { EditValue = null; e.Handled = true; }
        }
        // The rows in a grid, with the lookup's columns or its display member.
        protected override Control CreatePopupControl()
        {
            var list = Properties.GetList();
            if (list == null) return null;
            // Every lookup kind shares this one plain grid in the stub. GridLookUpEdit ignores its
            // view's column settings, SearchLookUpEdit has no find panel, and TreeListLookUpEdit
            // shows a flat list with no tree. In DevExpress, each of them uses its own popup view.
            var grid = new DataGridView { ReadOnly = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect, MultiSelect = false, AutoGenerateColumns = false, BorderStyle = System.Windows.Forms.BorderStyle.None, BackgroundColor = SystemColors.Window };
            var cols = (Properties as RepositoryItemLookUpEdit)?.Columns.Where(c => c.Visible).ToList() ?? new List<LookUpColumnInfo>();
            if (cols.Count == 0) cols.Add(new LookUpColumnInfo(Properties.DisplayMember, Properties.DisplayMember));
            grid.ColumnHeadersVisible = (Properties as RepositoryItemLookUpEdit)?.ShowHeader ?? true;
            foreach (var c in cols)
            {
                var col = new DataGridViewTextBoxColumn { DataPropertyName = c.FieldName, HeaderText = c.Caption, AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill };
                if (!string.IsNullOrEmpty(c.FormatString)) col.DefaultCellStyle.Format = c.FormatString;
                grid.Columns.Add(col);
            }
            // Hosted in a drop-down, the grid has no form to lend it a binding context, and without one it makes no rows.
            grid.BindingContext = new BindingContext();
            grid.DataSource = list;
            grid.Size = new Size(Math.Max(Width, Properties.PopupWidth > 0 ? Properties.PopupWidth : Properties.PopupFormSize.Width), Math.Min(Properties.DropDownRows, Math.Max(1, list.Count)) * 22 + (grid.ColumnHeadersVisible ? 24 : 2));
            int idx = ItemIndex;
            grid.DataBindingComplete += (s, e) => { grid.ClearSelection(); if (idx >= 0 && idx < grid.Rows.Count) { grid.Rows[idx].Selected = true; grid.CurrentCell = grid.Rows[idx].Cells[0]; } };
            grid.CellClick += (s, e) => { if (e.RowIndex >= 0) ClosePopup(); };
            grid.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) { e.Handled = true; ClosePopup(); } };
            return grid;
        }
        protected override object PopupResultValue(Control popup)
        {
            var grid = (DataGridView)popup;
            var row = grid.CurrentRow?.DataBoundItem;
            return row == null ? EditValue : RepositoryItemLookUpEditBase.GetFieldValue(row, Properties.ValueMember);
        }
    }

    public class LookUpEdit : LookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemLookUpEdit();
        public new RepositoryItemLookUpEdit Properties => (RepositoryItemLookUpEdit)base.Properties;
    }

    public class GridLookUpEdit : LookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemGridLookUpEdit();
        public new RepositoryItemGridLookUpEdit Properties => (RepositoryItemGridLookUpEdit)base.Properties;
    }

    public class SearchLookUpEdit : GridLookUpEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSearchLookUpEdit();
        public new RepositoryItemSearchLookUpEdit Properties => (RepositoryItemSearchLookUpEdit)base.Properties;
    }

    public class TreeListLookUpEdit : LookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTreeListLookUpEdit();
        public new RepositoryItemTreeListLookUpEdit Properties => (RepositoryItemTreeListLookUpEdit)base.Properties;
    }

    // Checked items in a drop-down; the value is the checked values joined by SeparatorChar.
    public class CheckedComboBoxEdit : PopupBaseEdit
    {
        public CheckedComboBoxEdit() { if (Properties.Buttons.Count == 0) Properties.Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckedComboBoxEdit();
        public new RepositoryItemCheckedComboBoxEdit Properties => (RepositoryItemCheckedComboBoxEdit)base.Properties;
        protected internal override void OnPropertiesChanged()
        {
            var p = Properties;
            if (p.DataSource != null && ListBindingHelper.GetList(p.DataSource) is IList list)
            {
                var keep = CheckedValues();
                p.Items.BeginUpdate(); p.Items.Clear();
                foreach (var row in list)
                {
                    var v = RepositoryItemLookUpEditBase.GetFieldValue(row, p.ValueMember);
                    p.Items.Add(new CheckedListBoxItem(v, Convert.ToString(RepositoryItemLookUpEditBase.GetFieldValue(row, p.DisplayMember)), keep.Contains(Convert.ToString(v)) ? CheckState.Checked : CheckState.Unchecked));
                }
            }
            base.OnPropertiesChanged();
            if (Inner is TextBox t) t.ReadOnly = true;
        }
        List<string> CheckedValues() => (Convert.ToString(EditValue) ?? "").Split(Properties.SeparatorChar).Select(s => s.Trim()).Where(s => s.Length > 0).ToList();
        protected override string DisplayTextFor(object value)
        {
            var vals = (Convert.ToString(value) ?? "").Split(Properties.SeparatorChar).Select(s => s.Trim()).ToList();
            return string.Join(Properties.SeparatorChar + " ", Properties.Items.Where(i => vals.Contains(Convert.ToString(i.Value))).Select(i => i.ToString()));
        }
        protected override object ParseText(string text) => EditValue;
        public void SetEditValue(object value) { EditValue = value; SyncItems(); }
        public void RefreshEditValue() { var checkedItems = Properties.Items.Where(i => i.CheckState == CheckState.Checked).Select(i => Convert.ToString(i.Value)); EditValue = string.Join(Properties.SeparatorChar + " ", checkedItems); }
        public void CheckAll() { foreach (var i in Properties.Items) i.CheckState = CheckState.Checked; RefreshEditValue(); }
        void SyncItems() { var vals = CheckedValues(); foreach (var i in Properties.Items) i.CheckState = vals.Contains(Convert.ToString(i.Value)) ? CheckState.Checked : CheckState.Unchecked; }
        protected override Control CreatePopupControl()
        {
            SyncItems();
            var clb = new CheckedListBox { CheckOnClick = true, Width = Math.Max(Width, 120), IntegralHeight = false, BorderStyle = System.Windows.Forms.BorderStyle.None };
            foreach (var i in Properties.Items) clb.Items.Add(i, i.CheckState == CheckState.Checked);
            clb.Height = Math.Min(Properties.DropDownRows, Math.Max(1, clb.Items.Count)) * clb.ItemHeight + 6;
            return clb;
        }
        protected override object PopupResultValue(Control popup)
        {
            var clb = (CheckedListBox)popup;
            for (int i = 0; i < clb.Items.Count; i++) ((CheckedListBoxItem)clb.Items[i]).CheckState = clb.GetItemCheckState(i);
            return string.Join(Properties.SeparatorChar + " ", Properties.Items.Where(i => i.CheckState == CheckState.Checked).Select(i => Convert.ToString(i.Value)));
        }
        protected override void OnPopupClosed(Control content) { if (content is CheckedListBox) { var v = PopupResultValue(content); if (!Equals(v, EditValue)) EditValue = v; } }
    }

    // Shows the PopupControl that the properties name; QueryResultValue gives the value on closing.
    public class PopupContainerEdit : PopupBaseEdit
    {
        public PopupContainerEdit() { if (Properties.Buttons.Count == 0) Properties.Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPopupContainerEdit();
        public new RepositoryItemPopupContainerEdit Properties => (RepositoryItemPopupContainerEdit)base.Properties;
        public event QueryDisplayTextEventHandler QueryDisplayText;
        public event QueryResultValueEventHandler QueryResultValue;
        protected override string DisplayTextFor(object value)
        {
            var text = value == null || value is DBNull ? "" : Convert.ToString(value);
            var e = new QueryDisplayTextEventArgs(value, text); QueryDisplayText?.Invoke(this, e);
            return Properties.RaiseQueryDisplayText(this, value, e.DisplayText);
        }
        protected override object ParseText(string text) => EditValue;
        protected internal override void OnPropertiesChanged() { base.OnPropertiesChanged(); if (Inner is TextBox t) t.ReadOnly = true; }
        protected override Control CreatePopupControl()
        {
            var pc = Properties.PopupControl;
            if (pc == null) return null;
            pc.OwnerEdit = this;
            pc.Parent?.Controls.Remove(pc);
            if (Properties.PopupFormSize.Width > 0) pc.Size = Properties.PopupFormSize;
            pc.Visible = true;
            return pc;
        }
        protected override object PopupResultValue(Control popup)
        {
            var e = new QueryResultValueEventArgs { Value = EditValue };
            QueryResultValue?.Invoke(this, e);
            return Properties.RaiseQueryResultValue(this, e.Value);
        }
        protected override void OnPopupClosed(Control content) => RefreshDisplay();
    }

    public class ColorEdit : PopupBaseEdit
    {
        public ColorEdit() { if (Properties.Buttons.Count == 0) Properties.Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemColorEdit();
        public new RepositoryItemColorEdit Properties => (RepositoryItemColorEdit)base.Properties;
        public Color Color { get => EditValue is Color c ? c : EditValue is int i ? Color.FromArgb(i) : Color.Empty; set => EditValue = Properties.StoreColorAsInteger ? (object)value.ToArgb() : value; }
        protected override string DisplayTextFor(object value) { var c = value is Color cc ? cc : value is int i ? Color.FromArgb(i) : Color.Empty; return c.IsEmpty ? "" : c.IsNamedColor ? c.Name : $"{c.R}, {c.G}, {c.B}"; }
        protected override object ParseText(string text) => EditValue;
        /// <summary>
        /// Instead of a drop-down palette, a modal system ColorDialog opens. This override does not
        /// call the base method, so QueryPopUp, BeforePopup, Popup, CloseUp and Closed are never
        /// raised for it. In DevExpress, ColorEdit shows a drop-down with color tabs and raises the
        /// usual popup events.
        /// </summary>
        public override void ShowPopup() { using (var d = new ColorDialog { Color = Color }) if (d.ShowDialog(this) == DialogResult.OK) Color = d.Color; }
    }

    /// <summary>
    /// In this stub it is the same ColorEdit. DevExpress's ColorPickEdit drop-down also offers a
    /// more detailed color picker.
    /// </summary>
    public class ColorPickEdit : ColorEdit { }

    public class SearchControl : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSearchControl();
        public new RepositoryItemSearchControl Properties => (RepositoryItemSearchControl)base.Properties;
        /// <summary>
        /// Client is only stored; typing in the box filters nothing. In DevExpress, the search text
        /// is applied as a filter to the bound client control.
        /// </summary>
        public Control Client { get; set; }
    }

    public class CheckEdit : BaseEdit
    {
        bool syncing;
        protected CheckBox CheckBox => (CheckBox)Inner;
        protected override Control CreateInner()
        {
            var c = new CheckBox { AutoSize = false, TextAlign = ContentAlignment.MiddleLeft };
            c.CheckStateChanged += (s, e) =>
            {
                if (syncing) return;
                var p = Properties;
                SetValueFromUser(c.CheckState == CheckState.Checked ? p.ValueChecked : c.CheckState == CheckState.Unchecked ? p.ValueUnchecked : p.ValueGrayed);
                CheckedChanged?.Invoke(this, EventArgs.Empty);
                CheckStateChanged?.Invoke(this, EventArgs.Empty);
            };
            return c;
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckEdit();
        public new RepositoryItemCheckEdit Properties => (RepositoryItemCheckEdit)base.Properties;
        public CheckEdit() { EditValue = false; }
        public event EventHandler CheckedChanged;
        public event EventHandler CheckStateChanged;
        public bool Checked { get => CheckState == CheckState.Checked; set => EditValue = value ? Properties.ValueChecked : Properties.ValueUnchecked; }
        public CheckState CheckState
        {
            get { var v = EditValue; if (v == null || v is DBNull) return Properties.AllowGrayed ? CheckState.Indeterminate : CheckState.Unchecked; if (Equals(v, Properties.ValueChecked) || v is bool b && b || (v is IConvertible && !(v is string) && Properties.ValueChecked is bool && Convert.ToDecimal(v) != 0)) return CheckState.Checked; if (Properties.AllowGrayed && Equals(v, Properties.ValueGrayed)) return CheckState.Indeterminate; return CheckState.Unchecked; }
            set => EditValue = value == CheckState.Checked ? Properties.ValueChecked : value == CheckState.Unchecked ? Properties.ValueUnchecked : Properties.ValueGrayed;
        }
        public override string Text { get => Properties.Caption; set => Properties.Caption = value; }
        protected override void RefreshDisplay()
        {
            syncing = true;
            try { var before = CheckBox.CheckState; CheckBox.CheckState = CheckState; if (before != CheckBox.CheckState && !IsUpdatingFromUser && !Properties.IsLoading) { CheckedChanged?.Invoke(this, EventArgs.Empty); CheckStateChanged?.Invoke(this, EventArgs.Empty); } }
            finally { syncing = false; }
        }
        protected internal override void OnPropertiesChanged() { base.OnPropertiesChanged(); CheckBox.Text = Properties.Caption; CheckBox.ThreeState = Properties.AllowGrayed; CheckBox.AutoCheck = !Properties.ReadOnly; }
    }

    public class ToggleSwitch : CheckEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemToggleSwitch();
        public new RepositoryItemToggleSwitch Properties => (RepositoryItemToggleSwitch)base.Properties;
        /// <summary>
        /// In this stub, the toggle is drawn as an ordinary check box with its caption. In
        /// DevExpress it is a sliding switch with its own on and off texts.
        /// </summary>
        public bool IsOn { get => Checked; set => Checked = value; }
        public event EventHandler Toggled { add => CheckedChanged += value; remove => CheckedChanged -= value; }
    }

    // Radio buttons for the items; the value is the chosen item's value.
    public class RadioGroup : BaseEdit
    {
        bool building; int selectedIndex = -1;
        protected override Control CreateInner() => new FlowLayoutPanel { FlowDirection = FlowDirection.LeftToRight, WrapContents = true, AutoScroll = true };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemRadioGroup();
        public new RepositoryItemRadioGroup Properties => (RepositoryItemRadioGroup)base.Properties;
        public event EventHandler SelectedIndexChanged;
        public int SelectedIndex { get => Properties.Items.GetItemIndexByValue(EditValue); set => EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value].Value : null; }
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            building = true;
            Inner.Controls.Clear();
            int cols = Properties.Columns > 0 ? Properties.Columns : Math.Max(1, Properties.Items.Count);
            for (int i = 0; i < Properties.Items.Count; i++)
            {
                var item = Properties.Items[i]; int index = i;
                var rb = new RadioButton { Text = item.Description, AutoSize = true, Enabled = item.Enabled && !Properties.ReadOnly, Margin = new Padding(3, 2, 6, 2) };
                if (Properties.Appearance.Options.UseBackColor) rb.BackColor = Properties.Appearance.BackColor;
                rb.CheckedChanged += (s, e) => { if (!building && rb.Checked) SetValueFromUser(Properties.Items[index].Value); };
                Inner.Controls.Add(rb);
                if ((i + 1) % cols == 0) ((FlowLayoutPanel)Inner).SetFlowBreak(rb, true);
            }
            building = false;
            RefreshDisplay();
        }
        protected override void RefreshDisplay()
        {
            building = true;
            int sel = SelectedIndex;
            for (int i = 0; i < Inner.Controls.Count; i++) ((RadioButton)Inner.Controls[i]).Checked = i == sel;
            building = false;
        }
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            if (SelectedIndex != selectedIndex) { selectedIndex = SelectedIndex; SelectedIndexChanged?.Invoke(this, EventArgs.Empty); }
        }
    }

    public class PictureEdit : BaseEdit
    {
        protected PictureBox PictureBox => (PictureBox)Inner;
        protected override Control CreateInner() => new PictureBox { SizeMode = PictureBoxSizeMode.Zoom };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPictureEdit();
        public new RepositoryItemPictureEdit Properties => (RepositoryItemPictureEdit)base.Properties;
        public Image Image { get => PictureBox.Image; set => EditValue = value; }
        protected override void RefreshDisplay()
        {
            var v = EditValue;
            if (v is Image img) PictureBox.Image = img;
            else if (v is byte[] bytes && bytes.Length > 0) { try { PictureBox.Image = Image.FromStream(new System.IO.MemoryStream(bytes)); } catch (ArgumentException) { PictureBox.Image = null; } }
            else PictureBox.Image = null;
        }
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            var m = Properties.SizeMode;
            PictureBox.SizeMode = m == PictureSizeMode.Clip ? PictureBoxSizeMode.Normal : m == PictureSizeMode.Stretch || m == PictureSizeMode.StretchHorizontal || m == PictureSizeMode.StretchVertical ? PictureBoxSizeMode.StretchImage : PictureBoxSizeMode.Zoom;
        }
        /// <summary>
        /// This stub gives no context menu for loading, saving or clearing the picture. In
        /// DevExpress, PictureEdit shows such a menu by default.
        /// </summary>
        public void LoadImage() { using (var d = new OpenFileDialog { Filter = "Images|*.png;*.jpg;*.jpeg;*.bmp;*.gif|All files|*.*" }) if (d.ShowDialog(this) == DialogResult.OK) EditValue = System.IO.File.ReadAllBytes(d.FileName); }
    }

    public class ProgressBarControl : BaseEdit
    {
        protected ProgressBar Bar => (ProgressBar)Inner;
        protected override Control CreateInner() => new ProgressBar();
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemProgressBar();
        public new RepositoryItemProgressBar Properties => (RepositoryItemProgressBar)base.Properties;
        public ProgressBarControl() { EditValue = 0; }
        /// <summary>
        /// Only stored; nothing appears on the taskbar button. In DevExpress, it mirrors the bar's
        /// progress on the window's taskbar button.
        /// </summary>
        public bool ShowProgressInTaskBar { get; set; }
        public int Position { get { try { return EditValue == null || EditValue is DBNull ? 0 : Convert.ToInt32(EditValue); } catch (FormatException) { return 0; } } set => EditValue = Math.Max(Properties.Minimum, Math.Min(Properties.Maximum, value)); }
        public void PerformStep() => Position += Properties.Step;
        public void Increment(int value) => Position += value;
        public void ResetProgress() => Position = Properties.Minimum;
        protected override void RefreshDisplay() { Bar.Minimum = Properties.Minimum; Bar.Maximum = Math.Max(Properties.Minimum, Properties.Maximum); Bar.Value = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, Position)); }
        protected internal override void OnPropertiesChanged() { base.OnPropertiesChanged(); RefreshDisplay(); }
    }

    public class MarqueeProgressBarControl : ProgressBarControl
    {
        protected override Control CreateInner() => new ProgressBar { Style = ProgressBarStyle.Marquee, MarqueeAnimationSpeed = 100 };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMarqueeProgressBar();
        public new RepositoryItemMarqueeProgressBar Properties => (RepositoryItemMarqueeProgressBar)base.Properties;
        protected override void RefreshDisplay() { }
    }

    public class TrackBarControl : BaseEdit, ISupportInitialize
    {
        bool sync;
        protected TrackBar TrackBar => (TrackBar)Inner;
        protected override Control CreateInner() { var t = new TrackBar { AutoSize = false }; t.ValueChanged += (s, e) => { if (!sync) SetValueFromUser(t.Value); }; return t; }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTrackBar();
        public new RepositoryItemTrackBar Properties => (RepositoryItemTrackBar)base.Properties;
        public TrackBarControl() { EditValue = 0; }
        public int Value { get { try { return EditValue == null || EditValue is DBNull ? 0 : Convert.ToInt32(EditValue); } catch (FormatException) { return 0; } } set => EditValue = value; }
        protected override void RefreshDisplay() { sync = true; TrackBar.Minimum = Properties.Minimum; TrackBar.Maximum = Math.Max(Properties.Minimum, Properties.Maximum); TrackBar.Value = Math.Max(TrackBar.Minimum, Math.Min(TrackBar.Maximum, Value)); sync = false; }
        protected internal override void OnPropertiesChanged() { base.OnPropertiesChanged(); TrackBar.TickFrequency = Math.Max(1, Properties.TickFrequency); TrackBar.LargeChange = Properties.LargeChange; TrackBar.SmallChange = Properties.SmallChange; RefreshDisplay(); }
        public void BeginInit() { }
        public void EndInit() => OnPropertiesChanged();
    }

    public class ZoomTrackBarControl : TrackBarControl
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemZoomTrackBar();
        public new RepositoryItemZoomTrackBar Properties => (RepositoryItemZoomTrackBar)base.Properties;
    }

    public class BaseListBoxControl : ListBox, ISupportInitialize
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        /// <summary>
        /// These hide the ListBox members of the same name and are only stored, so the list keeps
        /// its original border and does not highlight items under the mouse. In DevExpress they
        /// change the border and turn on hot tracking.
        /// </summary>
        public BorderStyles BorderStyle { get; set; }
        public bool HotTrackItems { get; set; }
        public object StyleController { get; set; }
        public object GetItemValue(int index) => index < 0 || index >= Items.Count ? null : string.IsNullOrEmpty(ValueMember) ? Items[index] : RepositoryItemLookUpEditBase.GetFieldValue(Items[index], ValueMember);
        public string GetItemText(int index) => index < 0 || index >= Items.Count ? "" : GetItemText(Items[index]);
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class ListBoxControl : BaseListBoxControl
    {
        public ListBoxControl() { IntegralHeight = false; }
    }

    public class ImageListBoxControl : ListBoxControl { }

    // A list of check boxes over CheckedListBoxItems or a bound data source.
    public class CheckedListBoxControl : CheckedListBox, ISupportInitialize
    {
        bool filling;
        public CheckedListBoxControl()
        {
            IntegralHeight = false; CheckOnClick = true;
            Items.CollectionChanged += (s, e) => Fill();
            base.ItemCheck += (s, e) =>
            {
                if (filling) return;
                var ce = new ItemCheckingEventArgs(e.Index, e.NewValue, e.CurrentValue);
                ItemChecking?.Invoke(this, ce);
                if (ce.Cancel) { e.NewValue = e.CurrentValue; return; }
                if (e.Index < Items.Count) { filling = true; Items[e.Index].CheckState = e.NewValue; filling = false; }
                BeginInvokeItemCheck(e.Index, e.NewValue);
            };
        }
        void BeginInvokeItemCheck(int index, CheckState state)
        {
            // Once the handle exists, the event is posted with BeginInvoke, so handlers run only
            // after the current message has finished. Before that, it is raised at once. Code that
            // reads the check state right after a check, in the same call, sees it already
            // changed; the event itself comes later.
            if (IsHandleCreated) BeginInvoke((MethodInvoker)(() => ItemCheck?.Invoke(this, new Controls.ItemCheckEventArgs(index, state))));
            else ItemCheck?.Invoke(this, new Controls.ItemCheckEventArgs(index, state));
        }
        public new CheckedListBoxItemCollection Items { get; } = new CheckedListBoxItemCollection();
        public new event Controls.ItemCheckEventHandler ItemCheck;
        public event ItemCheckingEventHandler ItemChecking;
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public new BorderStyles BorderStyle { get; set; }
        public bool CheckOnClickDefault { get; set; }
        public new object DataSource { get => dataSource; set { dataSource = value; FillFromDataSource(); } }
        object dataSource; string displayMember = "", valueMember = "";
        public new string DisplayMember { get => displayMember; set { displayMember = value ?? ""; FillFromDataSource(); } }
        public new string ValueMember { get => valueMember; set { valueMember = value ?? ""; FillFromDataSource(); } }
        void FillFromDataSource()
        {
            if (dataSource == null || !(ListBindingHelper.GetList(dataSource) is IList list)) return;
            Items.BeginUpdate(); Items.Clear();
            foreach (var row in list) Items.Add(new CheckedListBoxItem(RepositoryItemLookUpEditBase.GetFieldValue(row, valueMember), Convert.ToString(RepositoryItemLookUpEditBase.GetFieldValue(row, displayMember)), CheckState.Unchecked));
            Items.EndUpdate();
        }
        void Fill()
        {
            filling = true;
            base.Items.Clear();
            foreach (var i in Items) { base.Items.Add(i, i.CheckState); i.CheckStateChanged = ItemCheckStateChanged; }
            filling = false;
        }
        void ItemCheckStateChanged(CheckedListBoxItem item)
        {
            int index = Items.IndexOf(item);
            if (filling || index < 0 || index >= base.Items.Count) return;
            filling = true; base.SetItemCheckState(index, item.CheckState); filling = false;
        }
        public new CheckState GetItemCheckState(int index) => Items[index].CheckState;
        public new bool GetItemChecked(int index) => Items[index].CheckState == CheckState.Checked;
        public new void SetItemChecked(int index, bool value) => SetItemCheckState(index, value ? CheckState.Checked : CheckState.Unchecked);
        public new void SetItemCheckState(int index, CheckState state) { Items[index].CheckState = state; filling = true; base.SetItemCheckState(index, state); filling = false; BeginInvokeItemCheck(index, state); }
        public object GetItemValue(int index) => Items[index].Value;
        public string GetItemText(int index) => Items[index].ToString();
        public void CheckAll() { for (int i = 0; i < Items.Count; i++) SetItemChecked(i, true); }
        public void UnCheckAll() { for (int i = 0; i < Items.Count; i++) SetItemChecked(i, false); }
        public List<object> CheckedItemsValues => Items.Where(i => i.CheckState == CheckState.Checked).Select(i => i.Value).ToList();
        public new object SelectedValue { get => SelectedIndex >= 0 ? Items[SelectedIndex].Value : null; set { for (int i = 0; i < Items.Count; i++) if (Equals(Items[i].Value, value)) { SelectedIndex = i; return; } } }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class NavigatorButton
    {
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public string Hint { get; set; }
        public NavigatorButtonType ButtonType { get; internal set; }
    }
    public enum NavigatorButtonType { First, PrevPage, Prev, Next, NextPage, Last, Append, Remove, Edit, EndEdit, CancelEdit, Custom }
    public class NavigatorButtons
    {
        NavigatorButton B(NavigatorButtonType t) => new NavigatorButton { ButtonType = t };
        public NavigatorButtons() { First = B(NavigatorButtonType.First); PrevPage = B(NavigatorButtonType.PrevPage); Prev = B(NavigatorButtonType.Prev); Next = B(NavigatorButtonType.Next); NextPage = B(NavigatorButtonType.NextPage); Last = B(NavigatorButtonType.Last); Append = B(NavigatorButtonType.Append); Remove = B(NavigatorButtonType.Remove); Edit = B(NavigatorButtonType.Edit); EndEdit = B(NavigatorButtonType.EndEdit); CancelEdit = B(NavigatorButtonType.CancelEdit); }
        public NavigatorButton First { get; } public NavigatorButton PrevPage { get; } public NavigatorButton Prev { get; } public NavigatorButton Next { get; }
        public NavigatorButton NextPage { get; } public NavigatorButton Last { get; } public NavigatorButton Append { get; } public NavigatorButton Remove { get; }
        public NavigatorButton Edit { get; } public NavigatorButton EndEdit { get; } public NavigatorButton CancelEdit { get; }
        internal IEnumerable<NavigatorButton> All => new[] { First, PrevPage, Prev, Next, NextPage, Last, Append, Remove, Edit, EndEdit, CancelEdit };
    }
    public class NavigatorButtonClickEventArgs : EventArgs
    {
        public NavigatorButtonClickEventArgs(NavigatorButton button) { Button = button; }
        public NavigatorButton Button { get; }
        public bool Handled { get; set; }
    }
    public delegate void NavigatorButtonClickEventHandler(object sender, NavigatorButtonClickEventArgs e);

    // Record navigation buttons over a CurrencyManager-bound control.
    public class ControlNavigator : FlowLayoutPanel
    {
        static readonly string[] glyphs = { "|<", "<<", "<", ">", ">>", ">|", "+", "-", "e", "ok", "x" };
        public ControlNavigator() { WrapContents = false; Height = 24; }
        internal ControlNavigator(NavigatorButtons buttons) : this() { Buttons = buttons; }
        public NavigatorButtons Buttons { get; } = new NavigatorButtons();
        public NavigatorButtonsTextLocation TextLocation { get; set; }
        /// <summary>
        /// NavigatableControl is never used here, and the buttons only raise ButtonClick, so no
        /// record is moved, added or removed. In DevExpress, the navigator acts on the bound
        /// control unless a handler sets Handled.
        /// </summary>
        public Control NavigatableControl { get; set; }
        public event NavigatorButtonClickEventHandler ButtonClick;
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            Controls.Clear();
            // The buttons are built only once, when the control is created. Visible or Enabled
            // changes made to a NavigatorButton after that are not shown.
            foreach (var b in Buttons.All)
            {
                if (!b.Visible) continue;
                var nb = b; var btn = new Button { Text = glyphs[(int)b.ButtonType], Width = 26, Height = 22, Margin = Padding.Empty, Enabled = b.Enabled };
                btn.Click += (s, e) => ButtonClick?.Invoke(this, new NavigatorButtonClickEventArgs(nb));
                Controls.Add(btn);
            }
        }
    }

    public class HtmlTemplate { public string Template { get; set; } = ""; public string Styles { get; set; } = ""; }

    // Shows the template's text; element events are raised with the clicked control's name.
    public class HtmlContentControl : Panel, ISupportInitialize
    {
        /// <summary>
        /// In this stub the panel draws nothing from the template, and mouse clicks on it do not
        /// raise ElementMouseClick; only a subclass calling OnElementMouseClick raises it. In
        /// DevExpress, the control renders the HTML and CSS and raises element events for the
        /// element under the mouse.
        /// </summary>
        public HtmlTemplate HtmlTemplate { get; } = new HtmlTemplate();
        public object HtmlImages { get; set; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public object DataContext { get; set; }
        Utils.Html.DxHtmlElement root;
        Utils.Html.DxHtmlElement Root => root ?? (root = Utils.Html.DxHtmlElement.Parse(HtmlTemplate.Template));
        public void ForceInitialize() => root = Utils.Html.DxHtmlElement.Parse(HtmlTemplate.Template);
        public Utils.Html.DxHtmlElement[] FindElementsByClass(string className) => Root.FindElementsByClass(className);
        public Utils.Html.DxHtmlElement FindElementById(string id) => Root.FindElementById(id);
        public event Utils.Html.DxHtmlElementMouseEventHandler ElementMouseClick;
        protected void OnElementMouseClick(Utils.Html.DxHtmlElementMouseEventArgs e) => ElementMouseClick?.Invoke(this, e);
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class HtmlContentPopup : Component, ISupportInitialize
    {
        public HtmlContentPopup() { }
        public HtmlContentPopup(IContainer container) { container?.Add(this); }
        public HtmlTemplate HtmlTemplate { get; } = new HtmlTemplate();
        public object HtmlImages { get; set; }
        public event Utils.Html.DxHtmlElementMouseEventHandler ElementMouseClick;
        public event Utils.Html.DxHtmlElementEventHandler ElementLoad;
        public object DataContext { get; set; }
        /// <summary>
        /// No window is shown here. Show only parses the template and raises ElementLoad with the
        /// new tree, ShowDialog returns OK at once, and Hide and Close do nothing. In DevExpress,
        /// the popup displays the rendered template near the owner until it is closed.
        /// </summary>
        public void Show(Control owner, Rectangle bounds) => ElementLoad?.Invoke(this, new Utils.Html.DxHtmlElementEventArgs(Utils.Html.DxHtmlElement.Parse(HtmlTemplate.Template)));
        public DialogResult ShowDialog(Control owner, Rectangle bounds) { Show(owner, bounds); return DialogResult.OK; }
        public void Hide() { }
        public void Close() { }
        public void Close(DialogResult result) => Close();
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.Utils.Controls
{
    public class PanelBase : Panel { }
}

namespace DevExpress.Utils.Html
{
    // A node of the template, parsed from its tags; queries walk the tree.
    public class DxHtmlElement
    {
        public string Id { get; set; } = "";
        public string Tag { get; set; } = "";
        public string ClassName { get; set; } = "";
        public string InnerText { get; set; } = "";
        public DxHtmlElement ParentElement { get; internal set; }
        public DxHtmlElement RootElement => ParentElement == null ? this : ParentElement.RootElement;
        public List<DxHtmlElement> ChildNodes { get; } = new List<DxHtmlElement>();
        public Dictionary<string, string> Attributes { get; } = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public CssStyle Style { get; } = new CssStyle();
        public DxHtmlElementViewInfo ViewInfo { get; } = new DxHtmlElementViewInfo();
        public Rectangle AbsoluteBounds { get; set; }
        public bool Hidden { get; set; }
        IEnumerable<DxHtmlElement> Descendants() { foreach (var c in ChildNodes) { yield return c; foreach (var d in c.Descendants()) yield return d; } }
        public DxHtmlElement FindElementById(string id) => Descendants().FirstOrDefault(e => e.Id == id);
        public DxHtmlElement[] FindElementsByClass(string className) => Descendants().Where(e => e.ClassName.Split(' ').Contains(className)).ToArray();
        public DxHtmlElement[] FindElementsByTag(string tag) => Descendants().Where(e => string.Equals(e.Tag, tag, StringComparison.OrdinalIgnoreCase)).ToArray();
        public void SetInnerText(string text) { InnerText = text ?? ""; foreach (var t in ChildNodes.OfType<DxHtmlTextElement>()) t.Text = text; }
        public void SetAttribute(string name, string value) => Attributes[name] = value;
        internal static DxHtmlElement Parse(string html)
        {
            var root = new DxHtmlElement { Tag = "root" }; var cur = root;
            foreach (System.Text.RegularExpressions.Match m in System.Text.RegularExpressions.Regex.Matches(html ?? "", @"<(/?)([a-zA-Z0-9]+)([^>]*?)(/?)>|([^<]+)"))
            {
                if (m.Groups[5].Success) { var t = m.Groups[5].Value.Trim(); if (t.Length > 0) { cur.ChildNodes.Add(new DxHtmlTextElement { Text = t, ParentElement = cur }); cur.InnerText += t; } continue; }
                if (m.Groups[1].Value == "/") { if (cur.ParentElement != null) cur = cur.ParentElement; continue; }
                var e = new DxHtmlElement { Tag = m.Groups[2].Value, ParentElement = cur };
                foreach (System.Text.RegularExpressions.Match a in System.Text.RegularExpressions.Regex.Matches(m.Groups[3].Value, @"([\w-]+)\s*=\s*(?:""([^""]*)""|'([^']*)')")) e.Attributes[a.Groups[1].Value] = a.Groups[2].Success ? a.Groups[2].Value : a.Groups[3].Value;
                e.Id = e.Attributes.TryGetValue("id", out var id) ? id : ""; e.ClassName = e.Attributes.TryGetValue("class", out var cl) ? cl : "";
                cur.ChildNodes.Add(e);
                if (m.Groups[4].Value != "/" && !new[] { "img", "br", "input", "hr" }.Contains(e.Tag.ToLowerInvariant())) cur = e;
            }
            return root;
        }
    }
    public class DxHtmlTextElement : DxHtmlElement { public string Text { get; set; } = ""; }
    public class DxHtmlElementViewInfo { public Color ForeColor { get; set; } public CssStyle Style { get; } = new CssStyle(); }
    public class CssStyle
    {
        public Internal.CssDisplay Display { get; private set; }
        public Internal.CssVisibility Visibility { get; private set; }
        public Color ForeColor { get; private set; }
        public void SetDisplay(Internal.CssDisplay value) => Display = value;
        public void SetVisibility(Internal.CssVisibility value) => Visibility = value;
        public void SetForeColor(Color value) => ForeColor = value;
        public Dictionary<string, string> Properties { get; } = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public void SetProperty(string name, string value) => Properties[name] = value;
        public void Reset(CssStyle style) { if (style == null) return; Display = style.Display; Visibility = style.Visibility; ForeColor = style.ForeColor; }
    }
    public class DxHtmlElementEventArgs : EventArgs
    {
        public DxHtmlElementEventArgs(DxHtmlElement element) { Element = element; }
        public DxHtmlElement Element { get; }
        public string ElementId => Element?.Id;
    }
    public class DxHtmlElementMouseEventArgs : DxHtmlElementEventArgs
    {
        public DxHtmlElementMouseEventArgs(DxHtmlElement element, MouseEventArgs mouse) : base(element) { MouseArgs = mouse; }
        public MouseEventArgs MouseArgs { get; }
        public bool Handled { get; set; }
    }
    public delegate void DxHtmlElementEventHandler(object sender, DxHtmlElementEventArgs e);
    public delegate void DxHtmlElementMouseEventHandler(object sender, DxHtmlElementMouseEventArgs e);
}

namespace DevExpress.Utils.Html.Internal
{
    public enum CssDisplay { Default, None, Block, Inline, Flex }
    public enum CssVisibility { Visible, Hidden, Collapse }
}

namespace DevExpress.XtraEditors.DXErrorProvider
{
    public enum ErrorType { None, Default, Information, Warning, Critical, User1, User2 }

    public class DXErrorProvider : ErrorProvider, ISupportInitialize
    {
        readonly Dictionary<Control, ErrorType> types = new Dictionary<Control, ErrorType>();
        public DXErrorProvider() { }
        public DXErrorProvider(IContainer container) : base(container) { }
        /// <summary>
        /// Only errors set through this three-argument overload are recorded in the type table, so
        /// HasErrors and ClearErrors skip errors set with the inherited two-argument SetError. The
        /// icon is always the standard ErrorProvider icon, whatever the ErrorType. In DevExpress,
        /// each type shows its own icon.
        /// </summary>
        public void SetError(Control control, string errorText, ErrorType errorType) { SetError(control, errorText); types[control] = errorType; }
        public ErrorType GetErrorType(Control control) => types.TryGetValue(control, out var t) ? t : ErrorType.None;
        public void ClearErrors() { foreach (var c in types.Keys.ToList()) SetError(c, ""); types.Clear(); }
        /// <summary>
        /// An error counts only if its control is in the type table and still has non-empty text.
        /// Clearing the text with the inherited SetError leaves the entry in place, but the entry
        /// no longer counts.
        /// </summary>
        public bool HasErrors => types.Keys.Any(c => !string.IsNullOrEmpty(GetError(c)));
        public void BeginInit() { }
        public void EndInit() { }
    }
}
