<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportForm))
        Me.BtnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.PnlReportCriteria = New DevExpress.XtraEditors.PanelControl()
        Me.GrpSavedCriteria = New DevExpress.XtraEditors.GroupControl()
        Me.CmbAppUserOwnerID = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.chkLocked = New DevExpress.XtraEditors.CheckEdit()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.CmbAppUserID = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbAppUserGroupID = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserGroupIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtCriteriaDescription = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.TxtCriteriaName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.BtnClearCriteria = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnExport = New DevExpress.XtraEditors.SimpleButton()
        Me.DlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.BtnEmail = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.BtnPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnPreview = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnSaveCriteria = New DevExpress.XtraEditors.SimpleButton()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BtnSaveCriteriaAs = New DevExpress.XtraEditors.SimpleButton()
        Me.mnuAnalyze = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.bbiClose = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiClear = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPivot = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiGrid = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiExport = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiEmail = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSave = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSchedule = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenuSchedule = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.bbiLinqPivot = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.rbgGenerate = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rbgCustomize = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rbgExport = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rbgSchedule = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rbgCriteria = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rbgClose = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BtnAnalyze = New DevExpress.XtraEditors.DropDownButton()
        Me.DropDownButtonSchedule = New DevExpress.XtraEditors.DropDownButton()
        CType(Me.PnlReportCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlReportCriteria.SuspendLayout()
        CType(Me.GrpSavedCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpSavedCriteria.SuspendLayout()
        CType(Me.CmbAppUserOwnerID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLocked.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserGroupID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCriteriaDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCriteriaName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mnuAnalyze, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenuSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.ImageOptions.Image = My.Resources.Resources.Editor_Cancel
        Me.BtnClose.Location = New System.Drawing.Point(882, 601)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(63, 25)
        Me.BtnClose.TabIndex = 6
        Me.BtnClose.Text = "&Close"
        Me.BtnClose.Visible = False
        '
        'PnlReportCriteria
        '
        Me.PnlReportCriteria.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlReportCriteria.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlReportCriteria.Controls.Add(Me.GrpSavedCriteria)
        Me.PnlReportCriteria.Location = New System.Drawing.Point(12, 101)
        Me.PnlReportCriteria.Name = "PnlReportCriteria"
        Me.PnlReportCriteria.Size = New System.Drawing.Size(933, 533)
        Me.PnlReportCriteria.TabIndex = 0
        '
        'GrpSavedCriteria
        '
        Me.GrpSavedCriteria.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.GrpSavedCriteria.CaptionImageOptions.Image = My.Resources.Resources.MenuBar_SaveTo
        Me.GrpSavedCriteria.Controls.Add(Me.CmbAppUserOwnerID)
        Me.GrpSavedCriteria.Controls.Add(Me.LabelControl4)
        Me.GrpSavedCriteria.Controls.Add(Me.chkLocked)
        Me.GrpSavedCriteria.Controls.Add(Me.CmbAppUserID)
        Me.GrpSavedCriteria.Controls.Add(Me.LblCmbAppUserIDCaption)
        Me.GrpSavedCriteria.Controls.Add(Me.CmbAppUserGroupID)
        Me.GrpSavedCriteria.Controls.Add(Me.LblCmbAppUserGroupIDCaption)
        Me.GrpSavedCriteria.Controls.Add(Me.TxtCriteriaDescription)
        Me.GrpSavedCriteria.Controls.Add(Me.LabelControl3)
        Me.GrpSavedCriteria.Controls.Add(Me.TxtCriteriaName)
        Me.GrpSavedCriteria.Controls.Add(Me.LabelControl2)
        Me.GrpSavedCriteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.GrpSavedCriteria.Location = New System.Drawing.Point(0, 0)
        Me.GrpSavedCriteria.Name = "GrpSavedCriteria"
        Me.GrpSavedCriteria.Size = New System.Drawing.Size(933, 150)
        Me.GrpSavedCriteria.TabIndex = 0
        Me.GrpSavedCriteria.Text = "Saved Criteria"
        Me.GrpSavedCriteria.Visible = False
        '
        'CmbAppUserOwnerID
        '
        Me.CmbAppUserOwnerID.Location = New System.Drawing.Point(87, 122)
        Me.CmbAppUserOwnerID.Name = "CmbAppUserOwnerID"
        Me.CmbAppUserOwnerID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserOwnerID.Properties.NullText = ""
        Me.CmbAppUserOwnerID.Size = New System.Drawing.Size(205, 20)
        Me.CmbAppUserOwnerID.TabIndex = 10
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(8, 125)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(32, 13)
        Me.LabelControl4.TabIndex = 9
        Me.LabelControl4.Text = "&Owner"
        '
        'chkLocked
        '
        Me.chkLocked.Location = New System.Drawing.Point(325, 123)
        Me.chkLocked.MenuManager = Me.BarManager1
        Me.chkLocked.Name = "chkLocked"
        Me.chkLocked.Properties.Caption = "Locked"
        Me.chkLocked.Size = New System.Drawing.Size(54, 20)
        Me.chkLocked.TabIndex = 8
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Size = New System.Drawing.Size(957, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 638)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Size = New System.Drawing.Size(957, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 638)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(957, 0)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 638)
        '
        'CmbAppUserID
        '
        Me.CmbAppUserID.Location = New System.Drawing.Point(87, 96)
        Me.CmbAppUserID.Name = "CmbAppUserID"
        Me.CmbAppUserID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserID.Properties.NullText = ""
        Me.CmbAppUserID.Size = New System.Drawing.Size(205, 20)
        Me.CmbAppUserID.TabIndex = 5
        '
        'LblCmbAppUserIDCaption
        '
        Me.LblCmbAppUserIDCaption.Location = New System.Drawing.Point(8, 99)
        Me.LblCmbAppUserIDCaption.Name = "LblCmbAppUserIDCaption"
        Me.LblCmbAppUserIDCaption.Size = New System.Drawing.Size(22, 13)
        Me.LblCmbAppUserIDCaption.TabIndex = 4
        Me.LblCmbAppUserIDCaption.Text = "&User"
        '
        'CmbAppUserGroupID
        '
        Me.CmbAppUserGroupID.Location = New System.Drawing.Point(385, 96)
        Me.CmbAppUserGroupID.Name = "CmbAppUserGroupID"
        Me.CmbAppUserGroupID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserGroupID.Properties.NullText = ""
        Me.CmbAppUserGroupID.Size = New System.Drawing.Size(205, 20)
        Me.CmbAppUserGroupID.TabIndex = 7
        '
        'LblCmbAppUserGroupIDCaption
        '
        Me.LblCmbAppUserGroupIDCaption.Location = New System.Drawing.Point(325, 99)
        Me.LblCmbAppUserGroupIDCaption.Name = "LblCmbAppUserGroupIDCaption"
        Me.LblCmbAppUserGroupIDCaption.Size = New System.Drawing.Size(54, 13)
        Me.LblCmbAppUserGroupIDCaption.TabIndex = 6
        Me.LblCmbAppUserGroupIDCaption.Text = "Us&er Group"
        '
        'TxtCriteriaDescription
        '
        Me.TxtCriteriaDescription.Location = New System.Drawing.Point(87, 53)
        Me.TxtCriteriaDescription.Name = "TxtCriteriaDescription"
        Me.TxtCriteriaDescription.Properties.MaxLength = 250
        Me.TxtCriteriaDescription.Size = New System.Drawing.Size(647, 37)
        Me.TxtCriteriaDescription.TabIndex = 3
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(8, 56)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(53, 13)
        Me.LabelControl3.TabIndex = 2
        Me.LabelControl3.Text = "Description"
        '
        'TxtCriteriaName
        '
        Me.TxtCriteriaName.Location = New System.Drawing.Point(87, 27)
        Me.TxtCriteriaName.Name = "TxtCriteriaName"
        Me.TxtCriteriaName.Size = New System.Drawing.Size(647, 20)
        Me.TxtCriteriaName.TabIndex = 1
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(8, 30)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(65, 13)
        Me.LabelControl2.TabIndex = 0
        Me.LabelControl2.Text = "Criteria Name"
        '
        'BtnClearCriteria
        '
        Me.BtnClearCriteria.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClearCriteria.ImageOptions.Image = My.Resources.Resources.Editor_Clear
        Me.BtnClearCriteria.Location = New System.Drawing.Point(525, 603)
        Me.BtnClearCriteria.Name = "BtnClearCriteria"
        Me.BtnClearCriteria.Size = New System.Drawing.Size(104, 23)
        Me.BtnClearCriteria.TabIndex = 1
        Me.BtnClearCriteria.Text = "C&lear Criteria"
        Me.BtnClearCriteria.Visible = False
        '
        'BtnExport
        '
        Me.BtnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExport.ImageOptions.Image = My.Resources.Resources.export
        Me.BtnExport.Location = New System.Drawing.Point(649, 601)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(75, 25)
        Me.BtnExport.TabIndex = 3
        Me.BtnExport.Text = "&Export"
        Me.BtnExport.Visible = False
        '
        'DlgSave
        '
        Me.DlgSave.Title = "Save As"
        '
        'BtnEmail
        '
        Me.BtnEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEmail.ImageOptions.Image = My.Resources.Resources.Mail
        Me.BtnEmail.Location = New System.Drawing.Point(577, 601)
        Me.BtnEmail.Name = "BtnEmail"
        Me.BtnEmail.Size = New System.Drawing.Size(66, 25)
        Me.BtnEmail.TabIndex = 2
        Me.BtnEmail.Text = "E&mail"
        Me.BtnEmail.Visible = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl1.LineLocation = DevExpress.XtraEditors.LineLocation.Top
        Me.LabelControl1.LineVisible = True
        Me.LabelControl1.Location = New System.Drawing.Point(12, 585)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(933, 10)
        Me.LabelControl1.TabIndex = 7
        Me.LabelControl1.Visible = False
        '
        'BtnPrint
        '
        Me.BtnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnPrint.ImageOptions.Image = My.Resources.Resources.MenuBar_Print
        Me.BtnPrint.Location = New System.Drawing.Point(811, 601)
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Size = New System.Drawing.Size(65, 25)
        Me.BtnPrint.TabIndex = 5
        Me.BtnPrint.Text = "&Print"
        Me.BtnPrint.Visible = False
        '
        'BtnPreview
        '
        Me.BtnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnPreview.ImageOptions.Image = My.Resources.Resources.MenuBar_PrintPreview
        Me.BtnPreview.Location = New System.Drawing.Point(730, 601)
        Me.BtnPreview.Name = "BtnPreview"
        Me.BtnPreview.Size = New System.Drawing.Size(75, 25)
        Me.BtnPreview.TabIndex = 4
        Me.BtnPreview.Text = "Previe&w"
        Me.BtnPreview.Visible = False
        '
        'BtnSaveCriteria
        '
        Me.BtnSaveCriteria.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveCriteria.ImageOptions.Image = My.Resources.Resources.MenuBar_Save
        Me.BtnSaveCriteria.Location = New System.Drawing.Point(101, 601)
        Me.BtnSaveCriteria.Name = "BtnSaveCriteria"
        Me.BtnSaveCriteria.Size = New System.Drawing.Size(63, 25)
        Me.BtnSaveCriteria.TabIndex = 9
        Me.BtnSaveCriteria.Text = "&Save"
        Me.BtnSaveCriteria.ToolTip = "Save Report Criteria"
        Me.BtnSaveCriteria.ToolTipController = Me.ToolTipController1
        Me.BtnSaveCriteria.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Warning
        Me.BtnSaveCriteria.ToolTipTitle = "Save Criteria"
        Me.BtnSaveCriteria.Visible = False
        '
        'ToolTipController1
        '
        Me.ToolTipController1.Rounded = True
        Me.ToolTipController1.ShowBeak = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BtnSaveCriteriaAs
        '
        Me.BtnSaveCriteriaAs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveCriteriaAs.ImageOptions.Image = My.Resources.Resources.MenuBar_SaveTo
        Me.BtnSaveCriteriaAs.Location = New System.Drawing.Point(12, 601)
        Me.BtnSaveCriteriaAs.Name = "BtnSaveCriteriaAs"
        Me.BtnSaveCriteriaAs.Size = New System.Drawing.Size(75, 25)
        Me.BtnSaveCriteriaAs.TabIndex = 8
        Me.BtnSaveCriteriaAs.Text = "Save As"
        Me.BtnSaveCriteriaAs.ToolTip = "Save a copy of this report critiera as a new named Criteria"
        Me.BtnSaveCriteriaAs.ToolTipController = Me.ToolTipController1
        Me.BtnSaveCriteriaAs.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Warning
        Me.BtnSaveCriteriaAs.ToolTipTitle = "Save Criteria As"
        Me.BtnSaveCriteriaAs.Visible = False
        '
        'mnuAnalyze
        '
        Me.mnuAnalyze.MenuCaption = "Analyze With"
        Me.mnuAnalyze.Name = "mnuAnalyze"
        Me.mnuAnalyze.Ribbon = Me.RibbonControl1
        '
        'RibbonControl1
        '
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.RibbonControl1.SearchEditItem, Me.bbiClose, Me.bbiClear, Me.bbiPreview, Me.bbiPrint, Me.bbiPivot, Me.bbiGrid, Me.bbiExport, Me.bbiEmail, Me.bbiSaveAs, Me.bbiSave, Me.bbiSchedule, Me.bbiLinqPivot})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 5
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl1.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl1.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl1.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Show
        Me.RibbonControl1.Size = New System.Drawing.Size(957, 100)
        Me.RibbonControl1.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Below
        '
        'bbiClose
        '
        Me.bbiClose.Caption = "Close"
        Me.bbiClose.Id = 1
        Me.bbiClose.ImageOptions.Image = CType(resources.GetObject("bbiClose.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiClose.ImageOptions.LargeImage = CType(resources.GetObject("bbiClose.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiClose.Name = "bbiClose"
        '
        'bbiClear
        '
        Me.bbiClear.Caption = "Clear Criteria"
        Me.bbiClear.Id = 2
        Me.bbiClear.ImageOptions.Image = CType(resources.GetObject("bbiClear.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiClear.ImageOptions.LargeImage = CType(resources.GetObject("bbiClear.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiClear.Name = "bbiClear"
        '
        'bbiPreview
        '
        Me.bbiPreview.Caption = "Preview"
        Me.bbiPreview.Id = 3
        Me.bbiPreview.ImageOptions.Image = CType(resources.GetObject("bbiPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiPreview.ImageOptions.LargeImage = CType(resources.GetObject("bbiPreview.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiPreview.Name = "bbiPreview"
        '
        'bbiPrint
        '
        Me.bbiPrint.Caption = "Print"
        Me.bbiPrint.Id = 4
        Me.bbiPrint.ImageOptions.Image = CType(resources.GetObject("bbiPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiPrint.ImageOptions.LargeImage = CType(resources.GetObject("bbiPrint.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiPrint.Name = "bbiPrint"
        '
        'bbiPivot
        '
        Me.bbiPivot.Caption = "Custom Pivot View"
        Me.bbiPivot.Id = 5
        Me.bbiPivot.ImageOptions.Image = CType(resources.GetObject("bbiPivot.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiPivot.ImageOptions.LargeImage = CType(resources.GetObject("bbiPivot.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiPivot.Name = "bbiPivot"
        Me.bbiPivot.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiGrid
        '
        Me.bbiGrid.Caption = "Custom Grid View"
        Me.bbiGrid.Id = 6
        Me.bbiGrid.ImageOptions.Image = CType(resources.GetObject("bbiGrid.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiGrid.ImageOptions.LargeImage = CType(resources.GetObject("bbiGrid.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiGrid.Name = "bbiGrid"
        Me.bbiGrid.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiExport
        '
        Me.bbiExport.Caption = "Export Data"
        Me.bbiExport.Id = 7
        Me.bbiExport.ImageOptions.Image = CType(resources.GetObject("bbiExport.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiExport.ImageOptions.LargeImage = CType(resources.GetObject("bbiExport.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiExport.Name = "bbiExport"
        '
        'bbiEmail
        '
        Me.bbiEmail.Caption = "Email"
        Me.bbiEmail.Id = 8
        Me.bbiEmail.ImageOptions.Image = CType(resources.GetObject("bbiEmail.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiEmail.ImageOptions.LargeImage = CType(resources.GetObject("bbiEmail.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiEmail.Name = "bbiEmail"
        '
        'bbiSaveAs
        '
        Me.bbiSaveAs.Caption = "Save As"
        Me.bbiSaveAs.Id = 10
        Me.bbiSaveAs.ImageOptions.Image = CType(resources.GetObject("bbiSaveAs.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiSaveAs.ImageOptions.LargeImage = CType(resources.GetObject("bbiSaveAs.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiSaveAs.Name = "bbiSaveAs"
        '
        'bbiSave
        '
        Me.bbiSave.Caption = "Save"
        Me.bbiSave.Id = 11
        Me.bbiSave.ImageOptions.Image = CType(resources.GetObject("bbiSave.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiSave.ImageOptions.LargeImage = CType(resources.GetObject("bbiSave.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiSave.Name = "bbiSave"
        '
        'bbiSchedule
        '
        Me.bbiSchedule.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bbiSchedule.Caption = "Schedule"
        Me.bbiSchedule.DropDownControl = Me.PopupMenuSchedule
        Me.bbiSchedule.Id = 2
        Me.bbiSchedule.ImageOptions.Image = CType(resources.GetObject("bbiSchedule.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiSchedule.ImageOptions.LargeImage = CType(resources.GetObject("bbiSchedule.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiSchedule.Name = "bbiSchedule"
        '
        'PopupMenuSchedule
        '
        Me.PopupMenuSchedule.MenuCaption = "Schedule"
        Me.PopupMenuSchedule.Name = "PopupMenuSchedule"
        Me.PopupMenuSchedule.Ribbon = Me.RibbonControl1
        '
        'bbiLinqPivot
        '
        Me.bbiLinqPivot.Caption = "Custom Server Pivot View"
        Me.bbiLinqPivot.Id = 4
        Me.bbiLinqPivot.ImageOptions.Image = CType(resources.GetObject("bbiLinqPivot.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiLinqPivot.ImageOptions.LargeImage = CType(resources.GetObject("bbiLinqPivot.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiLinqPivot.Name = "bbiLinqPivot"
        Me.bbiLinqPivot.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.rbgGenerate, Me.rbgCustomize, Me.rbgExport, Me.rbgSchedule, Me.rbgCriteria, Me.rbgClose})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Report Options"
        '
        'rbgGenerate
        '
        Me.rbgGenerate.ItemLinks.Add(Me.bbiPreview)
        Me.rbgGenerate.ItemLinks.Add(Me.bbiPrint)
        Me.rbgGenerate.Name = "rbgGenerate"
        Me.rbgGenerate.Text = "Generate"
        '
        'rbgCustomize
        '
        Me.rbgCustomize.ItemLinks.Add(Me.bbiPivot)
        Me.rbgCustomize.ItemLinks.Add(Me.bbiGrid)
        Me.rbgCustomize.ItemLinks.Add(Me.bbiLinqPivot)
        Me.rbgCustomize.Name = "rbgCustomize"
        Me.rbgCustomize.Text = "Customise"
        '
        'rbgExport
        '
        Me.rbgExport.ItemLinks.Add(Me.bbiExport)
        Me.rbgExport.ItemLinks.Add(Me.bbiEmail)
        Me.rbgExport.Name = "rbgExport"
        Me.rbgExport.Text = "Export"
        '
        'rbgSchedule
        '
        Me.rbgSchedule.ItemLinks.Add(Me.bbiSchedule)
        Me.rbgSchedule.Name = "rbgSchedule"
        Me.rbgSchedule.Text = "Schedule"
        '
        'rbgCriteria
        '
        Me.rbgCriteria.ItemLinks.Add(Me.bbiSave)
        Me.rbgCriteria.ItemLinks.Add(Me.bbiSaveAs)
        Me.rbgCriteria.ItemLinks.Add(Me.bbiClear)
        Me.rbgCriteria.Name = "rbgCriteria"
        Me.rbgCriteria.Text = "Criteria"
        '
        'rbgClose
        '
        Me.rbgClose.ItemLinks.Add(Me.bbiClose)
        Me.rbgClose.Name = "rbgClose"
        Me.rbgClose.Text = "Close"
        '
        'BtnAnalyze
        '
        Me.BtnAnalyze.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAnalyze.DropDownControl = Me.mnuAnalyze
        Me.BtnAnalyze.Location = New System.Drawing.Point(454, 603)
        Me.BtnAnalyze.Name = "BtnAnalyze"
        Me.BtnAnalyze.Size = New System.Drawing.Size(105, 23)
        Me.BtnAnalyze.TabIndex = 18
        Me.BtnAnalyze.Text = "Analyse With"
        Me.BtnAnalyze.Visible = False
        '
        'DropDownButtonSchedule
        '
        Me.DropDownButtonSchedule.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DropDownButtonSchedule.DropDownControl = Me.PopupMenuSchedule
        Me.DropDownButtonSchedule.Location = New System.Drawing.Point(343, 603)
        Me.DropDownButtonSchedule.Name = "DropDownButtonSchedule"
        Me.DropDownButtonSchedule.Size = New System.Drawing.Size(105, 23)
        Me.DropDownButtonSchedule.TabIndex = 34
        Me.DropDownButtonSchedule.Text = "Schedule"
        Me.DropDownButtonSchedule.Visible = False
        '
        'ReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(957, 638)
        Me.Controls.Add(Me.PnlReportCriteria)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.DropDownButtonSchedule)
        Me.Controls.Add(Me.BtnAnalyze)
        Me.Controls.Add(Me.BtnSaveCriteriaAs)
        Me.Controls.Add(Me.BtnSaveCriteria)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.BtnEmail)
        Me.Controls.Add(Me.BtnExport)
        Me.Controls.Add(Me.BtnPrint)
        Me.Controls.Add(Me.BtnPreview)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnClearCriteria)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.EscapeKeyClosesForm = False
        Me.MinimumSize = New System.Drawing.Size(400, 150)
        Me.Name = "ReportForm"
        Me.Text = "ReportForm"
        CType(Me.PnlReportCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlReportCriteria.ResumeLayout(False)
        CType(Me.GrpSavedCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpSavedCriteria.ResumeLayout(False)
        Me.GrpSavedCriteria.PerformLayout()
        CType(Me.CmbAppUserOwnerID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLocked.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserGroupID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCriteriaDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCriteriaName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mnuAnalyze, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenuSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents BtnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnPreview As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnPrint As DevExpress.XtraEditors.SimpleButton

    Friend WithEvents PnlReportCriteria As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BtnExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents BtnEmail As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnClearCriteria As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnSaveCriteria As DevExpress.XtraEditors.SimpleButton
    Private WithEvents GrpSavedCriteria As DevExpress.XtraEditors.GroupControl
    Private WithEvents TxtCriteriaName As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Private WithEvents TxtCriteriaDescription As DevExpress.XtraEditors.MemoEdit
    Private WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Private WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BtnSaveCriteriaAs As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Protected Friend WithEvents BtnAnalyze As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents mnuAnalyze As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents DropDownButtonSchedule As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents PopupMenuSchedule As DevExpress.XtraBars.PopupMenu
    Friend WithEvents CmbAppUserID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserGroupID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserGroupIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents bbiClose As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiClear As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiPreview As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiPivot As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiGrid As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiExport As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiEmail As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiSave As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents rbgGenerate As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rbgCustomize As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rbgExport As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rbgSchedule As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rbgCriteria As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rbgClose As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bbiSchedule As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents chkLocked As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CmbAppUserOwnerID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents bbiLinqPivot As DevExpress.XtraBars.BarButtonItem
End Class
