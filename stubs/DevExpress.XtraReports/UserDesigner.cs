// Stand-in for DevExpress XtraReports/XtraPrinting: the end-user report designer (UserDesigner) and print-preview ribbon items, on the WinForms bar/ribbon/dock stand-ins.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraReports.UI;

namespace DevExpress.XtraReports.UI
{
    /// <summary>
    /// Imitates the DevExpress report designer and print-preview types. A design panel shows the
    /// open report in a property grid and passes commands down a handler chain. An MDI controller
    /// keeps a single such panel and copies its handlers onto it. The ribbon and dock classes only
    /// hold settings, and both resource classes return letter glyphs that Glyphs draws once per
    /// name and caches.
    /// </summary>
    public class XRTableOfContents : XRControl { }
    public class XRSparkline : XRControl { }
    public class XRGauge : XRControl { }
    public class XRZipCode : XRLabel { }
}

namespace DevExpress.XtraReports.UserDesigner
{
    public enum ReportCommand { None, AlignBottom, AlignHorizontalCenters, AlignLeft, AlignRight, AlignToGrid, AlignTop, AlignVerticalCenters, BackColor, BringToFront, CenterHorizontally, CenterVertically, Close, Copy, Cut, Exit, FontBold, FontItalic, FontUnderline, ForeColor, HorizSpaceConcatenate, HorizSpaceDecrease, HorizSpaceIncrease, HorizSpaceMakeEqual, HtmlBackward, HtmlFind, HtmlForward, HtmlHome, HtmlRefresh, JustifyCenter, JustifyJustify, JustifyLeft, JustifyRight, NewReport, NewReportWizard, OpenFile, Paste, Redo, SaveFile, SaveFileAs, SaveReportInWebAs, SendToBack, ShowScriptsTab, SizeToControl, SizeToControlHeight, SizeToControlWidth, SizeToGrid, Undo, VertSpaceConcatenate, VertSpaceDecrease, VertSpaceIncrease, VertSpaceMakeEqual, Zoom, ZoomIn, ZoomOut }
    public enum ReportState { None, Opening, Opened, Changed, Saved }
    public enum XRDesignRibbonPageGroupKind { Report, Edit, Font, Alignment, SizeAndLayout, Zoom, View, Scripts, HtmlNavigation }

    public interface ICommandHandler
    {
        void HandleCommand(ReportCommand command, object[] args);
        bool CanHandleCommand(ReportCommand command, ref bool useNextHandler);
    }

    public class DesignerLoadedEventArgs : EventArgs
    {
        public DesignerLoadedEventArgs(IDesignerHost host) { DesignerHost = host; }
        public IDesignerHost DesignerHost { get; }
    }
    public delegate void DesignerLoadedEventHandler(object sender, DesignerLoadedEventArgs e);

    // A design panel: the open report's properties in a property grid; commands go to the registered handlers, last added first.
    public class XRDesignPanel : Panel
    {
        readonly List<ICommandHandler> handlers = new List<ICommandHandler>();
        readonly PropertyGrid grid = new PropertyGrid { Dock = DockStyle.Fill };
        readonly DesignSurface surface = new DesignSurface();
        /// <summary>
        /// Only edits made in this property grid set the state to Changed; DevExpress's panel edits
        /// the report on a visual design surface rather than in a property grid.
        /// </summary>
        public XRDesignPanel() { Controls.Add(grid); grid.PropertyValueChanged += (s, e) => ReportState = ReportState.Changed; }
        public XtraReport Report { get; private set; }
        public string FileName { get; set; }
        public ReportState ReportState { get; set; }
        public event DesignerLoadedEventHandler DesignerHostLoaded;
        public void OpenReport(XtraReport report)
        {
            ReportState = ReportState.Opening;
            Report = report;
            grid.SelectedObject = report;
            ReportState = ReportState.Opened;
            // The host comes from a DesignSurface that never loads the report, so listeners to
            // this event find none of the report's components in it, unlike DevExpress, whose
            // designer host holds the report being designed.
            DesignerHostLoaded?.Invoke(this, new DesignerLoadedEventArgs((IDesignerHost)surface.GetService(typeof(IDesignerHost))));
        }
        public void AddCommandHandler(ICommandHandler handler) { if (handler != null) handlers.Insert(0, handler); }
        public void RemoveCommandHandler(ICommandHandler handler) { handlers.Remove(handler); }
        public void ExecCommand(ReportCommand command) { ExecCommand(command, new object[0]); }
        /// <summary>
        /// When no handler accepts the command, this stub does nothing, whereas DevExpress's panel
        /// runs built-in commands such as Undo or Zoom itself. A handler that sets useNextHandler
        /// lets later handlers in the chain run too. The loop walks a copy of the list, so a
        /// handler may add or remove handlers during the call.
        /// </summary>
        public void ExecCommand(ReportCommand command, object[] args)
        {
            foreach (var h in handlers.ToList())
            {
                bool next = false;
                if (h.CanHandleCommand(command, ref next)) { h.HandleCommand(command, args); if (!next) return; }
            }
        }
        protected override void Dispose(bool disposing) { if (disposing) surface.Dispose(); base.Dispose(disposing); }
    }

