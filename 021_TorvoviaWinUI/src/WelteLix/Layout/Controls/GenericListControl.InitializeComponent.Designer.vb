Namespace WelteLix.Layout.Controls
Partial Class GenericListControl
    Inherits GenericBaseUserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ChkHideDeleted = New DevExpress.XtraEditors.CheckEdit()
        Me.LcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.BslGridControl = New DevExpress.XtraGrid.GridControl()
        Me.BslContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActivateGridEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmReactivateDeletedItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandOrCollapseToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ExpandAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollapseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BslGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.BtnRefresh = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnExport = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnPreview = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnChange = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnRemove = New DevExpress.XtraEditors.SimpleButton()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LcgBottom = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LcgLeft = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LcgTop = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LcgDeleted = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LciChkHideDeleted = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LcgFilters = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LcgEditButtons = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LciBtnAdd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LcgOutputTo = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LcgMiddle = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.ChkHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LcMain.SuspendLayout()
        CType(Me.BslGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BslContextMenuStrip.SuspendLayout()
        CType(Me.BslGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgDeleted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciChkHideDeleted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgEditButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciBtnAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgOutputTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChkHideDeleted
        '
        Me.ChkHideDeleted.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkHideDeleted.AutoSizeInLayoutControl = True
        Me.ChkHideDeleted.EditValue = True
        Me.ChkHideDeleted.Location = New System.Drawing.Point(412, 18)
        Me.ChkHideDeleted.Name = "ChkHideDeleted"
        Me.ChkHideDeleted.Properties.Caption = "Hide Deleted"
        Me.ChkHideDeleted.Size = New System.Drawing.Size(83, 19)
        Me.ChkHideDeleted.StyleController = Me.LcMain
        Me.ChkHideDeleted.TabIndex = 0
        '
        'LcMain
        '
        Me.LcMain.Controls.Add(Me.BslGridControl)
        Me.LcMain.Controls.Add(Me.BtnRefresh)
        Me.LcMain.Controls.Add(Me.ChkHideDeleted)
        Me.LcMain.Controls.Add(Me.BtnExport)
        Me.LcMain.Controls.Add(Me.btnAdd)
        Me.LcMain.Controls.Add(Me.BtnPreview)
        Me.LcMain.Controls.Add(Me.BtnPrint)
        Me.LcMain.Controls.Add(Me.BtnChange)
        Me.LcMain.Controls.Add(Me.BtnRemove)
        Me.LcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LcMain.Location = New System.Drawing.Point(0, 0)
        Me.LcMain.Name = "LcMain"
        Me.LcMain.Root = Me.Root
        Me.LcMain.Size = New System.Drawing.Size(513, 409)
        Me.LcMain.TabIndex = 9
        Me.LcMain.Text = "LayoutControl1"
        '
        'BslGridControl
        '
        Me.BslGridControl.ContextMenuStrip = Me.BslContextMenuStrip
        Me.BslGridControl.Location = New System.Drawing.Point(114, 252)
        Me.BslGridControl.MainView = Me.BslGridView
        Me.BslGridControl.Name = "BslGridControl"
        Me.BslGridControl.Size = New System.Drawing.Size(375, 97)
        Me.BslGridControl.TabIndex = 8
        Me.BslGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.BslGridView})
        '
        'BslContextMenuStrip
        '
        Me.BslContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.ChangeToolStripMenuItem, Me.ActivateGridEditToolStripMenuItem, Me.RemoveToolStripMenuItem, Me.TsmReactivateDeletedItem, Me.ToolStripMenuItem1, Me.PrintToolStripMenuItem, Me.PreviewToolStripMenuItem, Me.ExportToolStripMenuItem, Me.ExpandOrCollapseToolStripSeparator, Me.ExpandAllToolStripMenuItem, Me.CollapseAllToolStripMenuItem})
        Me.BslContextMenuStrip.Name = "BslContextMenuStrip"
        Me.BslContextMenuStrip.Size = New System.Drawing.Size(199, 236)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.AddToolStripMenuItem.Text = "&Add"
        '
        'ChangeToolStripMenuItem
        '
        Me.ChangeToolStripMenuItem.Name = "ChangeToolStripMenuItem"
        Me.ChangeToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ChangeToolStripMenuItem.Text = "&Change"
        '
        'ActivateGridEditToolStripMenuItem
        '
        Me.ActivateGridEditToolStripMenuItem.CheckOnClick = True
        Me.ActivateGridEditToolStripMenuItem.Name = "ActivateGridEditToolStripMenuItem"
        Me.ActivateGridEditToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ActivateGridEditToolStripMenuItem.Text = "Activate Grid Edit"
        Me.ActivateGridEditToolStripMenuItem.Visible = False
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.RemoveToolStripMenuItem.Text = "&Remove"
        '
        'TsmReactivateDeletedItem
        '
        Me.TsmReactivateDeletedItem.Name = "TsmReactivateDeletedItem"
        Me.TsmReactivateDeletedItem.Size = New System.Drawing.Size(198, 22)
        Me.TsmReactivateDeletedItem.Text = "Reactivate Deleted Item"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(195, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'PreviewToolStripMenuItem
        '
        Me.PreviewToolStripMenuItem.Name = "PreviewToolStripMenuItem"
        Me.PreviewToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.PreviewToolStripMenuItem.Text = "Pre&view"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportAsCSVToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ExportToolStripMenuItem.Text = "&Export"
        '
        'ExportAsCSVToolStripMenuItem
        '
        Me.ExportAsCSVToolStripMenuItem.Name = "ExportAsCSVToolStripMenuItem"
        Me.ExportAsCSVToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ExportAsCSVToolStripMenuItem.Text = "Export As &CSV"
        '
        'ExpandOrCollapseToolStripSeparator
        '
        Me.ExpandOrCollapseToolStripSeparator.Name = "ExpandOrCollapseToolStripSeparator"
        Me.ExpandOrCollapseToolStripSeparator.Size = New System.Drawing.Size(195, 6)
        Me.ExpandOrCollapseToolStripSeparator.Visible = False
        '
        'ExpandAllToolStripMenuItem
        '
        Me.ExpandAllToolStripMenuItem.Name = "ExpandAllToolStripMenuItem"
        Me.ExpandAllToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ExpandAllToolStripMenuItem.Text = "Expand All"
        Me.ExpandAllToolStripMenuItem.Visible = False
        '
        'CollapseAllToolStripMenuItem
        '
        Me.CollapseAllToolStripMenuItem.Name = "CollapseAllToolStripMenuItem"
        Me.CollapseAllToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.CollapseAllToolStripMenuItem.Text = "Collapse All"
        Me.CollapseAllToolStripMenuItem.Visible = False
        '
        'BslGridView
        '
        Me.BslGridView.GridControl = Me.BslGridControl
        Me.BslGridView.Name = "BslGridView"
        Me.BslGridView.OptionsBehavior.Editable = False
        Me.BslGridView.OptionsView.ColumnAutoWidth = False
        '
        'BtnRefresh
        '
        Me.BtnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRefresh.AutoWidthInLayoutControl = True
        Me.BtnRefresh.ImageOptions.Image = My.Resources.Resources.MenuBar_Refresh
        Me.BtnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BtnRefresh.Location = New System.Drawing.Point(462, 199)
        Me.BtnRefresh.MaximumSize = New System.Drawing.Size(32, 24)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(24, 22)
        Me.BtnRefresh.StyleController = Me.LcMain
        Me.BtnRefresh.TabIndex = 7
        Me.BtnRefresh.ToolTip = "Refresh List"
        Me.BtnRefresh.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.BtnRefresh.ToolTipTitle = "Refresh"
        Me.BtnRefresh.Visible = False
        '
        'BtnExport
        '
        Me.BtnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnExport.AutoWidthInLayoutControl = True
        Me.BtnExport.ImageOptions.Image = My.Resources.Resources.MenuBar_SaveTo
        Me.BtnExport.Location = New System.Drawing.Point(434, 199)
        Me.BtnExport.MaximumSize = New System.Drawing.Size(32, 24)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(24, 22)
        Me.BtnExport.StyleController = Me.LcMain
        Me.BtnExport.TabIndex = 6
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.AutoWidthInLayoutControl = True
        Me.btnAdd.ImageOptions.Image = My.Resources.Resources.MenuBar_Plus
        Me.btnAdd.Location = New System.Drawing.Point(27, 199)
        Me.btnAdd.MinimumSize = New System.Drawing.Size(100, 0)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(100, 22)
        Me.btnAdd.StyleController = Me.LcMain
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add"
        '
        'BtnPreview
        '
        Me.BtnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnPreview.AutoWidthInLayoutControl = True
        Me.BtnPreview.ImageOptions.Image = My.Resources.Resources.MenuBar_PrintPreview
        Me.BtnPreview.Location = New System.Drawing.Point(406, 199)
        Me.BtnPreview.MaximumSize = New System.Drawing.Size(32, 24)
        Me.BtnPreview.Name = "BtnPreview"
        Me.BtnPreview.Size = New System.Drawing.Size(24, 22)
        Me.BtnPreview.StyleController = Me.LcMain
        Me.BtnPreview.TabIndex = 5
        '
        'BtnPrint
        '
        Me.BtnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnPrint.AutoWidthInLayoutControl = True
        Me.BtnPrint.ImageOptions.Image = My.Resources.Resources.MenuBar_Print
        Me.BtnPrint.Location = New System.Drawing.Point(378, 199)
        Me.BtnPrint.MaximumSize = New System.Drawing.Size(32, 24)
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Size = New System.Drawing.Size(24, 22)
        Me.BtnPrint.StyleController = Me.LcMain
        Me.BtnPrint.TabIndex = 4
        '
        'BtnChange
        '
        Me.BtnChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnChange.AutoWidthInLayoutControl = True
        Me.BtnChange.ImageOptions.Image = My.Resources.Resources.MenuBar_Edit
        Me.BtnChange.Location = New System.Drawing.Point(131, 199)
        Me.BtnChange.MinimumSize = New System.Drawing.Size(100, 0)
        Me.BtnChange.Name = "BtnChange"
        Me.BtnChange.Size = New System.Drawing.Size(100, 22)
        Me.BtnChange.StyleController = Me.LcMain
        Me.BtnChange.TabIndex = 2
        Me.BtnChange.Text = "&Change"
        '
        'BtnRemove
        '
        Me.BtnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnRemove.AutoWidthInLayoutControl = True
        Me.BtnRemove.ImageOptions.Image = My.Resources.Resources.MenuBar_Delete
        Me.BtnRemove.Location = New System.Drawing.Point(235, 199)
        Me.BtnRemove.MinimumSize = New System.Drawing.Size(100, 0)
        Me.BtnRemove.Name = "BtnRemove"
        Me.BtnRemove.Size = New System.Drawing.Size(100, 22)
        Me.BtnRemove.StyleController = Me.LcMain
        Me.BtnRemove.TabIndex = 3
        Me.BtnRemove.Text = "Remo&ve"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LcgBottom, Me.LcgLeft, Me.LcgTop, Me.LcgMiddle})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(513, 409)
        Me.Root.TextVisible = False
        '
        'LcgBottom
        '
        Me.LcgBottom.Location = New System.Drawing.Point(0, 353)
        Me.LcgBottom.Name = "LcgBottom"
        Me.LcgBottom.Size = New System.Drawing.Size(493, 36)
        Me.LcgBottom.TextVisible = False
        '
        'LcgLeft
        '
        Me.LcgLeft.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1})
        Me.LcgLeft.Location = New System.Drawing.Point(0, 228)
        Me.LcgLeft.Name = "LcgLeft"
        Me.LcgLeft.Size = New System.Drawing.Size(90, 125)
        Me.LcgLeft.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(66, 101)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LcgTop
        '
        Me.LcgTop.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LcgDeleted, Me.LcgFilters, Me.LcgEditButtons, Me.LcgOutputTo})
        Me.LcgTop.Location = New System.Drawing.Point(0, 0)
        Me.LcgTop.Name = "LcgTop"
        Me.LcgTop.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LcgTop.Size = New System.Drawing.Size(493, 228)
        Me.LcgTop.TextVisible = False
        '
        'LcgDeleted
        '
        Me.LcgDeleted.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem2, Me.LciChkHideDeleted})
        Me.LcgDeleted.Location = New System.Drawing.Point(0, 0)
        Me.LcgDeleted.Name = "LcgDeleted"
        Me.LcgDeleted.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LcgDeleted.Size = New System.Drawing.Size(487, 29)
        Me.LcgDeleted.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(394, 23)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LciChkHideDeleted
        '
        Me.LciChkHideDeleted.Control = Me.ChkHideDeleted
        Me.LciChkHideDeleted.ControlAlignment = System.Drawing.ContentAlignment.TopRight
        Me.LciChkHideDeleted.Location = New System.Drawing.Point(394, 0)
        Me.LciChkHideDeleted.Name = "LciChkHideDeleted"
        Me.LciChkHideDeleted.Size = New System.Drawing.Size(87, 23)
        Me.LciChkHideDeleted.TextSize = New System.Drawing.Size(0, 0)
        Me.LciChkHideDeleted.TextVisible = False
        '
        'LcgFilters
        '
        Me.LcgFilters.Location = New System.Drawing.Point(0, 29)
        Me.LcgFilters.Name = "LcgFilters"
        Me.LcgFilters.Size = New System.Drawing.Size(487, 143)
        Me.LcgFilters.Text = "Filters"
        '
        'LcgEditButtons
        '
        Me.LcgEditButtons.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LciBtnAdd, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.EmptySpaceItem3})
        Me.LcgEditButtons.Location = New System.Drawing.Point(0, 172)
        Me.LcgEditButtons.Name = "LcgEditButtons"
        Me.LcgEditButtons.Size = New System.Drawing.Size(351, 50)
        Me.LcgEditButtons.TextVisible = False
        '
        'LciBtnAdd
        '
        Me.LciBtnAdd.Control = Me.btnAdd
        Me.LciBtnAdd.Location = New System.Drawing.Point(0, 0)
        Me.LciBtnAdd.Name = "LciBtnAdd"
        Me.LciBtnAdd.Size = New System.Drawing.Size(104, 26)
        Me.LciBtnAdd.TextSize = New System.Drawing.Size(0, 0)
        Me.LciBtnAdd.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.BtnChange
        Me.LayoutControlItem3.Location = New System.Drawing.Point(104, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(104, 26)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.BtnRemove
        Me.LayoutControlItem4.Location = New System.Drawing.Point(208, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(104, 26)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(312, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(15, 26)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LcgOutputTo
        '
        Me.LcgOutputTo.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.LayoutControlItem6, Me.LayoutControlItem7, Me.LayoutControlItem8})
        Me.LcgOutputTo.Location = New System.Drawing.Point(351, 172)
        Me.LcgOutputTo.Name = "LcgOutputTo"
        Me.LcgOutputTo.Size = New System.Drawing.Size(136, 50)
        Me.LcgOutputTo.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.BtnPrint
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(28, 26)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.BtnPreview
        Me.LayoutControlItem6.Location = New System.Drawing.Point(28, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(28, 26)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.BtnExport
        Me.LayoutControlItem7.Location = New System.Drawing.Point(56, 0)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(28, 26)
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.BtnRefresh
        Me.LayoutControlItem8.Location = New System.Drawing.Point(84, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(28, 26)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'LcgMiddle
        '
        Me.LcgMiddle.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem9})
        Me.LcgMiddle.Location = New System.Drawing.Point(90, 228)
        Me.LcgMiddle.Name = "LcgMiddle"
        Me.LcgMiddle.Size = New System.Drawing.Size(403, 125)
        Me.LcgMiddle.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.BslGridControl
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(379, 101)
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextVisible = False
        '
        'GenericListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LcMain)
        Me.Name = "GenericListControl"
        Me.Size = New System.Drawing.Size(513, 409)
        CType(Me.ChkHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LcMain.ResumeLayout(False)
        CType(Me.BslGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BslContextMenuStrip.ResumeLayout(False)
        CType(Me.BslGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgDeleted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciChkHideDeleted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgFilters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgEditButtons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciBtnAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgOutputTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
