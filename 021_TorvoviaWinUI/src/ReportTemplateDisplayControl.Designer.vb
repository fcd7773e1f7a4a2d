<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ReportTemplateDisplayControl
    Inherits RsBaseControl

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportTemplateDisplayControl))
        Dim TrackBarLabel1 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim TrackBarLabel2 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.MainMenuBar = New DevExpress.XtraBars.Bar()
        Me.BbiSaveLayout = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiSaveLayoutAs = New DevExpress.XtraBars.BarButtonItem()
        Me.BciShowComments = New DevExpress.XtraBars.BarCheckItem()
        Me.BciShowPropertyGrid = New DevExpress.XtraBars.BarCheckItem()
        Me.BbiPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiExport = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiRefreshData = New DevExpress.XtraBars.BarButtonItem()
        Me.RefreshPopupMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BciAutoRefresh = New DevExpress.XtraBars.BarCheckItem()
        Me.BeiRefreshInterval = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar()
        Me.bbiClearFilters = New DevExpress.XtraBars.BarButtonItem()
        Me.BsiLinqText = New DevExpress.XtraBars.BarStaticItem()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BbiRestoreLayoutFromMaster = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemToggleSwitch1 = New DevExpress.XtraEditors.Repository.RepositoryItemToggleSwitch()
        Me.NavBarControl1 = New DevExpress.XtraNavBar.NavBarControl()
        Me.nbgFilters = New DevExpress.XtraNavBar.NavBarGroup()
        Me.NavBarGroupControlContainer1 = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        Me.GridContainerPanel = New DevExpress.XtraEditors.GroupControl()
        Me.PicLoading = New System.Windows.Forms.PictureBox()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.CommentsPanel = New DevExpress.XtraEditors.GroupControl()
        Me.TxtComments = New DevExpress.XtraEditors.MemoEdit()
        Me.ContainerSplitterPanel = New DevExpress.XtraEditors.SplitContainerControl()
        Me.GridContainerSplitterControl = New DevExpress.XtraEditors.SplitContainerControl()
        Me.ObjectPropertyGrid = New System.Windows.Forms.PropertyGrid()
        Me.TitleContainerPanel = New DevExpress.XtraEditors.GroupControl()
        Me.LoadDataWorker = New System.ComponentModel.BackgroundWorker()
        Me.AutoRefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.BgwLinqDataLoad = New System.ComponentModel.BackgroundWorker()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RefreshPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemToggleSwitch1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NavBarControl1.SuspendLayout()
        CType(Me.GridContainerPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GridContainerPanel.SuspendLayout()
        CType(Me.PicLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommentsPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommentsPanel.SuspendLayout()
        CType(Me.TxtComments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContainerSplitterPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContainerSplitterPanel.SuspendLayout()
        CType(Me.GridContainerSplitterControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GridContainerSplitterControl.SuspendLayout()
        CType(Me.TitleContainerPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TitleContainerPanel.SuspendLayout()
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
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BbiPrint, Me.BbiPreview, Me.BbiExport, Me.BbiSaveLayout, Me.BbiSaveLayoutAs, Me.BbiRestoreLayoutFromMaster, Me.BciShowComments, Me.BciShowPropertyGrid, Me.bbiClearFilters, Me.BbiRefreshData, Me.BciAutoRefresh, Me.BarEditItem1, Me.BeiRefreshInterval, Me.BsiLinqText})
        Me.BarManager1.MainMenu = Me.MainMenuBar
        Me.BarManager1.MaxItemId = 27
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemToggleSwitch1, Me.RepositoryItemTrackBar1})
        '
        'MainMenuBar
        '
        Me.MainMenuBar.BarName = "Main Menu"
        Me.MainMenuBar.DockCol = 0
        Me.MainMenuBar.DockRow = 0
        Me.MainMenuBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.MainMenuBar.FloatLocation = New System.Drawing.Point(-1023, 155)
        Me.MainMenuBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiSaveLayout, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiSaveLayoutAs), New DevExpress.XtraBars.LinkPersistInfo(Me.BciShowComments, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BciShowPropertyGrid), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPrint, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPreview, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiExport, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiRefreshData, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiClearFilters), New DevExpress.XtraBars.LinkPersistInfo(Me.BsiLinqText)})
        Me.MainMenuBar.OptionsBar.AllowQuickCustomization = False
        Me.MainMenuBar.OptionsBar.AllowRename = True
        Me.MainMenuBar.OptionsBar.DisableCustomization = True
        Me.MainMenuBar.OptionsBar.DrawDragBorder = False
        Me.MainMenuBar.OptionsBar.MultiLine = True
        Me.MainMenuBar.OptionsBar.UseWholeRow = True
        Me.MainMenuBar.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        Me.MainMenuBar.Text = "Main Menu"
        '
        'BbiSaveLayout
        '
        Me.BbiSaveLayout.Caption = "&Save Layout"
        Me.BbiSaveLayout.Id = 14
        Me.BbiSaveLayout.ImageOptions.Image = CType(resources.GetObject("BbiSaveLayout.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiSaveLayout.ImageOptions.LargeImage = CType(resources.GetObject("BbiSaveLayout.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiSaveLayout.Name = "BbiSaveLayout"
        '
        'BbiSaveLayoutAs
        '
        Me.BbiSaveLayoutAs.Caption = "Save As..."
        Me.BbiSaveLayoutAs.Id = 15
        Me.BbiSaveLayoutAs.ImageOptions.Image = CType(resources.GetObject("BbiSaveLayoutAs.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiSaveLayoutAs.ImageOptions.LargeImage = CType(resources.GetObject("BbiSaveLayoutAs.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiSaveLayoutAs.Name = "BbiSaveLayoutAs"
        '
        'BciShowComments
        '
        Me.BciShowComments.BindableChecked = True
        Me.BciShowComments.Caption = "Comments"
        Me.BciShowComments.Checked = True
        Me.BciShowComments.Hint = "Show/Hide the comments box"
        Me.BciShowComments.Id = 17
        Me.BciShowComments.ImageOptions.Image = CType(resources.GetObject("BciShowComments.ImageOptions.Image"), System.Drawing.Image)
        Me.BciShowComments.ImageOptions.LargeImage = CType(resources.GetObject("BciShowComments.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BciShowComments.Name = "BciShowComments"
        '
        'BciShowPropertyGrid
        '
        Me.BciShowPropertyGrid.Caption = "Options"
        Me.BciShowPropertyGrid.Id = 18
        Me.BciShowPropertyGrid.ImageOptions.Image = CType(resources.GetObject("BciShowPropertyGrid.ImageOptions.Image"), System.Drawing.Image)
        Me.BciShowPropertyGrid.ImageOptions.LargeImage = CType(resources.GetObject("BciShowPropertyGrid.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BciShowPropertyGrid.Name = "BciShowPropertyGrid"
        Me.BciShowPropertyGrid.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BbiPrint
        '
        Me.BbiPrint.Caption = "&Print"
        Me.BbiPrint.Id = 10
        Me.BbiPrint.ImageOptions.Image = CType(resources.GetObject("BbiPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiPrint.ImageOptions.LargeImage = CType(resources.GetObject("BbiPrint.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiPrint.Name = "BbiPrint"
        '
        'BbiPreview
        '
        Me.BbiPreview.Caption = "Preview"
        Me.BbiPreview.Id = 11
        Me.BbiPreview.ImageOptions.Image = CType(resources.GetObject("BbiPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiPreview.ImageOptions.LargeImage = CType(resources.GetObject("BbiPreview.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiPreview.Name = "BbiPreview"
        '
        'BbiExport
        '
        Me.BbiExport.Caption = "E&xport"
        Me.BbiExport.Id = 13
        Me.BbiExport.ImageOptions.Image = My.Resources.MenuBar_ExportToExcel
        Me.BbiExport.Name = "BbiExport"
        '
        'BbiRefreshData
        '
        Me.BbiRefreshData.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.BbiRefreshData.Caption = "Refresh"
        Me.BbiRefreshData.DropDownControl = Me.RefreshPopupMenu
        Me.BbiRefreshData.Id = 19
        Me.BbiRefreshData.ImageOptions.Image = CType(resources.GetObject("BbiRefreshData.ImageOptions.Image"), System.Drawing.Image)
        Me.BbiRefreshData.ImageOptions.LargeImage = CType(resources.GetObject("BbiRefreshData.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BbiRefreshData.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F5)
        Me.BbiRefreshData.Name = "BbiRefreshData"
        Me.BbiRefreshData.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RefreshPopupMenu
        '
        Me.RefreshPopupMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BciAutoRefresh), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BeiRefreshInterval, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.RefreshPopupMenu.Manager = Me.BarManager1
        Me.RefreshPopupMenu.Name = "RefreshPopupMenu"
        '
        'BciAutoRefresh
        '
        Me.BciAutoRefresh.Caption = "Auto Refresh"
        Me.BciAutoRefresh.Id = 20
        Me.BciAutoRefresh.Name = "BciAutoRefresh"
        '
        'BeiRefreshInterval
        '
        Me.BeiRefreshInterval.Caption = "Refresh Interval (30 sec)"
        Me.BeiRefreshInterval.Edit = Me.RepositoryItemTrackBar1
        Me.BeiRefreshInterval.EditValue = 30
        Me.BeiRefreshInterval.EditWidth = 118
        Me.BeiRefreshInterval.Id = 22
        Me.BeiRefreshInterval.ImageOptions.Image = CType(resources.GetObject("BeiRefreshInterval.ImageOptions.Image"), System.Drawing.Image)
        Me.BeiRefreshInterval.ImageOptions.LargeImage = CType(resources.GetObject("BeiRefreshInterval.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BeiRefreshInterval.Name = "BeiRefreshInterval"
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
        'bbiClearFilters
        '
        Me.bbiClearFilters.Caption = "Clear Filters"
        Me.bbiClearFilters.Id = 25
        Me.bbiClearFilters.ImageOptions.Image = My.Resources.Editor_Clear
        Me.bbiClearFilters.Name = "bbiClearFilters"
        Me.bbiClearFilters.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'BsiLinqText
        '
        Me.BsiLinqText.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.BsiLinqText.Caption = "LINQ"
        Me.BsiLinqText.Id = 26
        Me.BsiLinqText.ItemAppearance.Normal.BackColor = System.Drawing.Color.White
        Me.BsiLinqText.ItemAppearance.Normal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic)
        Me.BsiLinqText.ItemAppearance.Normal.ForeColor = System.Drawing.Color.Green
        Me.BsiLinqText.ItemAppearance.Normal.Options.UseBackColor = True
        Me.BsiLinqText.ItemAppearance.Normal.Options.UseFont = True
        Me.BsiLinqText.ItemAppearance.Normal.Options.UseForeColor = True
        Me.BsiLinqText.Name = "BsiLinqText"
        Me.BsiLinqText.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.CausesValidation = False
        Me.StandaloneBarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.StandaloneBarDockControl1.Location = New System.Drawing.Point(117, 0)
        Me.StandaloneBarDockControl1.Manager = Me.BarManager1
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        Me.StandaloneBarDockControl1.Size = New System.Drawing.Size(690, 23)
        Me.StandaloneBarDockControl1.Text = "StandaloneBarDockControl1"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Size = New System.Drawing.Size(807, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 596)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Size = New System.Drawing.Size(807, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 596)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(807, 0)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 596)
        '
        'BbiRestoreLayoutFromMaster
        '
        Me.BbiRestoreLayoutFromMaster.Caption = "Restore"
        Me.BbiRestoreLayoutFromMaster.Hint = "Restores the layout from the master template"
        Me.BbiRestoreLayoutFromMaster.Id = 16
        Me.BbiRestoreLayoutFromMaster.ImageOptions.Image = My.Resources.MenuBar_Cancel
        Me.BbiRestoreLayoutFromMaster.Name = "BbiRestoreLayoutFromMaster"
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "Auto Refresh"
        Me.BarEditItem1.Edit = Me.RepositoryItemToggleSwitch1
        Me.BarEditItem1.EditWidth = 77
        Me.BarEditItem1.Id = 21
        Me.BarEditItem1.Name = "BarEditItem1"
        '
        'RepositoryItemToggleSwitch1
        '
        Me.RepositoryItemToggleSwitch1.AutoHeight = False
        Me.RepositoryItemToggleSwitch1.Name = "RepositoryItemToggleSwitch1"
        Me.RepositoryItemToggleSwitch1.OffText = "Off"
        Me.RepositoryItemToggleSwitch1.OnText = "On"
        '
        'NavBarControl1
        '
        Me.NavBarControl1.ActiveGroup = Me.nbgFilters
        Me.NavBarControl1.ContentButtonHint = Nothing
        Me.NavBarControl1.Controls.Add(Me.NavBarGroupControlContainer1)
        Me.NavBarControl1.Dock = System.Windows.Forms.DockStyle.Left
        Me.NavBarControl1.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.nbgFilters})
        Me.NavBarControl1.Location = New System.Drawing.Point(0, 0)
        Me.NavBarControl1.Name = "NavBarControl1"
        Me.NavBarControl1.OptionsNavPane.ExpandedWidth = 112
        Me.NavBarControl1.PaintStyleKind = DevExpress.XtraNavBar.NavBarViewKind.NavigationPane
        Me.NavBarControl1.Size = New System.Drawing.Size(112, 596)
        Me.NavBarControl1.TabIndex = 10
        Me.NavBarControl1.Text = "NavBarControl1"
        '
        'nbgFilters
        '
        Me.nbgFilters.Caption = "Filters"
        Me.nbgFilters.ControlContainer = Me.NavBarGroupControlContainer1
        Me.nbgFilters.Expanded = True
        Me.nbgFilters.GroupClientHeight = 80
        Me.nbgFilters.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.nbgFilters.ImageOptions.SmallImage = My.Resources.MenuBar_Filter
        Me.nbgFilters.Name = "nbgFilters"
        '
        'NavBarGroupControlContainer1
        '
        Me.NavBarGroupControlContainer1.Name = "NavBarGroupControlContainer1"
        Me.NavBarGroupControlContainer1.Size = New System.Drawing.Size(112, 491)
        Me.NavBarGroupControlContainer1.TabIndex = 0
        '
        'GridContainerPanel
        '
        Me.GridContainerPanel.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridContainerPanel.AppearanceCaption.Options.UseFont = True
        Me.GridContainerPanel.AppearanceCaption.Options.UseTextOptions = True
        Me.GridContainerPanel.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridContainerPanel.Controls.Add(Me.PicLoading)
        Me.GridContainerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridContainerPanel.Location = New System.Drawing.Point(0, 0)
        Me.GridContainerPanel.Name = "GridContainerPanel"
        Me.GridContainerPanel.ShowCaption = False
        Me.GridContainerPanel.Size = New System.Drawing.Size(686, 480)
        Me.GridContainerPanel.TabIndex = 11
        Me.GridContainerPanel.Text = "Grid Container"
        '
        'PicLoading
        '
        Me.PicLoading.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PicLoading.Image = My.Resources.Loading_Largecircle
        Me.PicLoading.Location = New System.Drawing.Point(293, 180)
        Me.PicLoading.Name = "PicLoading"
        Me.PicLoading.Size = New System.Drawing.Size(100, 100)
        Me.PicLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicLoading.TabIndex = 2
        Me.PicLoading.TabStop = False
        Me.PicLoading.Visible = False
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Location = New System.Drawing.Point(112, 0)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.Size = New System.Drawing.Size(5, 596)
        Me.SplitterControl1.TabIndex = 17
        Me.SplitterControl1.TabStop = False
        '
        'CommentsPanel
        '
        Me.CommentsPanel.CaptionImageOptions.Image = My.Resources.BO_Note
        Me.CommentsPanel.Controls.Add(Me.TxtComments)
        Me.CommentsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CommentsPanel.Location = New System.Drawing.Point(0, 0)
        Me.CommentsPanel.Name = "CommentsPanel"
        Me.CommentsPanel.Size = New System.Drawing.Size(686, 65)
        Me.CommentsPanel.TabIndex = 18
        Me.CommentsPanel.Text = "Comments"
        '
        'TxtComments
        '
        Me.TxtComments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtComments.Location = New System.Drawing.Point(2, 23)
        Me.TxtComments.MenuManager = Me.BarManager1
        Me.TxtComments.Name = "TxtComments"
        Me.TxtComments.Size = New System.Drawing.Size(682, 40)
        Me.TxtComments.TabIndex = 0
        '
        'ContainerSplitterPanel
        '
        Me.ContainerSplitterPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContainerSplitterPanel.Horizontal = False
        Me.ContainerSplitterPanel.Location = New System.Drawing.Point(2, 21)
        Me.ContainerSplitterPanel.Name = "ContainerSplitterPanel"
        Me.ContainerSplitterPanel.Panel1.Controls.Add(Me.CommentsPanel)
        Me.ContainerSplitterPanel.Panel1.Text = "Panel1"
        Me.ContainerSplitterPanel.Panel2.Controls.Add(Me.GridContainerSplitterControl)
        Me.ContainerSplitterPanel.Panel2.Text = "Panel2"
        Me.ContainerSplitterPanel.Size = New System.Drawing.Size(686, 550)
        Me.ContainerSplitterPanel.SplitterPosition = 65
        Me.ContainerSplitterPanel.TabIndex = 19
        Me.ContainerSplitterPanel.Text = "SplitContainerControl1"
        '
        'GridContainerSplitterControl
        '
        Me.GridContainerSplitterControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridContainerSplitterControl.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.GridContainerSplitterControl.Location = New System.Drawing.Point(0, 0)
        Me.GridContainerSplitterControl.Name = "GridContainerSplitterControl"
        Me.GridContainerSplitterControl.Panel1.Controls.Add(Me.GridContainerPanel)
        Me.GridContainerSplitterControl.Panel1.Text = "Panel1"
        Me.GridContainerSplitterControl.Panel2.Controls.Add(Me.ObjectPropertyGrid)
        Me.GridContainerSplitterControl.Panel2.Text = "Panel2"
        Me.GridContainerSplitterControl.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
        Me.GridContainerSplitterControl.Size = New System.Drawing.Size(686, 480)
        Me.GridContainerSplitterControl.SplitterPosition = 189
        Me.GridContainerSplitterControl.TabIndex = 12
        Me.GridContainerSplitterControl.Text = "SplitContainerControl1"
        '
        'ObjectPropertyGrid
        '
        Me.ObjectPropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObjectPropertyGrid.Location = New System.Drawing.Point(0, 0)
        Me.ObjectPropertyGrid.Name = "ObjectPropertyGrid"
        Me.ObjectPropertyGrid.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.ObjectPropertyGrid.Size = New System.Drawing.Size(0, 0)
        Me.ObjectPropertyGrid.TabIndex = 0
        '
        'TitleContainerPanel
        '
        Me.TitleContainerPanel.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TitleContainerPanel.AppearanceCaption.Options.UseFont = True
        Me.TitleContainerPanel.AppearanceCaption.Options.UseTextOptions = True
        Me.TitleContainerPanel.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TitleContainerPanel.Controls.Add(Me.ContainerSplitterPanel)
        Me.TitleContainerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleContainerPanel.Location = New System.Drawing.Point(117, 23)
        Me.TitleContainerPanel.Name = "TitleContainerPanel"
        Me.TitleContainerPanel.Size = New System.Drawing.Size(690, 573)
        Me.TitleContainerPanel.TabIndex = 21
        Me.TitleContainerPanel.Text = "Grid Container"
        '
        'AutoRefreshTimer
        '
        Me.AutoRefreshTimer.Interval = 30000
        '
        'Bar1
        '
        Me.Bar1.BarName = "Custom 3"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.Text = "Custom 3"
        '
        'ReportTemplateDisplayControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TitleContainerPanel)
        Me.Controls.Add(Me.StandaloneBarDockControl1)
        Me.Controls.Add(Me.SplitterControl1)
        Me.Controls.Add(Me.NavBarControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ReportTemplateDisplayControl"
        Me.Size = New System.Drawing.Size(807, 596)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RefreshPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemToggleSwitch1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NavBarControl1.ResumeLayout(False)
        CType(Me.GridContainerPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GridContainerPanel.ResumeLayout(False)
        Me.GridContainerPanel.PerformLayout()
        CType(Me.PicLoading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommentsPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommentsPanel.ResumeLayout(False)
        CType(Me.TxtComments.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContainerSplitterPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContainerSplitterPanel.ResumeLayout(False)
        CType(Me.GridContainerSplitterControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GridContainerSplitterControl.ResumeLayout(False)
        CType(Me.TitleContainerPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TitleContainerPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Protected Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents NavBarControl1 As DevExpress.XtraNavBar.NavBarControl
    Protected Friend WithEvents nbgFilters As DevExpress.XtraNavBar.NavBarGroup
    Protected Friend WithEvents NavBarGroupControlContainer1 As DevExpress.XtraNavBar.NavBarGroupControlContainer
    Protected Friend WithEvents GridContainerPanel As DevExpress.XtraEditors.GroupControl
    Protected Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents MainMenuBar As DevExpress.XtraBars.Bar
    Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents BbiPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BbiPreview As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BbiExport As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BbiSaveLayout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BbiSaveLayoutAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BbiRestoreLayoutFromMaster As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents CommentsPanel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TxtComments As DevExpress.XtraEditors.MemoEdit
    Protected Friend WithEvents ContainerSplitterPanel As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents BciShowComments As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents BciShowPropertyGrid As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents GridContainerSplitterControl As DevExpress.XtraEditors.SplitContainerControl
    Protected Friend WithEvents ObjectPropertyGrid As System.Windows.Forms.PropertyGrid
    Friend WithEvents PicLoading As System.Windows.Forms.PictureBox
    Protected Friend WithEvents TitleContainerPanel As DevExpress.XtraEditors.GroupControl
    Private WithEvents LoadDataWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents BbiRefreshData As DevExpress.XtraBars.BarButtonItem
    Private WithEvents RefreshPopupMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BciAutoRefresh As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents BeiRefreshInterval As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemToggleSwitch1 As DevExpress.XtraEditors.Repository.RepositoryItemToggleSwitch
    Private WithEvents AutoRefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents bbiClearFilters As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BsiLinqText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents BgwLinqDataLoad As System.ComponentModel.BackgroundWorker

End Class
