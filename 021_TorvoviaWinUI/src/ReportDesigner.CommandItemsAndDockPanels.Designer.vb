Partial Class ReportDesigner

  Inherits BaseForms.BaseForm

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponentPart2()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportDesigner))

    'CommandBarItem23
    '
    CommandBarItem23.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_SendToBack
    CommandBarItem23.Name = "CommandBarItem23"
    Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem17 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem17 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip9.FixedTooltipWidth = True
    ToolTipTitleItem17.Text = "Send to Back"
    ToolTipItem17.LeftIndent = 6
    ToolTipItem17.Text = "Move the selected controls to the back."
    SuperToolTip9.Items.Add(ToolTipTitleItem17)
    SuperToolTip9.Items.Add(ToolTipItem17)
    SuperToolTip9.MaxWidth = 210
    CommandBarItem23.SuperTip = SuperToolTip9
    '
    'CommandBarItem24
    '
    CommandBarItem24.Caption = "Bold"
    CommandBarItem24.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.FontBold
    CommandBarItem24.Enabled = False
    CommandBarItem24.Id = 24
    CommandBarItem24.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_FontBold
    CommandBarItem24.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys))
    CommandBarItem24.Name = "CommandBarItem24"
    Dim SuperToolTip10 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem18 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem18 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip10.FixedTooltipWidth = True
    ToolTipTitleItem18.Text = "Bold (Ctrl+B)"
    ToolTipItem18.LeftIndent = 6
    ToolTipItem18.Text = "Make the selected text bold."
    SuperToolTip10.Items.Add(ToolTipTitleItem18)
    SuperToolTip10.Items.Add(ToolTipItem18)
    SuperToolTip10.MaxWidth = 210
    CommandBarItem24.SuperTip = SuperToolTip10
    '
    'CommandBarItem25
    '
    CommandBarItem25.Caption = "Italic"
    CommandBarItem25.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.FontItalic
    CommandBarItem25.Enabled = False
    CommandBarItem25.Id = 25
    CommandBarItem25.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_FontItalic
    CommandBarItem25.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys))
    CommandBarItem25.Name = "CommandBarItem25"
    Dim SuperToolTip11 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem19 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem19 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip11.FixedTooltipWidth = True
    ToolTipTitleItem19.Text = "Italic (Ctrl+I)"
    ToolTipItem19.LeftIndent = 6
    ToolTipItem19.Text = "Italicize the text."
    SuperToolTip11.Items.Add(ToolTipTitleItem19)
    SuperToolTip11.Items.Add(ToolTipItem19)
    SuperToolTip11.MaxWidth = 210
    CommandBarItem25.SuperTip = SuperToolTip11
    '
    'CommandBarItem26
    '
    CommandBarItem26.Caption = "Underline"
    CommandBarItem26.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.FontUnderline
    CommandBarItem26.Enabled = False
    CommandBarItem26.Id = 26
    CommandBarItem26.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_FontUnderline
    CommandBarItem26.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys))
    CommandBarItem26.Name = "CommandBarItem26"
    Dim SuperToolTip12 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem20 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem20 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip12.FixedTooltipWidth = True
    ToolTipTitleItem20.Text = "Underline (Ctrl+U)"
    ToolTipItem20.LeftIndent = 6
    ToolTipItem20.Text = "Underline the selected text."
    SuperToolTip12.Items.Add(ToolTipTitleItem20)
    SuperToolTip12.Items.Add(ToolTipItem20)
    SuperToolTip12.MaxWidth = 210
    CommandBarItem26.SuperTip = SuperToolTip12
    '
    'CommandColorBarItem1
    '
    CommandColorBarItem1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
    CommandColorBarItem1.Caption = "Foreground Colour"
    CommandColorBarItem1.CloseSubMenuOnClickMode = DevExpress.Utils.DefaultBoolean.[False]
    CommandColorBarItem1.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ForeColor
    CommandColorBarItem1.Enabled = False
    CommandColorBarItem1.Id = 27
    CommandColorBarItem1.Name = "CommandColorBarItem1"
    Dim SuperToolTip13 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem21 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem21 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip13.FixedTooltipWidth = True
    ToolTipTitleItem21.Text = "Foreground Colour"
    ToolTipItem21.LeftIndent = 6
    ToolTipItem21.Text = "Change the text foreground colour."
    SuperToolTip13.Items.Add(ToolTipTitleItem21)
    SuperToolTip13.Items.Add(ToolTipItem21)
    SuperToolTip13.MaxWidth = 210
    CommandColorBarItem1.SuperTip = SuperToolTip13
    '
    'CommandColorBarItem2
    '
    CommandColorBarItem2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
    CommandColorBarItem2.Caption = "Background Colour"
    CommandColorBarItem2.CloseSubMenuOnClickMode = DevExpress.Utils.DefaultBoolean.[False]
    CommandColorBarItem2.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.BackColor
    CommandColorBarItem2.Enabled = False
    CommandColorBarItem2.Id = 28
    CommandColorBarItem2.Name = "CommandColorBarItem2"
    Dim SuperToolTip14 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem22 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem22 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip14.FixedTooltipWidth = True
    ToolTipTitleItem22.Text = "Background Colour"
    ToolTipItem22.LeftIndent = 6
    ToolTipItem22.Text = "Change the text background colour."
    SuperToolTip14.Items.Add(ToolTipTitleItem22)
    SuperToolTip14.Items.Add(ToolTipItem22)
    SuperToolTip14.MaxWidth = 210
    CommandColorBarItem2.SuperTip = SuperToolTip14
    '
    'CommandBarItem27
    '
    CommandBarItem27.Caption = "Align Text Left"
    CommandBarItem27.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.JustifyLeft
    CommandBarItem27.Enabled = False
    CommandBarItem27.Id = 29
    CommandBarItem27.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_JustifyLeft
    CommandBarItem27.Name = "CommandBarItem27"
    Dim SuperToolTip15 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem23 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem23 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip15.FixedTooltipWidth = True
    ToolTipTitleItem23.Text = "Align Text Left"
    ToolTipItem23.LeftIndent = 6
    ToolTipItem23.Text = "Align text to the left."
    SuperToolTip15.Items.Add(ToolTipTitleItem23)
    SuperToolTip15.Items.Add(ToolTipItem23)
    SuperToolTip15.MaxWidth = 210
    CommandBarItem27.SuperTip = SuperToolTip15
    '
    'CommandBarItem28
    '
    CommandBarItem28.Caption = "Center Text"
    CommandBarItem28.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.JustifyCenter
    CommandBarItem28.Enabled = False
    CommandBarItem28.Id = 30
    CommandBarItem28.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_JustifyCenter
    CommandBarItem28.Name = "CommandBarItem28"
    Dim SuperToolTip16 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem24 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem24 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip16.FixedTooltipWidth = True
    ToolTipTitleItem24.Text = "Center Text"
    ToolTipItem24.LeftIndent = 6
    ToolTipItem24.Text = "Center text."
    SuperToolTip16.Items.Add(ToolTipTitleItem24)
    SuperToolTip16.Items.Add(ToolTipItem24)
    SuperToolTip16.MaxWidth = 210
    CommandBarItem28.SuperTip = SuperToolTip16
    '
    'CommandBarItem29
    '
    CommandBarItem29.Caption = "Align Text Right"
    CommandBarItem29.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.JustifyRight
    CommandBarItem29.Enabled = False
    CommandBarItem29.Id = 31
    CommandBarItem29.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_JustifyRight
    CommandBarItem29.Name = "CommandBarItem29"
    Dim SuperToolTip17 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem25 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem25 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip17.FixedTooltipWidth = True
    ToolTipTitleItem25.Text = "Align Text Right"
    ToolTipItem25.LeftIndent = 6
    ToolTipItem25.Text = "Align text to the right."
    SuperToolTip17.Items.Add(ToolTipTitleItem25)
    SuperToolTip17.Items.Add(ToolTipItem25)
    SuperToolTip17.MaxWidth = 210
    CommandBarItem29.SuperTip = SuperToolTip17
    '
    'CommandBarItem30
    '
    CommandBarItem30.Caption = "Justify"
    CommandBarItem30.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.JustifyJustify
    CommandBarItem30.Enabled = False
    CommandBarItem30.Id = 32
    CommandBarItem30.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_JustifyJustify
    CommandBarItem30.Name = "CommandBarItem30"
    Dim SuperToolTip18 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem26 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem26 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip18.FixedTooltipWidth = True
    ToolTipTitleItem26.Text = "Justify"
    ToolTipItem26.LeftIndent = 6
    ToolTipItem26.Text = "Align text to both the left and right sides, adding extra space between words as " &
        "necessary."
    SuperToolTip18.Items.Add(ToolTipTitleItem26)
    SuperToolTip18.Items.Add(ToolTipItem26)
    SuperToolTip18.MaxWidth = 210
    CommandBarItem30.SuperTip = SuperToolTip18
    '
    'CommandBarItem35
    '
    CommandBarItem35.Caption = "New Report"
    CommandBarItem35.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.NewReport
    CommandBarItem35.Description = "Create a new blank report."
    CommandBarItem35.Enabled = False
    CommandBarItem35.Id = 37
    CommandBarItem35.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_NewReport
    CommandBarItem35.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_NewReportLarge
    CommandBarItem35.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys))
    CommandBarItem35.Name = "CommandBarItem35"
    Dim SuperToolTip19 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem27 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem27 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip19.FixedTooltipWidth = True
    ToolTipTitleItem27.Text = "New Blank Report (Ctrl+N)"
    ToolTipItem27.LeftIndent = 6
    ToolTipItem27.Text = "Create a new blank report."
    SuperToolTip19.Items.Add(ToolTipTitleItem27)
    SuperToolTip19.Items.Add(ToolTipItem27)
    SuperToolTip19.MaxWidth = 210
    CommandBarItem35.SuperTip = SuperToolTip19
    '
    'CommandBarItem36
    '
    CommandBarItem36.Caption = "New Report via Wizard..."
    CommandBarItem36.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.NewReportWizard
    CommandBarItem36.Description = "Launch the report wizard to create a new report."
    CommandBarItem36.Enabled = False
    CommandBarItem36.Id = 38
    CommandBarItem36.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_NewReportWizard
    CommandBarItem36.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_NewReportWizardLarge
    CommandBarItem36.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys))
    CommandBarItem36.Name = "CommandBarItem36"
    Dim SuperToolTip20 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem28 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem28 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip20.FixedTooltipWidth = True
    ToolTipTitleItem28.Text = "New Report via Wizard (Ctrl+W)"
    ToolTipItem28.LeftIndent = 6
    ToolTipItem28.Text = "Launch the report wizard to create a new report."
    SuperToolTip20.Items.Add(ToolTipTitleItem28)
    SuperToolTip20.Items.Add(ToolTipItem28)
    SuperToolTip20.MaxWidth = 210
    CommandBarItem36.SuperTip = SuperToolTip20
    '
    'CommandBarItem37
    '
    CommandBarItem37.Caption = "Save"
    CommandBarItem37.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SaveFile
    CommandBarItem37.Description = "Save the current report."
    CommandBarItem37.Enabled = False
    CommandBarItem37.Id = 39
    CommandBarItem37.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_SaveFile
    CommandBarItem37.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_SaveFileLarge
    CommandBarItem37.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys))
    CommandBarItem37.Name = "CommandBarItem37"
    Dim SuperToolTip21 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem29 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem29 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip21.FixedTooltipWidth = True
    ToolTipTitleItem29.Text = "Save Report (Ctrl+S)"
    ToolTipItem29.LeftIndent = 6
    ToolTipItem29.Text = "Save the current report."
    SuperToolTip21.Items.Add(ToolTipTitleItem29)
    SuperToolTip21.Items.Add(ToolTipItem29)
    SuperToolTip21.MaxWidth = 210
    CommandBarItem37.SuperTip = SuperToolTip21
    '
    'CommandBarItem39
    '
    CommandBarItem39.Caption = "Cut"
    CommandBarItem39.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Cut
    CommandBarItem39.Enabled = False
    CommandBarItem39.Id = 41
    CommandBarItem39.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Cut
    CommandBarItem39.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_CutLarge
    CommandBarItem39.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys))
    CommandBarItem39.Name = "CommandBarItem39"
    Dim SuperToolTip22 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem30 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem30 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip22.FixedTooltipWidth = True
    ToolTipTitleItem30.Text = "Cut (Ctrl+X)"
    ToolTipItem30.LeftIndent = 6
    ToolTipItem30.Text = "Cut the selected controls from the report and put them on the Clipboard."
    SuperToolTip22.Items.Add(ToolTipTitleItem30)
    SuperToolTip22.Items.Add(ToolTipItem30)
    SuperToolTip22.MaxWidth = 210
    CommandBarItem39.SuperTip = SuperToolTip22
    '
    'CommandBarItem40
    '
    CommandBarItem40.Caption = "Copy"
    CommandBarItem40.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Copy
    CommandBarItem40.Enabled = False
    CommandBarItem40.Id = 42
    CommandBarItem40.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Copy
    CommandBarItem40.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_CopyLarge
    CommandBarItem40.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys))
    CommandBarItem40.Name = "CommandBarItem40"
    Dim SuperToolTip23 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem31 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem31 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip23.FixedTooltipWidth = True
    ToolTipTitleItem31.Text = "Copy (Ctrl+C)"
    ToolTipItem31.LeftIndent = 6
    ToolTipItem31.Text = "Copy the selected controls and put them on the Clipboard."
    SuperToolTip23.Items.Add(ToolTipTitleItem31)
    SuperToolTip23.Items.Add(ToolTipItem31)
    SuperToolTip23.MaxWidth = 210
    CommandBarItem40.SuperTip = SuperToolTip23
    '
    'CommandBarItem41
    '
    CommandBarItem41.Caption = "Paste"
    CommandBarItem41.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Paste
    CommandBarItem41.Enabled = False
    CommandBarItem41.Id = 43
    CommandBarItem41.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Paste
    CommandBarItem41.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_PasteLarge
    CommandBarItem41.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys))
    CommandBarItem41.Name = "CommandBarItem41"
    Dim SuperToolTip24 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem32 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem32 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip24.FixedTooltipWidth = True
    ToolTipTitleItem32.Text = "Paste (Ctrl+V)"
    ToolTipItem32.LeftIndent = 6
    ToolTipItem32.Text = "Paste the contents of the Clipboard."
    SuperToolTip24.Items.Add(ToolTipTitleItem32)
    SuperToolTip24.Items.Add(ToolTipItem32)
    SuperToolTip24.MaxWidth = 210
    CommandBarItem41.SuperTip = SuperToolTip24
    '
    'CommandBarItem42
    '
    CommandBarItem42.Caption = "Undo"
    CommandBarItem42.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Undo
    CommandBarItem42.Enabled = False
    CommandBarItem42.Id = 44
    CommandBarItem42.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Undo
    CommandBarItem42.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_UndoLarge
    CommandBarItem42.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys))
    CommandBarItem42.Name = "CommandBarItem42"
    Dim SuperToolTip25 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem33 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem33 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip25.FixedTooltipWidth = True
    ToolTipTitleItem33.Text = "Undo (Ctrl+Z)"
    ToolTipItem33.LeftIndent = 6
    ToolTipItem33.Text = "Undo the last operation."
    SuperToolTip25.Items.Add(ToolTipTitleItem33)
    SuperToolTip25.Items.Add(ToolTipItem33)
    SuperToolTip25.MaxWidth = 210
    CommandBarItem42.SuperTip = SuperToolTip25
    '
    'CommandBarItem43
    '
    CommandBarItem43.Caption = "Redo"
    CommandBarItem43.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Redo
    CommandBarItem43.Enabled = False
    CommandBarItem43.Id = 45
    CommandBarItem43.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Redo
    CommandBarItem43.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_RedoLarge
    CommandBarItem43.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys))
    CommandBarItem43.Name = "CommandBarItem43"
    Dim SuperToolTip26 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem34 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem34 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip26.FixedTooltipWidth = True
    ToolTipTitleItem34.Text = "Redo (Ctrl+Y)"
    ToolTipItem34.LeftIndent = 6
    ToolTipItem34.Text = "Redo the last operation."
    SuperToolTip26.Items.Add(ToolTipTitleItem34)
    SuperToolTip26.Items.Add(ToolTipItem34)
    SuperToolTip26.MaxWidth = 210
    CommandBarItem43.SuperTip = SuperToolTip26
    '
    'CommandBarItem44
    '
    CommandBarItem44.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
    CommandBarItem44.Caption = "Zoom"
    CommandBarItem44.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Zoom
    CommandBarItem44.Enabled = False
    CommandBarItem44.Id = 46
    CommandBarItem44.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Zoom
    CommandBarItem44.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_ZoomLarge
    CommandBarItem44.Name = "CommandBarItem44"
    Dim SuperToolTip27 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem35 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem35 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip27.FixedTooltipWidth = True
    ToolTipTitleItem35.Text = "Zoom"
    ToolTipItem35.LeftIndent = 6
    ToolTipItem35.Text = "Change the zoom level of the document designer."
    SuperToolTip27.Items.Add(ToolTipTitleItem35)
    SuperToolTip27.Items.Add(ToolTipItem35)
    SuperToolTip27.MaxWidth = 210
    CommandBarItem44.SuperTip = SuperToolTip27
    '
    'CommandBarItem45
    '
    CommandBarItem45.Caption = "Zoom In"
    CommandBarItem45.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ZoomIn
    CommandBarItem45.Enabled = False
    CommandBarItem45.Id = 47
    CommandBarItem45.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_ZoomIn
    CommandBarItem45.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_ZoomInLarge
    CommandBarItem45.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Add), System.Windows.Forms.Keys))
    CommandBarItem45.Name = "CommandBarItem45"
    Dim SuperToolTip28 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem36 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem36 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip28.FixedTooltipWidth = True
    ToolTipTitleItem36.Text = "Zoom In (Ctrl+Add)"
    ToolTipItem36.LeftIndent = 6
    ToolTipItem36.Text = "Zoom in to get a close-up view of the report."
    SuperToolTip28.Items.Add(ToolTipTitleItem36)
    SuperToolTip28.Items.Add(ToolTipItem36)
    SuperToolTip28.MaxWidth = 210
    CommandBarItem45.SuperTip = SuperToolTip28
    '
    'CommandBarItem46
    '
    CommandBarItem46.Caption = "Zoom Out"
    CommandBarItem46.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ZoomOut
    CommandBarItem46.Enabled = False
    CommandBarItem46.Id = 48
    CommandBarItem46.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_ZoomOut
    CommandBarItem46.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_ZoomOutLarge
    CommandBarItem46.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Subtract), System.Windows.Forms.Keys))
    CommandBarItem46.Name = "CommandBarItem46"
    Dim SuperToolTip29 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem37 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem37 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip29.FixedTooltipWidth = True
    ToolTipTitleItem37.Text = "Zoom Out (Ctrl+Subtract)"
    ToolTipItem37.LeftIndent = 6
    ToolTipItem37.Text = "Zoom out to see more of the report at a reduced size."
    SuperToolTip29.Items.Add(ToolTipTitleItem37)
    SuperToolTip29.Items.Add(ToolTipItem37)
    SuperToolTip29.MaxWidth = 210
    CommandBarItem46.SuperTip = SuperToolTip29
    '
    'BarEditItem1
    '
    BarEditItem1.Edit = Me.RecentlyUsedItemsComboBox1
    BarEditItem1.EditWidth = 140
    BarEditItem1.Id = 49
    BarEditItem1.Name = "BarEditItem1"
    Dim SuperToolTip30 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem38 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem38 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip30.FixedTooltipWidth = True
    ToolTipTitleItem38.Text = "Font"
    ToolTipItem38.LeftIndent = 6
    ToolTipItem38.Text = "Change the font face."
    SuperToolTip30.Items.Add(ToolTipTitleItem38)
    SuperToolTip30.Items.Add(ToolTipItem38)
    SuperToolTip30.MaxWidth = 210
    BarEditItem1.SuperTip = SuperToolTip30
    '
    'RecentlyUsedItemsComboBox1
    '
    Me.RecentlyUsedItemsComboBox1.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!)
    Me.RecentlyUsedItemsComboBox1.AppearanceDropDown.Options.UseFont = True
    Me.RecentlyUsedItemsComboBox1.AutoHeight = False
    Me.RecentlyUsedItemsComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.RecentlyUsedItemsComboBox1.Name = "RecentlyUsedItemsComboBox1"
    '
    'BarEditItem2
    '
    BarEditItem2.Edit = Me.DesignRepositoryItemComboBox1
    BarEditItem2.Id = 50
    BarEditItem2.Name = "BarEditItem2"
    Dim SuperToolTip31 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem39 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem39 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip31.FixedTooltipWidth = True
    ToolTipTitleItem39.Text = "Font Size"
    ToolTipItem39.LeftIndent = 6
    ToolTipItem39.Text = "Change the font size."
    SuperToolTip31.Items.Add(ToolTipTitleItem39)
    SuperToolTip31.Items.Add(ToolTipItem39)
    SuperToolTip31.MaxWidth = 210
    BarEditItem2.SuperTip = SuperToolTip31
    '
    'DesignRepositoryItemComboBox1
    '
    Me.DesignRepositoryItemComboBox1.AutoHeight = False
    Me.DesignRepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.DesignRepositoryItemComboBox1.Name = "DesignRepositoryItemComboBox1"
    '
    'BarDockPanelsListItem1
    '
    BarDockPanelsListItem1.Caption = "Windows"
    BarDockPanelsListItem1.DockManager = XrDesignDockManager1
    BarDockPanelsListItem1.Id = 51
    BarDockPanelsListItem1.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Windows
    BarDockPanelsListItem1.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_WindowsLarge
    BarDockPanelsListItem1.Name = "BarDockPanelsListItem1"
    BarDockPanelsListItem1.ShowCustomizationItem = False
    BarDockPanelsListItem1.ShowDockPanels = True
    BarDockPanelsListItem1.ShowToolbars = False
    Dim SuperToolTip32 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem40 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem40 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip32.FixedTooltipWidth = True
    ToolTipTitleItem40.Text = "Show/Hide Windows"
    ToolTipItem40.LeftIndent = 6
    ToolTipItem40.Text = "Show or hide the Tool Box, Report Explorer, Field List and Property Grid windows" & "."
    SuperToolTip32.Items.Add(ToolTipTitleItem40)
    SuperToolTip32.Items.Add(ToolTipItem40)
    SuperToolTip32.MaxWidth = 210
    BarDockPanelsListItem1.SuperTip = SuperToolTip32
    '
    'XrDesignDockManager1
    '
    XrDesignDockManager1.Form = Me
    XrDesignDockManager1.HiddenPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.ErrorListDockPanel1, Me.GroupAndSortDockPanel1})
    XrDesignDockManager1.ImageStream = CType(resources.GetObject("XrDesignDockManager1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
    XrDesignDockManager1.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.panelContainer2, Me.ToolBoxDockPanel1})
    XrDesignDockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "System.Windows.Forms.MenuStrip", "System.Windows.Forms.StatusStrip", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraBars.Navigation.OfficeNavigationBar", "DevExpress.XtraBars.Navigation.TileNavPane", "DevExpress.XtraReports.UserDesigner.XRToolBoxPanel"})
    '
    'ErrorListDockPanel1
    '
    Me.ErrorListDockPanel1.Controls.Add(Me.ErrorListDockPanel1_Container)
    Me.ErrorListDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
    Me.ErrorListDockPanel1.ID = New System.Guid("5a9a01fd-6e95-4e81-a8c4-ac63153d7488")
    Me.ErrorListDockPanel1.ImageOptions.ImageIndex = 5
    Me.ErrorListDockPanel1.Location = New System.Drawing.Point(4, 23)
    Me.ErrorListDockPanel1.Name = "ErrorListDockPanel1"
    Me.ErrorListDockPanel1.OriginalSize = New System.Drawing.Size(611, 145)
    Me.ErrorListDockPanel1.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Fill
    Me.ErrorListDockPanel1.SavedIndex = 1
    Me.ErrorListDockPanel1.SavedParent = Me.GroupAndSortDockPanel1
    Me.ErrorListDockPanel1.SavedTabbed = True
    Me.ErrorListDockPanel1.Size = New System.Drawing.Size(611, 145)
    Me.ErrorListDockPanel1.Text = "Scripts Errors"
    Me.ErrorListDockPanel1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
    '
    'ErrorListDockPanel1_Container
    '
    Me.ErrorListDockPanel1_Container.Location = New System.Drawing.Point(0, 0)
    Me.ErrorListDockPanel1_Container.Name = "ErrorListDockPanel1_Container"
    Me.ErrorListDockPanel1_Container.Size = New System.Drawing.Size(611, 145)
    Me.ErrorListDockPanel1_Container.TabIndex = 0
    '
    'GroupAndSortDockPanel1
    '
    Me.GroupAndSortDockPanel1.Controls.Add(Me.GroupAndSortDockPanel1_Container)
    Me.GroupAndSortDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
    Me.GroupAndSortDockPanel1.ID = New System.Guid("4bab159e-c495-4d67-87dc-f4e895da443e")
    Me.GroupAndSortDockPanel1.ImageOptions.ImageIndex = 1
    Me.GroupAndSortDockPanel1.Location = New System.Drawing.Point(165, 508)
    Me.GroupAndSortDockPanel1.Name = "GroupAndSortDockPanel1"
    Me.GroupAndSortDockPanel1.OriginalSize = New System.Drawing.Size(200, 200)
    Me.GroupAndSortDockPanel1.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
    Me.GroupAndSortDockPanel1.SavedIndex = 2
    Me.GroupAndSortDockPanel1.Size = New System.Drawing.Size(619, 200)
    Me.GroupAndSortDockPanel1.Text = "Group and Sort"
    Me.GroupAndSortDockPanel1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
    '
    'GroupAndSortDockPanel1_Container
    '
    Me.GroupAndSortDockPanel1_Container.Location = New System.Drawing.Point(4, 23)
    Me.GroupAndSortDockPanel1_Container.Name = "GroupAndSortDockPanel1_Container"
    Me.GroupAndSortDockPanel1_Container.Size = New System.Drawing.Size(611, 173)
    Me.GroupAndSortDockPanel1_Container.TabIndex = 0
    '
    'ReportExplorerDockPanel1
    '
    Me.ReportExplorerDockPanel1.Controls.Add(Me.ReportExplorerDockPanel1_Container)
    Me.ReportExplorerDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
    Me.ReportExplorerDockPanel1.ID = New System.Guid("fb3ec6cc-3b9b-4b9c-91cf-cff78c1edbf1")
    Me.ReportExplorerDockPanel1.ImageOptions.Image = CType(resources.GetObject("ReportExplorerDockPanel1.ImageOptions.Image"), System.Drawing.Image)
    Me.ReportExplorerDockPanel1.ImageOptions.ImageIndex = 3
    Me.ReportExplorerDockPanel1.Location = New System.Drawing.Point(1, 23)
    Me.ReportExplorerDockPanel1.Name = "ReportExplorerDockPanel1"
    Me.ReportExplorerDockPanel1.OriginalSize = New System.Drawing.Size(249, 213)
    Me.ReportExplorerDockPanel1.Size = New System.Drawing.Size(249, 213)
    Me.ReportExplorerDockPanel1.Text = "Report Explorer"
    '
    'ReportExplorerDockPanel1_Container
    '
    Me.ReportExplorerDockPanel1_Container.Location = New System.Drawing.Point(0, 0)
    Me.ReportExplorerDockPanel1_Container.Name = "ReportExplorerDockPanel1_Container"
    Me.ReportExplorerDockPanel1_Container.Size = New System.Drawing.Size(249, 213)
    Me.ReportExplorerDockPanel1_Container.TabIndex = 0
    '
    'FieldListDockPanel1
    '
    Me.FieldListDockPanel1.Controls.Add(Me.FieldListDockPanel1_Container)
    Me.FieldListDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
    Me.FieldListDockPanel1.ID = New System.Guid("faf69838-a93f-4114-83e8-d0d09cc5ce95")
    Me.FieldListDockPanel1.ImageOptions.Image = CType(resources.GetObject("FieldListDockPanel1.ImageOptions.Image"), System.Drawing.Image)
    Me.FieldListDockPanel1.ImageOptions.ImageIndex = 0
    Me.FieldListDockPanel1.Location = New System.Drawing.Point(1, 23)
    Me.FieldListDockPanel1.Name = "FieldListDockPanel1"
    Me.FieldListDockPanel1.OriginalSize = New System.Drawing.Size(250, 200)
    Me.FieldListDockPanel1.Size = New System.Drawing.Size(249, 213)
    Me.FieldListDockPanel1.Text = "Field List"
    '
    'FieldListDockPanel1_Container
    '
    Me.FieldListDockPanel1_Container.Location = New System.Drawing.Point(0, 0)
    Me.FieldListDockPanel1_Container.Name = "FieldListDockPanel1_Container"
    Me.FieldListDockPanel1_Container.Size = New System.Drawing.Size(249, 213)
    Me.FieldListDockPanel1_Container.TabIndex = 0
    '
    'PropertyGridDockPanel1
    '
    Me.PropertyGridDockPanel1.Controls.Add(Me.PropertyGridDockPanel1_Container)
    Me.PropertyGridDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
    Me.PropertyGridDockPanel1.ID = New System.Guid("b38d12c3-cd06-4dec-b93d-63a0088e495a")
    Me.PropertyGridDockPanel1.ImageOptions.ImageIndex = 2
    Me.PropertyGridDockPanel1.Location = New System.Drawing.Point(0, 279)
    Me.PropertyGridDockPanel1.Name = "PropertyGridDockPanel1"
    Me.PropertyGridDockPanel1.OriginalSize = New System.Drawing.Size(250, 283)
    Me.PropertyGridDockPanel1.Size = New System.Drawing.Size(250, 279)
    Me.PropertyGridDockPanel1.Text = "Properties"
    '
    'PropertyGridDockPanel1_Container
    '
    Me.PropertyGridDockPanel1_Container.Location = New System.Drawing.Point(1, 24)
    Me.PropertyGridDockPanel1_Container.Name = "PropertyGridDockPanel1_Container"
    Me.PropertyGridDockPanel1_Container.Size = New System.Drawing.Size(249, 255)
    Me.PropertyGridDockPanel1_Container.TabIndex = 0
    '
    'ToolBoxDockPanel1
    '
    Me.ToolBoxDockPanel1.Controls.Add(Me.ToolBoxDockPanel1_Container)
    Me.ToolBoxDockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
    Me.ToolBoxDockPanel1.ID = New System.Guid("161a5a1a-d9b9-4f06-9ac4-d0c3e507c54f")
    Me.ToolBoxDockPanel1.ImageOptions.ImageIndex = 4
    Me.ToolBoxDockPanel1.Location = New System.Drawing.Point(0, 150)
    Me.ToolBoxDockPanel1.Name = "ToolBoxDockPanel1"
    Me.ToolBoxDockPanel1.OriginalSize = New System.Drawing.Size(165, 200)
    Me.ToolBoxDockPanel1.Size = New System.Drawing.Size(165, 558)
    Me.ToolBoxDockPanel1.Text = "Toolbox"
    '
    'ToolBoxDockPanel1_Container
    '
    Me.ToolBoxDockPanel1_Container.Location = New System.Drawing.Point(0, 23)
    Me.ToolBoxDockPanel1_Container.Name = "ToolBoxDockPanel1_Container"
    Me.ToolBoxDockPanel1_Container.Size = New System.Drawing.Size(164, 535)
    Me.ToolBoxDockPanel1_Container.TabIndex = 0
    '
    'ScriptsCommandBarItem1
    '
    ScriptsCommandBarItem1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
    ScriptsCommandBarItem1.Caption = "Scripts"
    ScriptsCommandBarItem1.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ShowScriptsTab
    ScriptsCommandBarItem1.Enabled = False
    ScriptsCommandBarItem1.Id = 52
    ScriptsCommandBarItem1.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Scripts
    ScriptsCommandBarItem1.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_ScriptsLarge
    ScriptsCommandBarItem1.Name = "ScriptsCommandBarItem1"
    Dim SuperToolTip33 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem41 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem41 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip33.FixedTooltipWidth = True
    ToolTipTitleItem41.Text = "Show/Hide Scripts"
    ToolTipItem41.LeftIndent = 6
    ToolTipItem41.Text = "Show or hide the Scripts Editor."
    SuperToolTip33.Items.Add(ToolTipTitleItem41)
    SuperToolTip33.Items.Add(ToolTipItem41)
    SuperToolTip33.MaxWidth = 210
    ScriptsCommandBarItem1.SuperTip = SuperToolTip33
    '
    'CommandBarItem47
    '
    CommandBarItem47.Caption = "Back"
    CommandBarItem47.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.HtmlBackward
    CommandBarItem47.Enabled = False
    CommandBarItem47.Id = 53
    CommandBarItem47.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlBackward
    CommandBarItem47.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlBackwardLarge
    CommandBarItem47.Name = "CommandBarItem47"
    Dim SuperToolTip34 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem42 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem42 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip34.FixedTooltipWidth = True
    ToolTipTitleItem42.Text = "Back"
    ToolTipItem42.LeftIndent = 6
    ToolTipItem42.Text = "Move back to the previous page."
    SuperToolTip34.Items.Add(ToolTipTitleItem42)
    SuperToolTip34.Items.Add(ToolTipItem42)
    SuperToolTip34.MaxWidth = 210
    CommandBarItem47.SuperTip = SuperToolTip34
    '
    'CommandBarItem48
    '
    CommandBarItem48.Caption = "Forward"
    CommandBarItem48.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.HtmlForward
    CommandBarItem48.Enabled = False
    CommandBarItem48.Id = 54
    CommandBarItem48.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlForward
    CommandBarItem48.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlForwardLarge
    CommandBarItem48.Name = "CommandBarItem48"
    Dim SuperToolTip35 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem43 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem43 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip35.FixedTooltipWidth = True
    ToolTipTitleItem43.Text = "Forward"
    ToolTipItem43.LeftIndent = 6
    ToolTipItem43.Text = "Move forward to the next page."
    SuperToolTip35.Items.Add(ToolTipTitleItem43)
    SuperToolTip35.Items.Add(ToolTipItem43)
    SuperToolTip35.MaxWidth = 210
    CommandBarItem48.SuperTip = SuperToolTip35
    '
    'CommandBarItem49
    '
    CommandBarItem49.Caption = "Home"
    CommandBarItem49.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.HtmlHome
    CommandBarItem49.Enabled = False
    CommandBarItem49.Id = 55
    CommandBarItem49.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlHome
    CommandBarItem49.ImageOptions.LargeImage = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlHomeLarge
    CommandBarItem49.Name = "CommandBarItem49"
    Dim SuperToolTip36 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
    Dim ToolTipTitleItem44 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
    Dim ToolTipItem44 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
    SuperToolTip36.FixedTooltipWidth = True
    ToolTipTitleItem44.Text = "Home"
    ToolTipItem44.LeftIndent = 6
    ToolTipItem44.Text = "Display the home page."
    SuperToolTip36.Items.Add(ToolTipTitleItem44)
    SuperToolTip36.Items.Add(ToolTipItem44)
    SuperToolTip36.MaxWidth = 210
    CommandBarItem49.SuperTip = SuperToolTip36
    '
    'CommandBarItem50
    '
    CommandBarItem50.Caption = "Refresh"
    CommandBarItem50.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.HtmlRefresh
    CommandBarItem50.Enabled = False
    CommandBarItem50.Id = 56
    CommandBarItem50.ImageOptions.Image = Global.DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlRefresh

  End Sub

End Class