    public class XRDesignPanelListener { public Component DesignControl { get; set; } }

    // Opens reports in design panels placed in the container control (or the form); handlers added here go to every panel.
    public class XRDesignMdiController : Component, ISupportInitialize
    {
        readonly List<ICommandHandler> handlers = new List<ICommandHandler>();
        public XRDesignMdiController() { }
        public XRDesignMdiController(IContainer container) { container?.Add(this); }
        public Control ContainerControl { get; set; }
        public Form Form { get; set; }
        public List<XRDesignPanelListener> DesignPanelListeners { get; } = new List<XRDesignPanelListener>();
        public XRDesignPanel ActiveDesignPanel { get; private set; }
        public event DesignerLoadedEventHandler DesignPanelLoaded;
        public void AddCommandHandler(ICommandHandler handler) { handlers.Add(handler); ActiveDesignPanel?.AddCommandHandler(handler); }
        /// <summary>
        /// Every call after the first reuses the same panel, so opening a second report replaces
        /// the first one in it; DevExpress's MDI controller opens each report in its own document.
        /// With neither ContainerControl nor Form set, the panel is created but placed in no
        /// control.
        /// </summary>
        public void OpenReport(XtraReport report)
        {
            if (ActiveDesignPanel == null)
            {
                ActiveDesignPanel = new XRDesignPanel { Dock = DockStyle.Fill };
                foreach (var h in handlers) ActiveDesignPanel.AddCommandHandler(h);
                ActiveDesignPanel.DesignerHostLoaded += (s, e) => DesignPanelLoaded?.Invoke(s, e);
                (ContainerControl ?? Form)?.Controls.Add(ActiveDesignPanel);
                ActiveDesignPanel.BringToFront();
            }
            ActiveDesignPanel.OpenReport(report);
        }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>
    /// Only holds the ribbon, status bar and dock manager; it builds no pages and links no ribbon
    /// item to a design panel, unlike DevExpress's controller, which connects the designer ribbon's
    /// commands to the active panel.
    /// </summary>
    public class XRDesignRibbonController : Component, ISupportInitialize
    {
        public XRDesignRibbonController() { }
        public XRDesignRibbonController(IContainer container) { container?.Add(this); }
        public RibbonControl RibbonControl { get; set; }
        public RibbonStatusBar RibbonStatusBar { get; set; }
        public XRDesignDockManager XRDesignDockManager { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class XRDesignDockManager : DockManager
    {
        public XRDesignDockManager() { }
        public XRDesignDockManager(IContainer container) : base(container) { }
        public List<DockPanel> HiddenPanels { get; } = new List<DockPanel>();
        public object ImageStream { get; set; }
    }

    public class DesignDockPanel : DockPanel
    {
        public int SavedIndex { get; set; }
        public DockPanel SavedParent { get; set; }
        public bool SavedTabbed { get; set; }
    }
    public class ToolBoxDockPanel : DesignDockPanel { }
    public class FieldListDockPanel : DesignDockPanel { }
    public class PropertyGridDockPanel : DesignDockPanel { }
    public class ReportExplorerDockPanel : DesignDockPanel { }
    public class GroupAndSortDockPanel : DesignDockPanel { }
    public class ErrorListDockPanel : DesignDockPanel { }
    public class DesignControlContainer : ControlContainer { }

    public class CommandBarItem : BarButtonItem
    {
        public ReportCommand Command { get; set; }
        public string Description { get; set; }
    }
    public class CommandColorBarItem : CommandBarItem { public int CloseSubMenuOnClickMode { get; set; } }
    public class ScriptsCommandBarItem : CommandBarItem { }
    public class XRDesignBarButtonGroup : BarLinkContainerItem { }
    public class BarDockPanelsListItem : BarListItem
    {
        public DockManager DockManager { get; set; }
        public bool ShowCustomizationItem { get; set; }
        public bool ShowDockPanels { get; set; } = true;
        public bool ShowToolbars { get; set; }
    }
    public class DesignRepositoryItemComboBox : DevExpress.XtraEditors.Repository.RepositoryItemComboBox { }
    public class RecentlyUsedItemsComboBox : DevExpress.XtraEditors.Repository.RepositoryItemComboBox { public DevExpress.Utils.AppearanceObject AppearanceDropDown { get; } = new DevExpress.Utils.AppearanceObject(); }

    public class XRDesignRibbonPage : RibbonPage { }
    public class XRHtmlRibbonPage : RibbonPage { }
    public class XRToolboxRibbonPage : RibbonPage { }
    public class XRDesignRibbonPageGroup : RibbonPageGroup
    {
        public XRDesignRibbonPageGroupKind Kind { get; set; }
        public bool CaptionButtonVisible { get; set; }
    }
    public class XRToolboxPageCategory
    {
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
        public RibbonPageCollection Pages { get; } = new RibbonPageCollection();
    }

    public static class XRDesignRibbonControllerResources
    {
        public static Image RibbonUserDesigner_AlignBottom => Glyphs.Get("RibbonUserDesigner_AlignBottom"); public static Image RibbonUserDesigner_AlignHorizontalCenters => Glyphs.Get("RibbonUserDesigner_AlignHorizontalCenters"); public static Image RibbonUserDesigner_AlignLeft => Glyphs.Get("RibbonUserDesigner_AlignLeft");
        public static Image RibbonUserDesigner_AlignRight => Glyphs.Get("RibbonUserDesigner_AlignRight"); public static Image RibbonUserDesigner_AlignToGrid => Glyphs.Get("RibbonUserDesigner_AlignToGrid"); public static Image RibbonUserDesigner_AlignTop => Glyphs.Get("RibbonUserDesigner_AlignTop");
        public static Image RibbonUserDesigner_AlignVerticalCenters => Glyphs.Get("RibbonUserDesigner_AlignVerticalCenters"); public static Image RibbonUserDesigner_BringToFront => Glyphs.Get("RibbonUserDesigner_BringToFront"); public static Image RibbonUserDesigner_CenterHorizontally => Glyphs.Get("RibbonUserDesigner_CenterHorizontally");
        public static Image RibbonUserDesigner_CenterVertically => Glyphs.Get("RibbonUserDesigner_CenterVertically"); public static Image RibbonUserDesigner_Copy => Glyphs.Get("RibbonUserDesigner_Copy"); public static Image RibbonUserDesigner_CopyLarge => Glyphs.Get("RibbonUserDesigner_CopyLarge");
        public static Image RibbonUserDesigner_Cut => Glyphs.Get("RibbonUserDesigner_Cut"); public static Image RibbonUserDesigner_CutLarge => Glyphs.Get("RibbonUserDesigner_CutLarge"); public static Image RibbonUserDesigner_Edit => Glyphs.Get("RibbonUserDesigner_Edit");
        public static Image RibbonUserDesigner_Exit => Glyphs.Get("RibbonUserDesigner_Exit"); public static Image RibbonUserDesigner_ExitLarge => Glyphs.Get("RibbonUserDesigner_ExitLarge"); public static Image RibbonUserDesigner_Font => Glyphs.Get("RibbonUserDesigner_Font");
        public static Image RibbonUserDesigner_FontBold => Glyphs.Get("RibbonUserDesigner_FontBold"); public static Image RibbonUserDesigner_FontItalic => Glyphs.Get("RibbonUserDesigner_FontItalic"); public static Image RibbonUserDesigner_FontUnderline => Glyphs.Get("RibbonUserDesigner_FontUnderline");
        public static Image RibbonUserDesigner_HorizSpaceConcatenate => Glyphs.Get("RibbonUserDesigner_HorizSpaceConcatenate"); public static Image RibbonUserDesigner_HorizSpaceDecrease => Glyphs.Get("RibbonUserDesigner_HorizSpaceDecrease"); public static Image RibbonUserDesigner_HorizSpaceIncrease => Glyphs.Get("RibbonUserDesigner_HorizSpaceIncrease");
        public static Image RibbonUserDesigner_HorizSpaceMakeEqual => Glyphs.Get("RibbonUserDesigner_HorizSpaceMakeEqual"); public static Image RibbonUserDesigner_HtmlBackward => Glyphs.Get("RibbonUserDesigner_HtmlBackward"); public static Image RibbonUserDesigner_HtmlBackwardLarge => Glyphs.Get("RibbonUserDesigner_HtmlBackwardLarge");
        public static Image RibbonUserDesigner_HtmlFind => Glyphs.Get("RibbonUserDesigner_HtmlFind"); public static Image RibbonUserDesigner_HtmlFindLarge => Glyphs.Get("RibbonUserDesigner_HtmlFindLarge"); public static Image RibbonUserDesigner_HtmlForward => Glyphs.Get("RibbonUserDesigner_HtmlForward");
        public static Image RibbonUserDesigner_HtmlForwardLarge => Glyphs.Get("RibbonUserDesigner_HtmlForwardLarge"); public static Image RibbonUserDesigner_HtmlHome => Glyphs.Get("RibbonUserDesigner_HtmlHome"); public static Image RibbonUserDesigner_HtmlHomeLarge => Glyphs.Get("RibbonUserDesigner_HtmlHomeLarge");
        public static Image RibbonUserDesigner_HtmlRefresh => Glyphs.Get("RibbonUserDesigner_HtmlRefresh"); public static Image RibbonUserDesigner_HtmlRefreshLarge => Glyphs.Get("RibbonUserDesigner_HtmlRefreshLarge"); public static Image RibbonUserDesigner_JustifyCenter => Glyphs.Get("RibbonUserDesigner_JustifyCenter");
        public static Image RibbonUserDesigner_JustifyJustify => Glyphs.Get("RibbonUserDesigner_JustifyJustify"); public static Image RibbonUserDesigner_JustifyLeft => Glyphs.Get("RibbonUserDesigner_JustifyLeft"); public static Image RibbonUserDesigner_JustifyRight => Glyphs.Get("RibbonUserDesigner_JustifyRight");
        public static Image RibbonUserDesigner_NewReport => Glyphs.Get("RibbonUserDesigner_NewReport"); public static Image RibbonUserDesigner_NewReportLarge => Glyphs.Get("RibbonUserDesigner_NewReportLarge"); public static Image RibbonUserDesigner_NewReportWizard => Glyphs.Get("RibbonUserDesigner_NewReportWizard");
        public static Image RibbonUserDesigner_NewReportWizardLarge => Glyphs.Get("RibbonUserDesigner_NewReportWizardLarge"); public static Image RibbonUserDesigner_OpenFile => Glyphs.Get("RibbonUserDesigner_OpenFile"); public static Image RibbonUserDesigner_OpenFileLarge => Glyphs.Get("RibbonUserDesigner_OpenFileLarge");
        public static Image RibbonUserDesigner_Paste => Glyphs.Get("RibbonUserDesigner_Paste"); public static Image RibbonUserDesigner_PasteLarge => Glyphs.Get("RibbonUserDesigner_PasteLarge"); public static Image RibbonUserDesigner_Redo => Glyphs.Get("RibbonUserDesigner_Redo");
        public static Image RibbonUserDesigner_RedoLarge => Glyphs.Get("RibbonUserDesigner_RedoLarge"); public static Image RibbonUserDesigner_Report => Glyphs.Get("RibbonUserDesigner_Report"); public static Image RibbonUserDesigner_SaveFile => Glyphs.Get("RibbonUserDesigner_SaveFile");
        public static Image RibbonUserDesigner_SaveFileLarge => Glyphs.Get("RibbonUserDesigner_SaveFileLarge"); public static Image RibbonUserDesigner_Scripts => Glyphs.Get("RibbonUserDesigner_Scripts"); public static Image RibbonUserDesigner_ScriptsLarge => Glyphs.Get("RibbonUserDesigner_ScriptsLarge");
        public static Image RibbonUserDesigner_SendToBack => Glyphs.Get("RibbonUserDesigner_SendToBack"); public static Image RibbonUserDesigner_SizeToControl => Glyphs.Get("RibbonUserDesigner_SizeToControl"); public static Image RibbonUserDesigner_SizeToControlHeight => Glyphs.Get("RibbonUserDesigner_SizeToControlHeight");
        public static Image RibbonUserDesigner_SizeToControlWidth => Glyphs.Get("RibbonUserDesigner_SizeToControlWidth"); public static Image RibbonUserDesigner_SizeToGrid => Glyphs.Get("RibbonUserDesigner_SizeToGrid"); public static Image RibbonUserDesigner_Undo => Glyphs.Get("RibbonUserDesigner_Undo");
        public static Image RibbonUserDesigner_UndoLarge => Glyphs.Get("RibbonUserDesigner_UndoLarge"); public static Image RibbonUserDesigner_VertSpaceConcatenate => Glyphs.Get("RibbonUserDesigner_VertSpaceConcatenate"); public static Image RibbonUserDesigner_VertSpaceDecrease => Glyphs.Get("RibbonUserDesigner_VertSpaceDecrease");
        public static Image RibbonUserDesigner_VertSpaceIncrease => Glyphs.Get("RibbonUserDesigner_VertSpaceIncrease"); public static Image RibbonUserDesigner_VertSpaceMakeEqual => Glyphs.Get("RibbonUserDesigner_VertSpaceMakeEqual"); public static Image RibbonUserDesigner_Windows => Glyphs.Get("RibbonUserDesigner_Windows");
        public static Image RibbonUserDesigner_WindowsLarge => Glyphs.Get("RibbonUserDesigner_WindowsLarge"); public static Image RibbonUserDesigner_Zoom => Glyphs.Get("RibbonUserDesigner_Zoom"); public static Image RibbonUserDesigner_ZoomIn => Glyphs.Get("RibbonUserDesigner_ZoomIn");
        public static Image RibbonUserDesigner_ZoomInLarge => Glyphs.Get("RibbonUserDesigner_ZoomInLarge"); public static Image RibbonUserDesigner_ZoomLarge => Glyphs.Get("RibbonUserDesigner_ZoomLarge"); public static Image RibbonUserDesigner_ZoomOut => Glyphs.Get("RibbonUserDesigner_ZoomOut");
        public static Image RibbonUserDesigner_ZoomOutLarge => Glyphs.Get("RibbonUserDesigner_ZoomOutLarge");
    }

    // Command glyphs: the command's capital letters drawn on a small bitmap.
    internal static class Glyphs
    {
        static readonly Dictionary<string, Image> cache = new Dictionary<string, Image>();
        /// <summary>
        /// Draws a placeholder instead of DevExpress's bundled icons, and the print-preview
        /// resources below use the same method. Example: "RibbonUserDesigner_ZoomInLarge" ends in
        /// "Large", so it gets a 32×32 bitmap and an 11px font. The word after the underscore, with
        /// "Large" removed, is "ZoomIn", whose first two capitals "ZI" are drawn at y 8. Without
        /// "Large", the bitmap is 16×16 with a 6px font at y 3. Each name's bitmap is cached, so
        /// every call returns the same Image instance, and the lock lets callers on several threads
        /// share the cache.
        /// </summary>
        public static Image Get(string name)
        {
            lock (cache)
            {
                if (cache.TryGetValue(name, out var img)) return img;
                var large = name.EndsWith("Large");
                var word = name.Substring(name.IndexOf('_') + 1).Replace("Large", "");
                var bmp = new Bitmap(large ? 32 : 16, large ? 32 : 16);
                using (var g = Graphics.FromImage(bmp))
                using (var f = new Font("Arial", large ? 11f : 6f, FontStyle.Bold, GraphicsUnit.Pixel))
                    g.DrawString(new string(word.Where(char.IsUpper).Take(2).ToArray()), f, Brushes.DimGray, 0f, large ? 8f : 3f);
                return cache[name] = bmp;
            }
        }
    }
}

namespace DevExpress.XtraPrinting.Preview
{
    using DevExpress.XtraReports.UserDesigner;

