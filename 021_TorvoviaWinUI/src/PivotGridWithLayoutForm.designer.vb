<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PivotGridWithLayoutForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PivotGridWithLayoutForm))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem5 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem6 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip7 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem7 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip8 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem8 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem9 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim TrackBarLabel1 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim TrackBarLabel2 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.MainMenuBar = New DevExpress.XtraBars.Bar()
        Me.BeiLayout = New DevExpress.XtraBars.BarEditItem()
        Me.RiLayoutLookup = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.BbiSaveLayout = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiSaveLayoutAs = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiManageLayouts = New DevExpress.XtraBars.BarButtonItem()
        Me.BciShowPropertyGrid = New DevExpress.XtraBars.BarCheckItem()
        Me.BbiRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiExport = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiResetAutoFilterRow = New DevExpress.XtraBars.BarButtonItem()
        Me.BsiLinkText = New DevExpress.XtraBars.BarStaticItem()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BbiRestoreLayoutFromMaster = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiRefreshData = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemToggleSwitch1 = New DevExpress.XtraEditors.Repository.RepositoryItemToggleSwitch()
        Me.RepositoryItemTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.GridContainerPanel = New DevExpress.XtraEditors.GroupControl()
        Me.PicLoading = New System.Windows.Forms.PictureBox()
        Me.FlyoutPanel1 = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.LblFlyoutMessage = New System.Windows.Forms.Label()
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RiLayoutLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemToggleSwitch1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridContainerPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GridContainerPanel.SuspendLayout()
        CType(Me.PicLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FlyoutPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanel1.SuspendLayout()
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.MainMenuBar})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BbiPrint, Me.BbiPreview, Me.BbiExport, Me.BbiSaveLayout, Me.BbiSaveLayoutAs, Me.BbiRestoreLayoutFromMaster, Me.BciShowPropertyGrid, Me.BbiRefreshData, Me.BeiLayout, Me.BbiManageLayouts, Me.BbiRefresh, Me.BbiResetAutoFilterRow, Me.BsiLinkText})
        Me.BarManager1.MainMenu = Me.MainMenuBar
        Me.BarManager1.MaxItemId = 30
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemToggleSwitch1, Me.RepositoryItemTrackBar1, Me.RiLayoutLookup})
        Me.BarManager1.ToolTipController = Me.ToolTipController1
        '
        'MainMenuBar
        '
        Me.MainMenuBar.BarName = "Main Menu"
        Me.MainMenuBar.DockCol = 0
        Me.MainMenuBar.DockRow = 0
        Me.MainMenuBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.MainMenuBar.FloatLocation = New System.Drawing.Point(-1023, 155)
        Me.MainMenuBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BeiLayout, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiSaveLayout, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiSaveLayoutAs), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiManageLayouts), New DevExpress.XtraBars.LinkPersistInfo(Me.BciShowPropertyGrid, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiRefresh), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPrint, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPreview, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiExport), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiResetAutoFilterRow), New DevExpress.XtraBars.LinkPersistInfo(Me.BsiLinkText)})
        Me.MainMenuBar.OptionsBar.AllowQuickCustomization = False
        Me.MainMenuBar.OptionsBar.AllowRename = True
        Me.MainMenuBar.OptionsBar.DisableCustomization = True
        Me.MainMenuBar.OptionsBar.DrawDragBorder = False
        Me.MainMenuBar.OptionsBar.UseWholeRow = True
        Me.MainMenuBar.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        Me.MainMenuBar.Text = "Main Menu"
        '
        'BeiLayout
        '
        Me.BeiLayout.Caption = "Layout"
        Me.BeiLayout.Edit = Me.RiLayoutLookup
        Me.BeiLayout.EditWidth = 220
        Me.BeiLayout.Id = 23
        Me.BeiLayout.Name = "BeiLayout"
        '
        'RiLayoutLookup
        '
        Me.RiLayoutLookup.AutoHeight = False
        EditorButtonImageOptions1.Image = My.Resources.Resources.MenuBar_Edit
        Me.RiLayoutLookup.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(Global.DevExpress.XtraEditors.Controls.ButtonPredefines.Combo), New DevExpress.XtraEditors.Controls.EditorButton(Global.DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, Global.DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RiLayoutLookup.Name = "RiLayoutLookup"
        '
        'BbiSaveLayout
        '
        Me.BbiSaveLayout.Caption = "&Save Layout"
        Me.BbiSaveLayout.Id = 14
        Me.BbiSaveLayout.ImageOptions.Image = CType(resources.GetObject("BbiSaveLayout.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiSaveLayout.ImageOptions.LargeImage = CType(resources.GetObject("BbiSaveLayout.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiSaveLayout.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys))
        Me.BbiSaveLayout.Name = "BbiSaveLayout"
        ToolTipTitleItem1.Text = "Save Layout"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        Me.BbiSaveLayout.SuperTip = SuperToolTip1
        '
        'BbiSaveLayoutAs
        '
        Me.BbiSaveLayoutAs.Caption = "Save As..."
        Me.BbiSaveLayoutAs.Id = 15
        Me.BbiSaveLayoutAs.ImageOptions.Image = CType(resources.GetObject("BbiSaveLayoutAs.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiSaveLayoutAs.ImageOptions.LargeImage = CType(resources.GetObject("BbiSaveLayoutAs.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiSaveLayoutAs.Name = "BbiSaveLayoutAs"
        ToolTipTitleItem2.Text = "Save Layout As"
        SuperToolTip2.Items.Add(ToolTipTitleItem2)
        Me.BbiSaveLayoutAs.SuperTip = SuperToolTip2
        '
        'BbiManageLayouts
        '
        Me.BbiManageLayouts.Caption = "Manage Layouts"
        Me.BbiManageLayouts.Id = 24
        Me.BbiManageLayouts.ImageOptions.Image = My.Resources.Resources.template_16x16
        Me.BbiManageLayouts.ImageOptions.LargeImage = My.Resources.Resources.template_32x32
        Me.BbiManageLayouts.Name = "BbiManageLayouts"
        ToolTipTitleItem3.Text = "Manage Layouts"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Allows users to see a list of layouts and manage accordingly."
        SuperToolTip3.Items.Add(ToolTipTitleItem3)
        SuperToolTip3.Items.Add(ToolTipItem1)
        Me.BbiManageLayouts.SuperTip = SuperToolTip3
        '
        'BciShowPropertyGrid
        '
        Me.BciShowPropertyGrid.Caption = "Options"
        Me.BciShowPropertyGrid.Id = 18
        Me.BciShowPropertyGrid.ImageOptions.Image = CType(resources.GetObject("BciShowPropertyGrid.ImageOptions.Image"), System.Drawing.Image)
        Me.BciShowPropertyGrid.ImageOptions.LargeImage = CType(resources.GetObject("BciShowPropertyGrid.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BciShowPropertyGrid.Name = "BciShowPropertyGrid"
        ToolTipTitleItem4.Text = "Show Property Grid"
        SuperToolTip4.Items.Add(ToolTipTitleItem4)
        Me.BciShowPropertyGrid.SuperTip = SuperToolTip4
        Me.BciShowPropertyGrid.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BbiRefresh
        '
        Me.BbiRefresh.Caption = "Refresh"
        Me.BbiRefresh.Id = 26
        Me.BbiRefresh.ImageOptions.Image = My.Resources.Resources.MenuBar_Refresh
        Me.BbiRefresh.Name = "BbiRefresh"
        ToolTipTitleItem5.Text = "Refresh"
        SuperToolTip5.Items.Add(ToolTipTitleItem5)
        Me.BbiRefresh.SuperTip = SuperToolTip5
        '
        'BbiPrint
        '
        Me.BbiPrint.Caption = "&Print"
        Me.BbiPrint.Id = 10
        Me.BbiPrint.ImageOptions.Image = CType(resources.GetObject("BbiPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiPrint.ImageOptions.LargeImage = CType(resources.GetObject("BbiPrint.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiPrint.Name = "BbiPrint"
        ToolTipTitleItem6.Text = "Print"
        SuperToolTip6.Items.Add(ToolTipTitleItem6)
        Me.BbiPrint.SuperTip = SuperToolTip6
        '
        'BbiPreview
        '
        Me.BbiPreview.Caption = "Preview"
        Me.BbiPreview.Id = 11
        Me.BbiPreview.ImageOptions.Image = CType(resources.GetObject("BbiPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiPreview.ImageOptions.LargeImage = CType(resources.GetObject("BbiPreview.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiPreview.Name = "BbiPreview"
        ToolTipTitleItem7.Text = "Print Preview"
        SuperToolTip7.Items.Add(ToolTipTitleItem7)
        Me.BbiPreview.SuperTip = SuperToolTip7
        '
        'BbiExport
        '
        Me.BbiExport.Caption = "Export"
        Me.BbiExport.Id = 13
        Me.BbiExport.Name = "BbiExport"
        ToolTipTitleItem8.Text = "Export"
        SuperToolTip8.Items.Add(ToolTipTitleItem8)
        Me.BbiExport.SuperTip = SuperToolTip8
        '
        'BbiResetAutoFilterRow
        '
        Me.BbiResetAutoFilterRow.Id = 27
        Me.BbiResetAutoFilterRow.ImageOptions.Image = My.Resources.Resources.AutoFilterReset_16x16
        Me.BbiResetAutoFilterRow.ImageOptions.LargeImage = My.Resources.Resources.AutoFilterReset_32x32
        Me.BbiResetAutoFilterRow.Name = "BbiResetAutoFilterRow"
        SuperToolTip9.AllowHtmlText = DevExpress.Utils.DefaultBoolean.[True]
        ToolTipTitleItem9.Text = "Reset Filters"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Reset filters to defaults"
        SuperToolTip9.Items.Add(ToolTipTitleItem9)
        SuperToolTip9.Items.Add(ToolTipItem2)
        Me.BbiResetAutoFilterRow.SuperTip = SuperToolTip9
        '
        'BsiLinkText
        '
        Me.BsiLinkText.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.BsiLinkText.Caption = " LINQ "
        Me.BsiLinkText.Id = 28
        Me.BsiLinkText.ItemAppearance.Normal.BackColor = System.Drawing.Color.White
        Me.BsiLinkText.ItemAppearance.Normal.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BsiLinkText.ItemAppearance.Normal.ForeColor = System.Drawing.Color.Green
        Me.BsiLinkText.ItemAppearance.Normal.Options.UseBackColor = True
        Me.BsiLinkText.ItemAppearance.Normal.Options.UseFont = True
        Me.BsiLinkText.ItemAppearance.Normal.Options.UseForeColor = True
        Me.BsiLinkText.Name = "BsiLinkText"
        Me.BsiLinkText.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.CausesValidation = False
        Me.StandaloneBarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.StandaloneBarDockControl1.Location = New System.Drawing.Point(0, 0)
        Me.StandaloneBarDockControl1.Manager = Me.BarManager1
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        Me.StandaloneBarDockControl1.Size = New System.Drawing.Size(847, 23)
        Me.StandaloneBarDockControl1.Text = "StandaloneBarDockControl1"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Size = New System.Drawing.Size(847, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 653)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Size = New System.Drawing.Size(847, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 653)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(847, 0)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 653)
        '
        'BbiRestoreLayoutFromMaster
        '
        Me.BbiRestoreLayoutFromMaster.Caption = "Restore"
        Me.BbiRestoreLayoutFromMaster.Hint = "Restores the layout from the master template"
        Me.BbiRestoreLayoutFromMaster.Id = 16
        Me.BbiRestoreLayoutFromMaster.ImageOptions.Image = My.Resources.Resources.MenuBar_Cancel
        Me.BbiRestoreLayoutFromMaster.Name = "BbiRestoreLayoutFromMaster"
        '
        'BbiRefreshData
        '
        Me.BbiRefreshData.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BbiRefreshData.Caption = "Refresh"
        Me.BbiRefreshData.Id = 19
        Me.BbiRefreshData.ImageOptions.Image = CType(resources.GetObject("BbiRefreshData.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiRefreshData.ImageOptions.LargeImage = CType(resources.GetObject("BbiRefreshData.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiRefreshData.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F5)
        Me.BbiRefreshData.Name = "BbiRefreshData"
        Me.BbiRefreshData.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RepositoryItemToggleSwitch1
        '
        Me.RepositoryItemToggleSwitch1.AutoHeight = False
        Me.RepositoryItemToggleSwitch1.Name = "RepositoryItemToggleSwitch1"
        Me.RepositoryItemToggleSwitch1.OffText = "Off"
        Me.RepositoryItemToggleSwitch1.OnText = "On"
        '
        'RepositoryItemTrackBar1
        '
        Me.RepositoryItemTrackBar1.LabelAppearance.Options.UseTextOptions = True
        Me.RepositoryItemTrackBar1.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TrackBarLabel1.Label = "Fast"
        TrackBarLabel1.Value = 1
        TrackBarLabel2.Label = "Slow"
        TrackBarLabel2.Value = 55
        Me.RepositoryItemTrackBar1.Labels.AddRange(New DevExpress.XtraEditors.Repository.TrackBarLabel() {TrackBarLabel1, TrackBarLabel2})
        Me.RepositoryItemTrackBar1.LargeChange = 15
        Me.RepositoryItemTrackBar1.Maximum = 60
        Me.RepositoryItemTrackBar1.Minimum = 1
        Me.RepositoryItemTrackBar1.Name = "RepositoryItemTrackBar1"
        Me.RepositoryItemTrackBar1.ShowLabels = True
        Me.RepositoryItemTrackBar1.ShowLabelsForHiddenTicks = True
        Me.RepositoryItemTrackBar1.ShowValueToolTip = True
        Me.RepositoryItemTrackBar1.TickFrequency = 5
        '
        'GridContainerPanel
        '
        Me.GridContainerPanel.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridContainerPanel.AppearanceCaption.Options.UseFont = True
        Me.GridContainerPanel.AppearanceCaption.Options.UseTextOptions = True
        Me.GridContainerPanel.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridContainerPanel.Controls.Add(Me.PicLoading)
        Me.GridContainerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridContainerPanel.Location = New System.Drawing.Point(0, 23)
        Me.GridContainerPanel.Name = "GridContainerPanel"
        Me.GridContainerPanel.ShowCaption = False
        Me.GridContainerPanel.Size = New System.Drawing.Size(847, 630)
        Me.GridContainerPanel.TabIndex = 12
        Me.GridContainerPanel.Text = "Grid Container"
        '
        'PicLoading
        '
        Me.PicLoading.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PicLoading.Image = My.Resources.Resources.Loading_Largecircle
        Me.PicLoading.Location = New System.Drawing.Point(373, 255)
        Me.PicLoading.Name = "PicLoading"
        Me.PicLoading.Size = New System.Drawing.Size(100, 100)
        Me.PicLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicLoading.TabIndex = 2
        Me.PicLoading.TabStop = False
        Me.PicLoading.Visible = False
        '
        'FlyoutPanel1
        '
        Me.FlyoutPanel1.Appearance.BackColor = System.Drawing.Color.LightYellow
        Me.FlyoutPanel1.Appearance.Options.UseBackColor = True
        Me.FlyoutPanel1.Controls.Add(Me.FlyoutPanelControl1)
        Me.FlyoutPanel1.Location = New System.Drawing.Point(234, 23)
        Me.FlyoutPanel1.Name = "FlyoutPanel1"
        Me.FlyoutPanel1.Options.AnchorType = DevExpress.Utils.Win.PopupToolWindowAnchor.Manual
        Me.FlyoutPanel1.Options.CloseOnOuterClick = True
        Me.FlyoutPanel1.Options.Location = New System.Drawing.Point(234, 0)
        Me.FlyoutPanel1.OptionsBeakPanel.BackColor = System.Drawing.Color.LightYellow
        Me.FlyoutPanel1.OwnerControl = Me.GridContainerPanel
        Me.FlyoutPanel1.Size = New System.Drawing.Size(378, 25)
        Me.FlyoutPanel1.TabIndex = 3
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Appearance.BackColor = System.Drawing.Color.LemonChiffon
        Me.FlyoutPanelControl1.Appearance.Options.UseBackColor = True
        Me.FlyoutPanelControl1.Controls.Add(Me.LblFlyoutMessage)
        Me.FlyoutPanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FlyoutPanel1
        Me.FlyoutPanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.FlyoutPanelControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.FlyoutPanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        Me.FlyoutPanelControl1.Size = New System.Drawing.Size(378, 25)
        Me.FlyoutPanelControl1.TabIndex = 0
        '
        'LblFlyoutMessage
        '
        Me.LblFlyoutMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblFlyoutMessage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFlyoutMessage.Location = New System.Drawing.Point(3, 3)
        Me.LblFlyoutMessage.Name = "LblFlyoutMessage"
        Me.LblFlyoutMessage.Size = New System.Drawing.Size(372, 19)
        Me.LblFlyoutMessage.TabIndex = 0
        Me.LblFlyoutMessage.Text = "Layout Saved Successfully"
        Me.LblFlyoutMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Bar1
        '
        Me.Bar1.BarName = "Main Menu"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar1.FloatLocation = New System.Drawing.Point(-1023, 155)
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiSaveLayout, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiSaveLayoutAs), New DevExpress.XtraBars.LinkPersistInfo(Me.BciShowPropertyGrid), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPrint, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPreview, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiExport), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiRefreshData, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.AllowRename = True
        Me.Bar1.OptionsBar.DisableCustomization = True
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.MultiLine = True
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        Me.Bar1.Text = "Main Menu"
        '
        'Bar2
        '
        Me.Bar2.BarName = "Main Menu"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar2.FloatLocation = New System.Drawing.Point(-1023, 155)
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiSaveLayout, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiSaveLayoutAs), New DevExpress.XtraBars.LinkPersistInfo(Me.BciShowPropertyGrid), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPrint, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPreview, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiExport), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiRefreshData, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.Bar2.OptionsBar.AllowQuickCustomization = False
        Me.Bar2.OptionsBar.AllowRename = True
        Me.Bar2.OptionsBar.DisableCustomization = True
        Me.Bar2.OptionsBar.DrawDragBorder = False
        Me.Bar2.OptionsBar.MultiLine = True
        Me.Bar2.OptionsBar.UseWholeRow = True
        Me.Bar2.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        Me.Bar2.Text = "Main Menu"
        '
        'PivotGridWithLayoutForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(847, 653)
        Me.Controls.Add(Me.FlyoutPanel1)
        Me.Controls.Add(Me.GridContainerPanel)
        Me.Controls.Add(Me.StandaloneBarDockControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.EscapeKeyClosesForm = False
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "PivotGridWithLayoutForm"
        Me.Text = "Pivot Grid With Layout Form"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RiLayoutLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemToggleSwitch1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridContainerPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GridContainerPanel.ResumeLayout(False)
        Me.GridContainerPanel.PerformLayout()
        CType(Me.PicLoading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FlyoutPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanel1.ResumeLayout(False)
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BbiRefreshData As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Protected Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BbiRestoreLayoutFromMaster As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemToggleSwitch1 As DevExpress.XtraEditors.Repository.RepositoryItemToggleSwitch
    Friend WithEvents RepositoryItemTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Protected Friend WithEvents GridContainerPanel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PicLoading As PictureBox
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents RiLayoutLookup As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Private WithEvents FlyoutPanel1 As DevExpress.Utils.FlyoutPanel
    Private WithEvents LblFlyoutMessage As Label
    Protected Friend WithEvents BbiPrint As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BbiPreview As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BbiExport As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BeiLayout As DevExpress.XtraBars.BarEditItem
    Protected Friend WithEvents BbiManageLayouts As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BbiSaveLayout As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BbiSaveLayoutAs As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BciShowPropertyGrid As DevExpress.XtraBars.BarCheckItem
    Protected Friend WithEvents BbiRefresh As DevExpress.XtraBars.BarButtonItem
    Public WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Public WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Public WithEvents MainMenuBar As DevExpress.XtraBars.Bar
    Public WithEvents BbiResetAutoFilterRow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BsiLinkText As DevExpress.XtraBars.BarStaticItem
End Class
