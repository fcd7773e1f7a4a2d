// Stand-in for DevExpress XtraWizard, XtraWaitForm, XtraSplashScreen, XtraRichEdit and XtraGauges: wizard pages with Back/Next/Finish, wait panels, a rich text box and a gauge that draws its value.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraWizard
{
    public enum WizardStyle { Wizard97, WizardAero }
    public enum Direction { Forward, Backward }

    public class BaseWizardPage : Panel
    {
        public BaseWizardPage() { Dock = DockStyle.Fill; Visible = false; }
        public bool AllowNext { get; set; } = true;
        public bool AllowBack { get; set; } = true;
        public bool AllowFinish { get; set; } = true;
        public bool AllowCancel { get; set; } = true;
        public string DescriptionText { get; set; } = "";
        public bool Validate() { var e = new CancelEventArgs(); OnValidating(e); if (!e.Cancel) OnValidated(EventArgs.Empty); return !e.Cancel; }
        public WizardControl Owner => Parent as WizardControl;
    }
    public class WizardPage : BaseWizardPage { }
    public class WelcomeWizardPage : BaseWizardPage { public string IntroductionText { get; set; } = ""; public string ProceedText { get; set; } = ""; }
    public class CompletionWizardPage : BaseWizardPage { public string FinishText { get; set; } = ""; public string ProceedText { get; set; } = ""; }

    public class WizardCommandButtonClickEventArgs : EventArgs
    {
        public WizardCommandButtonClickEventArgs(BaseWizardPage page) { Page = page; }
        public BaseWizardPage Page { get; }
        public bool Handled { get; set; }
    }
    public delegate void WizardCommandButtonClickEventHandler(object sender, WizardCommandButtonClickEventArgs e);
    public class WizardPageChangedEventArgs : EventArgs
    {
        public WizardPageChangedEventArgs(BaseWizardPage prevPage, BaseWizardPage page, Direction direction) { PrevPage = prevPage; Page = page; Direction = direction; }
        public BaseWizardPage PrevPage { get; }
        public BaseWizardPage Page { get; }
        public Direction Direction { get; }
    }
    public delegate void WizardPageChangedEventHandler(object sender, WizardPageChangedEventArgs e);
    public class WizardPageChangingEventArgs : WizardPageChangedEventArgs
    {
        public WizardPageChangingEventArgs(BaseWizardPage prevPage, BaseWizardPage page, Direction direction) : base(prevPage, page, direction) { }
        public bool Cancel { get; set; }
        public new BaseWizardPage Page { get; set; }
    }
    public delegate void WizardPageChangingEventHandler(object sender, WizardPageChangingEventArgs e);

    public class WizardPageCollection : List<BaseWizardPage> { public void AddRange(BaseWizardPage[] pages) => base.AddRange(pages); }

    public class WizardButton : Button { }
    public class BackButton : Button { }

    // Shows one page at a time with Back/Next/Finish/Cancel buttons underneath.
    public class WizardControl : Control, ISupportInitialize
    {
        // The buttons are the control's own children, as callers look for them there; the strip keeps the pages above them.
        readonly Panel buttonStrip = new Panel { Dock = DockStyle.Bottom, Height = 36 };
        readonly Button back = new WizardButton { Text = "< Back" }, next = new WizardButton { Text = "Next >" }, finish = new WizardButton { Text = "&Finish" }, cancel = new WizardButton { Text = "Cancel" };
        readonly Button[] buttons;   // right to left, as laid out
        BaseWizardPage selected;
        public WizardControl()
        {
            buttons = new[] { cancel, finish, next, back };
            Controls.Add(buttonStrip);
            Controls.AddRange(buttons);
            back.Click += (s, e) => Move(-1, PrevClick);
            next.Click += (s, e) => Move(1, NextClick);
            // Finish and Cancel close the window by themselves only when it is shown modally.
            finish.Click += (s, e) => { var a = new CancelEventArgs(); FinishClick?.Invoke(this, a); var f = FindForm(); if (!a.Cancel && f != null && f.Modal) f.Close(); };
            cancel.Click += (s, e) => { var a = new CancelEventArgs(); CancelClick?.Invoke(this, a); var f = FindForm(); if (!a.Cancel && f != null && f.Modal) f.Close(); };
            Dock = DockStyle.Fill;
        }
        public WizardPageCollection Pages { get; } = new WizardPageCollection();
        public WizardStyle WizardStyle { get; set; }
        public string NextText { get => next.Text; set => next.Text = value; }
        public string PreviousText { get => back.Text; set => back.Text = value; }
        public string FinishText { get => finish.Text; set => finish.Text = value; }
        public string CancelText { get => cancel.Text; set => cancel.Text = value; }
        public event WizardCommandButtonClickEventHandler NextClick;
        public event WizardCommandButtonClickEventHandler PrevClick;
        public event CancelEventHandler FinishClick;
        public event CancelEventHandler CancelClick;
        public event WizardPageChangedEventHandler SelectedPageChanged;
        public event WizardPageChangingEventHandler SelectedPageChanging;
        public BaseWizardPage SelectedPage { get => selected; set => Show(value, Direction.Forward); }
        public int SelectedPageIndex { get => Pages.IndexOf(selected); set { if (value >= 0 && value < Pages.Count) SelectedPage = Pages[value]; } }
        IEnumerable<BaseWizardPage> AllPages => Pages.Count > 0 ? Pages : Controls.OfType<BaseWizardPage>();
        void Move(int step, WizardCommandButtonClickEventHandler handler)
        {
            var a = new WizardCommandButtonClickEventArgs(selected); handler?.Invoke(this, a);
            if (a.Handled) return;
            var list = AllPages.Where(p => p.Visible || p == selected || !p.Visible).ToList();
            int i = list.IndexOf(selected) + step;
            if (i >= 0 && i < list.Count) Show(list[i], step > 0 ? Direction.Forward : Direction.Backward);
        }
        void Show(BaseWizardPage page, Direction direction)
        {
            if (page == null || page == selected) return;
            var ce = new WizardPageChangingEventArgs(selected, page, direction) { Page = page };
            SelectedPageChanging?.Invoke(this, ce);
            if (ce.Cancel || ce.Page == null) return;
            var prev = selected; selected = ce.Page;
            foreach (var p in AllPages) p.Visible = p == selected;
            if (selected.Parent != this) Controls.Add(selected);
            selected.BringToFront();
            foreach (var b in buttons) b.BringToFront();
            UpdateButtons();
            SelectedPageChanged?.Invoke(this, new WizardPageChangedEventArgs(prev, selected, direction));
        }
        void UpdateButtons()
        {
            var list = AllPages.ToList(); int i = list.IndexOf(selected);
            back.Enabled = i > 0 && selected.AllowBack; next.Enabled = i < list.Count - 1 && selected.AllowNext;
            finish.Visible = i == list.Count - 1 || selected is CompletionWizardPage; finish.Enabled = selected.AllowFinish; cancel.Enabled = selected.AllowCancel; PerformLayout();
        }
        protected override void OnCreateControl() { base.OnCreateControl(); if (selected == null) Show(AllPages.FirstOrDefault(), Direction.Forward); }
        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            int x = ClientSize.Width;
            foreach (var b in buttons)
                if (b.Visible) { x -= b.Width + 6; b.Location = new Point(x, buttonStrip.Top + (buttonStrip.Height - b.Height) / 2); }
        }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraWaitForm
{
    // A marquee bar with caption and description.
    public class ProgressPanel : Control
    {
        readonly Label caption = new Label { Dock = DockStyle.Top, Height = 18, Font = new Font(Control.DefaultFont, FontStyle.Bold) };
        readonly Label description = new Label { Dock = DockStyle.Top, Height = 18 };
        readonly ProgressBar bar = new ProgressBar { Dock = DockStyle.Top, Style = ProgressBarStyle.Marquee, Height = 12 };
        public ProgressPanel() { SetStyle(ControlStyles.SupportsTransparentBackColor, true); Controls.Add(bar); Controls.Add(description); Controls.Add(caption); Caption = "Please Wait"; Description = "Loading ..."; Size = new Size(246, 66); }
        public string Caption { get => caption.Text; set => caption.Text = value; }
        public string Description { get => description.Text; set => description.Text = value; }
        public bool ShowCaption { get => caption.Visible; set => caption.Visible = value; }
        public bool ShowDescription { get => description.Visible; set => description.Visible = value; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDescription { get; } = new AppearanceObject();
        /// <summary>
        /// These two offsets are only stored and never affect the layout, and only Appearance is
        /// applied, never AppearanceCaption or AppearanceDescription. DevExpress uses all of these
        /// when it draws the panel.
        /// </summary>
        public int AnimationToTextDistance { get; set; }
        public int ImageHorzOffset { get; set; }
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        protected override void OnCreateControl() { base.OnCreateControl(); Appearance.ApplyTo(this); }
    }

    public class WaitForm : XtraEditors.XtraForm
    {
        public WaitForm() { FormBorderStyle = FormBorderStyle.None; StartPosition = FormStartPosition.CenterParent; ShowInTaskbar = false; TopMost = true; }
        public virtual void SetCaption(string caption) { Text = caption; foreach (var p in Controls.OfType<ProgressPanel>()) p.Caption = caption; }
        public virtual void SetDescription(string description) { foreach (var p in Controls.OfType<ProgressPanel>()) p.Description = description; }
        public virtual void ProcessCommand(Enum cmd, object arg) { }
    }
}

namespace DevExpress.XtraSplashScreen
{
    public enum SplashFormStartPosition { Default, Manual, CenterScreen }
    public enum ParentFormState { Locked, Unlocked }

    // Shows a wait/splash form of the given type until it is closed.
    public class SplashScreenManager : Component
    {
        static Form current;
        public SplashScreenManager() { }
        public SplashScreenManager(Form parent, Type formType, bool useFadeIn, bool useFadeOut) { ParentForm = parent; FormType = formType; }
        public SplashScreenManager(IContainer container) { container?.Add(this); }
        public static SplashScreenManager Default { get; private set; }
        public Form ParentForm { get; set; }
        public Type FormType { get; set; }
        public string ActiveSplashFormTypeInfo { get; set; }
        public bool IsSplashFormVisible => current != null && current.Visible;
        public static void ShowForm(Type formType) => ShowForm(null, formType, false, false, false);
        /// <summary>
        /// The fade and throwExceptionIfAlreadyOpened arguments are ignored, and the form is
        /// created and shown on the calling thread. DevExpress instead runs splash and wait forms
        /// on a separate thread, can fade them, and throws on a second open when asked to.
        /// </summary>
        public static void ShowForm(Form parent, Type formType, bool useFadeIn, bool useFadeOut, bool throwExceptionIfAlreadyOpened)
        {
            CloseForm(false);
            current = (Form)Activator.CreateInstance(formType);
            Default = new SplashScreenManager(parent, formType, useFadeIn, useFadeOut);
            current.StartPosition = FormStartPosition.CenterScreen;
            current.Show(parent); current.Refresh();
        }
        public static void ShowForm(Form parent, Type formType, bool useFadeIn, bool useFadeOut, bool throwExceptionIfAlreadyOpened, ParentFormState state) => ShowForm(parent, formType, useFadeIn, useFadeOut, throwExceptionIfAlreadyOpened);
        public static void ShowDefaultWaitForm() => ShowForm(typeof(DefaultWaitForm));
        public static void ShowDefaultWaitForm(string caption, string description) { ShowDefaultWaitForm(); Default?.SetWaitFormCaption(caption); Default?.SetWaitFormDescription(description); }
        public static void CloseForm() => CloseForm(false);
        public static void CloseForm(bool throwExceptionIfAlreadyClosed) { var f = current; current = null; if (f != null && !f.IsDisposed) { if (f.InvokeRequired) f.BeginInvoke((MethodInvoker)f.Close); else f.Close(); } }
        /// <summary>
        /// The delay and parent arguments are ignored, so the form closes at once. DevExpress waits
        /// for the given delay before closing.
        /// </summary>
        public static void CloseForm(bool throwExceptionIfAlreadyClosed, int delay, Form parent) => CloseForm(throwExceptionIfAlreadyClosed);
        public void ShowWaitForm() => ShowForm(ParentForm, FormType ?? typeof(DefaultWaitForm), false, false, false);
        public void CloseWaitForm() => CloseForm(false);
        public void SetWaitFormCaption(string caption) { if (current is XtraWaitForm.WaitForm w) w.SetCaption(caption); }
        public void SetWaitFormDescription(string description) { if (current is XtraWaitForm.WaitForm w) w.SetDescription(description); }
        public void SendCommand(Enum cmd, object arg) { if (current is XtraWaitForm.WaitForm w) w.ProcessCommand(cmd, arg); }
    }
    public class DefaultWaitForm : XtraWaitForm.WaitForm { public DefaultWaitForm() { Size = new Size(250, 70); Controls.Add(new XtraWaitForm.ProgressPanel { Dock = DockStyle.Fill }); } }
    public class SplashScreen : XtraEditors.XtraForm { public virtual void ProcessCommand(Enum cmd, object arg) { } }
}

namespace DevExpress.XtraRichEdit.API.Native
{
    public class DocumentPosition
    {
        internal SubDocument Document;
        internal DocumentPosition(int pos) { ToInt = pos; }
        public int ToInt { get; }
        public SubDocument BeginUpdateDocument() { Document?.BeginUpdate(); return Document; }
        public void EndUpdateDocument(SubDocument document) => document?.EndUpdate();
        public override string ToString() => ToInt.ToString();
    }
    public class DocumentRange { internal DocumentRange(int start, int length) { Start = new DocumentPosition(start); End = new DocumentPosition(start + length); Length = length; } public DocumentPosition Start { get; } public DocumentPosition End { get; } public int Length { get; } }
    public class SubDocument
    {
        internal readonly RichTextBox Box;
        internal SubDocument(RichTextBox box) { Box = box; }
        public DocumentPosition CaretPosition => new DocumentPosition(Box.SelectionStart) { Document = this };
        public DocumentRange Range => new DocumentRange(0, Box.TextLength);
        public DocumentRange Selection { get => new DocumentRange(Box.SelectionStart, Box.SelectionLength); set { Box.SelectionStart = value.Start.ToInt; Box.SelectionLength = value.Length; } }
        public DocumentRange InsertText(DocumentPosition pos, string text) { Box.SelectionStart = pos.ToInt; Box.SelectionLength = 0; Box.SelectedText = text ?? ""; return new DocumentRange(pos.ToInt, (text ?? "").Length); }
        public DocumentRange AppendText(string text) { int start = Box.TextLength; Box.AppendText(text ?? ""); return new DocumentRange(start, (text ?? "").Length); }
        public string GetText(DocumentRange range) => Box.Text.Substring(range.Start.ToInt, range.Length);
        public void Delete(DocumentRange range) { Box.SelectionStart = range.Start.ToInt; Box.SelectionLength = range.Length; Box.SelectedText = ""; }
        /// <summary>
        /// BeginUpdate and EndUpdate do nothing in this stub, so each edit reaches the box at once.
        /// In DevExpress, changes made between the two calls are batched.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() { }
        public SubDocument BeginUpdateDocument() => this;
        public void EndUpdateDocument(SubDocument doc) { }
        public string Text { get => Box.Text; set => Box.Text = value; }
    }
    /// <summary>
    /// HtmlText reads and writes the box's plain text, with no HTML conversion. DevExpress imports
    /// and exports HTML markup through this property.
    /// </summary>
    public class Document : SubDocument { internal Document(RichTextBox box) : base(box) { } public string RtfText { get => Box.Rtf; set => Box.Rtf = value; } public string HtmlText { get => Box.Text; set => Box.Text = value; } }
}

namespace DevExpress.XtraRichEdit
{
    public enum DocumentFormat { Undefined, PlainText, Rtf, Html, OpenXml, Doc }
    public class RichEditControl : RichTextBox
    {
        public RichEditControl() { Document = new API.Native.Document(this); }
        public API.Native.Document Document { get; }
        public string RtfText { get => Rtf; set => Rtf = value; }
        /// <summary>
        /// HtmlText is plain Text here, so any markup set through it shows as literal characters.
        /// DevExpress parses and produces HTML.
        /// </summary>
        public string HtmlText { get => Text; set => Text = value; }
        public object MenuManager { get; set; }
        public RichEditOptions Options { get; } = new RichEditOptions();
        public event EventHandler ContentChanged { add => TextChanged += value; remove => TextChanged -= value; }
        /// <summary>
        /// Only a path ending in .rtf is loaded as RTF, and any other file, such as .docx or .html,
        /// is read in as plain text. DevExpress chooses the format from the extension.
        /// </summary>
        public void LoadDocument(string path) { if (path.EndsWith(".rtf", StringComparison.OrdinalIgnoreCase)) LoadFile(path); else Text = System.IO.File.ReadAllText(path); }
        /// <summary>
        /// Every format except Rtf, including OpenXml, Doc and Html, is written out as plain text.
        /// DevExpress writes each named format.
        /// </summary>
        public void SaveDocument(string path, DocumentFormat format) { if (format == DocumentFormat.Rtf) SaveFile(path); else System.IO.File.WriteAllText(path, Text); }
    }
    public class RichEditOptions { public bool ShowHiddenText { get; set; } }
}

namespace DevExpress.XtraGauges.Base { public interface IGauge { string Name { get; set; } } }
namespace DevExpress.XtraGauges.Core.Base
{
    public struct PointF2D { public PointF2D(float x, float y) { X = x; Y = y; } public float X { get; set; } public float Y { get; set; } }
}
namespace DevExpress.XtraGauges.Core.Drawing
{
    public class BrushObject { }
    public class SolidBrushObject : BrushObject { public SolidBrushObject() { } public SolidBrushObject(string color) { Color = ColorTranslator.FromHtml(color.Replace("Color:", "").Trim()); } public SolidBrushObject(Color color) { Color = color; } public Color Color { get; set; } }
}
namespace DevExpress.XtraGauges.Core.Model
{
    public enum TickmarkShapeType { Default, Circular_Style1_1, Circular_Style1_2, Circular_Style1_3, Circular_Style1_4, Circular_Style2_1, Circular_Style11_1, Circular_Style11_2, Circular_Style11_3, Circular_Style11_4, Circular_Style16_1, Circular_Style16_2, Circular_Style16_3, Circular_Style16_4 }
    public enum NeedleShapeType { Default, CircularFull_Style1, CircularFull_Style11, CircularFull_Style16 }
    public enum BackgroundLayerShapeType { Default, CircularFull_Style1, CircularFull_Style11, CircularFull_Style16 }
    public enum LabelOrientation { Default, BottomToTop, Circular, LeftToRight, Radial, TopToBottom }
    public class ScaleAppearance { public Core.Drawing.BrushObject Brush { get; set; } public float Width { get; set; } }
    public class TextAppearance { public Core.Drawing.BrushObject TextBrush { get; set; } public Font Font { get; set; } }
    public class Tickmark { public string FormatString { get; set; } = ""; public float ShapeOffset { get; set; } public TickmarkShapeType ShapeType { get; set; } public float TextOffset { get; set; } public LabelOrientation TextOrientation { get; set; } }
}
namespace DevExpress.XtraGauges.Win.Gauges.Circular
{
    using DevExpress.XtraGauges.Core.Base;
    using DevExpress.XtraGauges.Core.Model;
    public class ArcScaleComponent : Component, ISupportInitialize
    {
        public string Name { get; set; } = "";
        public ScaleAppearance AppearanceScale { get; } = new ScaleAppearance();
        public TextAppearance AppearanceTickmarkText { get; } = new TextAppearance();
        public PointF2D Center { get; set; }
        public float StartAngle { get; set; } = -240;
        public float EndAngle { get; set; } = 60;
        public int MajorTickCount { get; set; } = 11;
        public int MinorTickCount { get; set; } = 4;
        public Tickmark MajorTickmark { get; } = new Tickmark();
        public Tickmark MinorTickmark { get; } = new Tickmark();
        public float MinValue { get; set; }
        public float MaxValue { get; set; } = 100;
        public float RadiusX { get; set; } = 100;
        public float RadiusY { get; set; } = 100;
        float value;
        public float Value { get => value; set { this.value = value; Gauge?.Owner?.Invalidate(); } }
        internal CircularGauge Gauge;
        public void BeginInit() { }
        public void EndInit() { }
    }
    public class ArcScaleNeedleComponent : Component, ISupportInitialize { public string Name { get; set; } = ""; public ArcScaleComponent ArcScale { get; set; } public NeedleShapeType ShapeType { get; set; } public float StartOffset { get; set; } public int ZOrder { get; set; } public void BeginInit() { } public void EndInit() { } }
    public class ArcScaleBackgroundLayerComponent : Component, ISupportInitialize { public string Name { get; set; } = ""; public ArcScaleComponent ArcScale { get; set; } public PointF2D ScaleCenterPos { get; set; } public BackgroundLayerShapeType ShapeType { get; set; } public SizeF Size { get; set; } public int ZOrder { get; set; } public void BeginInit() { } public void EndInit() { } }
    public class ArcScaleComponentCollection : List<ArcScaleComponent> { public void AddRange(ArcScaleComponent[] items) => base.AddRange(items); }
    public class CircularGauge : Component, Base.IGauge, ISupportInitialize
    {
        public string Name { get; set; } = "";
        public Rectangle Bounds { get; set; }
        public ArcScaleComponentCollection Scales { get; } = new ArcScaleComponentCollection();
        public List<ArcScaleNeedleComponent> Needles { get; } = new List<ArcScaleNeedleComponent>();
        public List<ArcScaleBackgroundLayerComponent> BackgroundLayers { get; } = new List<ArcScaleBackgroundLayerComponent>();
        internal Control Owner;
        public void BeginInit() { }
        public void EndInit() { foreach (var s in Scales) s.Gauge = this; }
    }
}
namespace DevExpress.XtraGauges.Win
{
    using DevExpress.XtraGauges.Win.Gauges.Circular;
    public class GaugeCollection : List<Base.IGauge> { public void AddRange(Base.IGauge[] gauges) => base.AddRange(gauges); }
    // Draws each circular gauge's first scale as an arc with the value.
    public class GaugeControl : Control, ISupportInitialize
    {
        public GaugeControl() { DoubleBuffered = true; }
        public GaugeCollection Gauges { get; } = new GaugeCollection();
        public AutoLayoutMode AutoLayout { get; set; }
        /// <summary>
        /// Only the first scale of each circular gauge is drawn: a grey arc, a blue arc up to the
        /// value, and the value as centred text. Needles, background layers and tickmarks are
        /// ignored, whereas the DevExpress gauge renders all of them.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            foreach (var g in Gauges.OfType<CircularGauge>())
            {
                g.Owner = this;
                var s = g.Scales.FirstOrDefault(); if (s == null) continue;
                var r = g.Bounds.Width > 0 ? g.Bounds : ClientRectangle; r.Inflate(-8, -8);
                if (r.Width <= 0 || r.Height <= 0) continue;
                float sweep = s.EndAngle - s.StartAngle, frac = s.MaxValue > s.MinValue ? Math.Max(0, Math.Min(1, (s.Value - s.MinValue) / (s.MaxValue - s.MinValue))) : 0;
                using (var p = new Pen(Color.LightGray, 8)) e.Graphics.DrawArc(p, r, s.StartAngle, sweep);
                using (var p = new Pen(Color.SteelBlue, 8)) e.Graphics.DrawArc(p, r, s.StartAngle, sweep * frac);
                var text = s.Value.ToString(string.IsNullOrEmpty(s.MajorTickmark.FormatString) ? "0.##" : s.MajorTickmark.FormatString.Replace("{0:", "").Replace("}", ""));
                var sz = e.Graphics.MeasureString(text, Font);
                e.Graphics.DrawString(text, Font, Brushes.Black, r.Left + (r.Width - sz.Width) / 2, r.Top + (r.Height - sz.Height) / 2);
            }
        }
        public void BeginInit() { }
        public void EndInit() => Invalidate();
    }
    public enum AutoLayoutMode { Default, True, False }
}