    public enum PrintPreviewRibbonPageGroupKind { Document, Print, PageSetup, Navigation, Zoom, Background, Export, Close }
    public class PrintPreviewBarItem : BarButtonItem
    {
        public PrintingSystemCommand Command { get; set; }
        public object ContextSpecifier { get; set; }
        public string Description { get; set; }
    }
    public class PrintPreviewStaticItem : BarStaticItem
    {
        public string Type { get; set; }
        public int LeftIndent { get; set; }
        public int RightIndent { get; set; }
    }
    public class ProgressBarEditItem : BarEditItem { public object ContextSpecifier { get; set; } }
    public class ZoomTrackBarEditItem : BarEditItem
    {
        public object ContextSpecifier { get; set; }
        public object Range { get; set; }
    }
    public class PrintPreviewRibbonPage : RibbonPage { public object ContextSpecifier { get; set; } }
    public class PrintPreviewRibbonPageGroup : RibbonPageGroup
    {
        public PrintPreviewRibbonPageGroupKind Kind { get; set; }
        public object ContextSpecifier { get; set; }
        public bool CaptionButtonVisible { get; set; }
        public DevExpress.Utils.SuperToolTip SuperTip { get; set; }
    }

    public static class PrintRibbonControllerResources
    {
        public static Image RibbonPrintPreview_ClosePreview => Glyphs.Get("RibbonPrintPreview_ClosePreview"); public static Image RibbonPrintPreview_ClosePreviewLarge => Glyphs.Get("RibbonPrintPreview_ClosePreviewLarge"); public static Image RibbonPrintPreview_Customize => Glyphs.Get("RibbonPrintPreview_Customize");
        public static Image RibbonPrintPreview_CustomizeLarge => Glyphs.Get("RibbonPrintPreview_CustomizeLarge"); public static Image RibbonPrintPreview_Document => Glyphs.Get("RibbonPrintPreview_Document"); public static Image RibbonPrintPreview_DocumentMap => Glyphs.Get("RibbonPrintPreview_DocumentMap");
        public static Image RibbonPrintPreview_DocumentMapLarge => Glyphs.Get("RibbonPrintPreview_DocumentMapLarge"); public static Image RibbonPrintPreview_ExportCsv => Glyphs.Get("RibbonPrintPreview_ExportCsv"); public static Image RibbonPrintPreview_ExportCsvLarge => Glyphs.Get("RibbonPrintPreview_ExportCsvLarge");
        public static Image RibbonPrintPreview_ExportFile => Glyphs.Get("RibbonPrintPreview_ExportFile"); public static Image RibbonPrintPreview_ExportFileLarge => Glyphs.Get("RibbonPrintPreview_ExportFileLarge"); public static Image RibbonPrintPreview_ExportGraphic => Glyphs.Get("RibbonPrintPreview_ExportGraphic");
        public static Image RibbonPrintPreview_ExportGraphicLarge => Glyphs.Get("RibbonPrintPreview_ExportGraphicLarge"); public static Image RibbonPrintPreview_ExportHtm => Glyphs.Get("RibbonPrintPreview_ExportHtm"); public static Image RibbonPrintPreview_ExportHtmLarge => Glyphs.Get("RibbonPrintPreview_ExportHtmLarge");
        public static Image RibbonPrintPreview_ExportMht => Glyphs.Get("RibbonPrintPreview_ExportMht"); public static Image RibbonPrintPreview_ExportMhtLarge => Glyphs.Get("RibbonPrintPreview_ExportMhtLarge"); public static Image RibbonPrintPreview_ExportPdf => Glyphs.Get("RibbonPrintPreview_ExportPdf");
        public static Image RibbonPrintPreview_ExportPdfLarge => Glyphs.Get("RibbonPrintPreview_ExportPdfLarge"); public static Image RibbonPrintPreview_ExportRtf => Glyphs.Get("RibbonPrintPreview_ExportRtf"); public static Image RibbonPrintPreview_ExportRtfLarge => Glyphs.Get("RibbonPrintPreview_ExportRtfLarge");
        public static Image RibbonPrintPreview_ExportTxt => Glyphs.Get("RibbonPrintPreview_ExportTxt"); public static Image RibbonPrintPreview_ExportTxtLarge => Glyphs.Get("RibbonPrintPreview_ExportTxtLarge"); public static Image RibbonPrintPreview_ExportXls => Glyphs.Get("RibbonPrintPreview_ExportXls");
        public static Image RibbonPrintPreview_ExportXlsLarge => Glyphs.Get("RibbonPrintPreview_ExportXlsLarge"); public static Image RibbonPrintPreview_ExportXlsx => Glyphs.Get("RibbonPrintPreview_ExportXlsx"); public static Image RibbonPrintPreview_ExportXlsxLarge => Glyphs.Get("RibbonPrintPreview_ExportXlsxLarge");
        public static Image RibbonPrintPreview_FillBackground => Glyphs.Get("RibbonPrintPreview_FillBackground"); public static Image RibbonPrintPreview_FillBackgroundLarge => Glyphs.Get("RibbonPrintPreview_FillBackgroundLarge"); public static Image RibbonPrintPreview_Find => Glyphs.Get("RibbonPrintPreview_Find");
        public static Image RibbonPrintPreview_FindLarge => Glyphs.Get("RibbonPrintPreview_FindLarge"); public static Image RibbonPrintPreview_HandTool => Glyphs.Get("RibbonPrintPreview_HandTool"); public static Image RibbonPrintPreview_Magnifier => Glyphs.Get("RibbonPrintPreview_Magnifier");
        public static Image RibbonPrintPreview_MultiplePages => Glyphs.Get("RibbonPrintPreview_MultiplePages"); public static Image RibbonPrintPreview_MultiplePagesLarge => Glyphs.Get("RibbonPrintPreview_MultiplePagesLarge"); public static Image RibbonPrintPreview_Open => Glyphs.Get("RibbonPrintPreview_Open");
        public static Image RibbonPrintPreview_OpenLarge => Glyphs.Get("RibbonPrintPreview_OpenLarge"); public static Image RibbonPrintPreview_PageMargins => Glyphs.Get("RibbonPrintPreview_PageMargins"); public static Image RibbonPrintPreview_PageMarginsLarge => Glyphs.Get("RibbonPrintPreview_PageMarginsLarge");
        public static Image RibbonPrintPreview_PageOrientation => Glyphs.Get("RibbonPrintPreview_PageOrientation"); public static Image RibbonPrintPreview_PageOrientationLarge => Glyphs.Get("RibbonPrintPreview_PageOrientationLarge"); public static Image RibbonPrintPreview_PaperSize => Glyphs.Get("RibbonPrintPreview_PaperSize");
        public static Image RibbonPrintPreview_PaperSizeLarge => Glyphs.Get("RibbonPrintPreview_PaperSizeLarge"); public static Image RibbonPrintPreview_Parameters => Glyphs.Get("RibbonPrintPreview_Parameters"); public static Image RibbonPrintPreview_ParametersLarge => Glyphs.Get("RibbonPrintPreview_ParametersLarge");
        public static Image RibbonPrintPreview_Pointer => Glyphs.Get("RibbonPrintPreview_Pointer"); public static Image RibbonPrintPreview_Print => Glyphs.Get("RibbonPrintPreview_Print"); public static Image RibbonPrintPreview_PrintDirect => Glyphs.Get("RibbonPrintPreview_PrintDirect");
        public static Image RibbonPrintPreview_PrintDirectLarge => Glyphs.Get("RibbonPrintPreview_PrintDirectLarge"); public static Image RibbonPrintPreview_PrintLarge => Glyphs.Get("RibbonPrintPreview_PrintLarge"); public static Image RibbonPrintPreview_Save => Glyphs.Get("RibbonPrintPreview_Save");
        public static Image RibbonPrintPreview_SaveLarge => Glyphs.Get("RibbonPrintPreview_SaveLarge"); public static Image RibbonPrintPreview_Scale => Glyphs.Get("RibbonPrintPreview_Scale"); public static Image RibbonPrintPreview_ScaleLarge => Glyphs.Get("RibbonPrintPreview_ScaleLarge");
        public static Image RibbonPrintPreview_SendCsv => Glyphs.Get("RibbonPrintPreview_SendCsv"); public static Image RibbonPrintPreview_SendCsvLarge => Glyphs.Get("RibbonPrintPreview_SendCsvLarge"); public static Image RibbonPrintPreview_SendGraphic => Glyphs.Get("RibbonPrintPreview_SendGraphic");
        public static Image RibbonPrintPreview_SendGraphicLarge => Glyphs.Get("RibbonPrintPreview_SendGraphicLarge"); public static Image RibbonPrintPreview_SendMht => Glyphs.Get("RibbonPrintPreview_SendMht"); public static Image RibbonPrintPreview_SendMhtLarge => Glyphs.Get("RibbonPrintPreview_SendMhtLarge");
        public static Image RibbonPrintPreview_SendPdf => Glyphs.Get("RibbonPrintPreview_SendPdf"); public static Image RibbonPrintPreview_SendPdfLarge => Glyphs.Get("RibbonPrintPreview_SendPdfLarge"); public static Image RibbonPrintPreview_SendRtf => Glyphs.Get("RibbonPrintPreview_SendRtf");
        public static Image RibbonPrintPreview_SendRtfLarge => Glyphs.Get("RibbonPrintPreview_SendRtfLarge"); public static Image RibbonPrintPreview_SendTxt => Glyphs.Get("RibbonPrintPreview_SendTxt"); public static Image RibbonPrintPreview_SendTxtLarge => Glyphs.Get("RibbonPrintPreview_SendTxtLarge");
        public static Image RibbonPrintPreview_SendXls => Glyphs.Get("RibbonPrintPreview_SendXls"); public static Image RibbonPrintPreview_SendXlsLarge => Glyphs.Get("RibbonPrintPreview_SendXlsLarge"); public static Image RibbonPrintPreview_SendXlsx => Glyphs.Get("RibbonPrintPreview_SendXlsx");
        public static Image RibbonPrintPreview_SendXlsxLarge => Glyphs.Get("RibbonPrintPreview_SendXlsxLarge"); public static Image RibbonPrintPreview_ShowFirstPage => Glyphs.Get("RibbonPrintPreview_ShowFirstPage"); public static Image RibbonPrintPreview_ShowFirstPageLarge => Glyphs.Get("RibbonPrintPreview_ShowFirstPageLarge");
        public static Image RibbonPrintPreview_ShowLastPage => Glyphs.Get("RibbonPrintPreview_ShowLastPage"); public static Image RibbonPrintPreview_ShowLastPageLarge => Glyphs.Get("RibbonPrintPreview_ShowLastPageLarge"); public static Image RibbonPrintPreview_ShowNextPage => Glyphs.Get("RibbonPrintPreview_ShowNextPage");
        public static Image RibbonPrintPreview_ShowNextPageLarge => Glyphs.Get("RibbonPrintPreview_ShowNextPageLarge"); public static Image RibbonPrintPreview_ShowPrevPage => Glyphs.Get("RibbonPrintPreview_ShowPrevPage"); public static Image RibbonPrintPreview_ShowPrevPageLarge => Glyphs.Get("RibbonPrintPreview_ShowPrevPageLarge");
        public static Image RibbonPrintPreview_Thumbnails => Glyphs.Get("RibbonPrintPreview_Thumbnails"); public static Image RibbonPrintPreview_ThumbnailsLarge => Glyphs.Get("RibbonPrintPreview_ThumbnailsLarge"); public static Image RibbonPrintPreview_Watermark => Glyphs.Get("RibbonPrintPreview_Watermark");
        public static Image RibbonPrintPreview_WatermarkLarge => Glyphs.Get("RibbonPrintPreview_WatermarkLarge"); public static Image RibbonPrintPreview_Zoom => Glyphs.Get("RibbonPrintPreview_Zoom"); public static Image RibbonPrintPreview_ZoomIn => Glyphs.Get("RibbonPrintPreview_ZoomIn");
        public static Image RibbonPrintPreview_ZoomInLarge => Glyphs.Get("RibbonPrintPreview_ZoomInLarge"); public static Image RibbonPrintPreview_ZoomLarge => Glyphs.Get("RibbonPrintPreview_ZoomLarge"); public static Image RibbonPrintPreview_ZoomOut => Glyphs.Get("RibbonPrintPreview_ZoomOut");
        public static Image RibbonPrintPreview_ZoomOutLarge => Glyphs.Get("RibbonPrintPreview_ZoomOutLarge");
    }
}
