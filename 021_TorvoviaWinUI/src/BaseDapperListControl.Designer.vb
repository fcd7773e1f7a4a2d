Partial Class BaseDapperListControl
    Inherits Torvovia.WinUI.RsBaseControl

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.riDateEditNoNull = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.btnExport = New DevExpress.XtraEditors.DropDownButton()
        Me.btnEdit = New DevExpress.XtraEditors.SimpleButton()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.btnAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPreview = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.BaseListGridPopupMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.AddRecordMenuItem = New DevExpress.XtraBars.BarButtonItem()
        Me.EditRecordMenuItem = New DevExpress.XtraBars.BarButtonItem()
        Me.DeleteRecordMenuItem = New DevExpress.XtraBars.BarButtonItem()
        Me.barCheckItemHideDeleted = New DevExpress.XtraBars.BarCheckItem()
        Me.barButtonItemReactivateDeleted = New DevExpress.XtraBars.BarButtonItem()
        Me.PrintGridMenuItem = New DevExpress.XtraBars.BarButtonItem()
        Me.PrintPreviewGridMenuItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ExportGridMenuItem = New DevExpress.XtraBars.BarButtonItem()
        Me.RefreshDataMenuItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ResetLayoutMenuItem = New DevExpress.XtraBars.BarButtonItem()
        Me.BaseListControlRibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenuExport = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.GroupControlMaintainButtons = New DevExpress.XtraEditors.GroupControl()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupControlPrintOrExport = New DevExpress.XtraEditors.GroupControl()
        Me.btnRefresh = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupControlFilters = New DevExpress.XtraEditors.GroupControl()
        Me.TxMaxRecordCount = New DevExpress.XtraEditors.TextEdit()
        Me.LblMaxRecords = New DevExpress.XtraEditors.LabelControl()
        Me.CheckEditHideDeleted = New DevExpress.XtraEditors.CheckEdit()
        Me.loadingGroup = New DevExpress.XtraEditors.GroupControl()
        Me.ProgressPanel1 = New DevExpress.XtraWaitForm.ProgressPanel()
        Me.btnCancelThreadedLoad = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.svgCancelLoading = New DevExpress.XtraEditors.SvgImageBox()
        Me.pbLoadingImage = New System.Windows.Forms.PictureBox()
        Me.GroupControlBottom = New DevExpress.XtraEditors.GroupControl()
        Me.gvList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gridList = New DevExpress.XtraGrid.GridControl()
        Me.PnlDeletedAndMaxRecCount = New DevExpress.XtraEditors.PanelControl()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListControlRibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxMaxRecordCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.svgCancelLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlDeletedAndMaxRecCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlDeletedAndMaxRecCount.SuspendLayout()
        Me.SuspendLayout()
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.AutoHeight = False
        Me.riDateEditNoNull.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Clear)})
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.riDateEditNoNull.Name = "riDateEditNoNull"
        Me.riDateEditNoNull.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.Location = New System.Drawing.Point(8, 6)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(76, 22)
        Me.btnExport.TabIndex = 9
        Me.btnExport.Text = "E&xport"
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = My.Resources.Resources.MenuBar_Edit
        Me.btnEdit.Location = New System.Drawing.Point(90, 6)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(81, 22)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "&Edit"
        Me.btnEdit.ToolTip = "Edit the current record"
        Me.btnEdit.ToolTipController = Me.ToolTipController1
        Me.btnEdit.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.btnEdit.ToolTipTitle = "Edit Record"
        '
        'ToolTipController1
        '
        Me.ToolTipController1.Rounded = True
        Me.ToolTipController1.ShowBeak = True
        Me.ToolTipController1.ToolTipLocation = DevExpress.Utils.ToolTipLocation.BottomCenter
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = My.Resources.Resources.MenuBar_Plus
        Me.btnAdd.Location = New System.Drawing.Point(3, 6)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(81, 22)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add"
        Me.btnAdd.ToolTip = "Add new record"
        Me.btnAdd.ToolTipController = Me.ToolTipController1
        Me.btnAdd.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.btnAdd.ToolTipTitle = "Add"
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.ImageOptions.Image = My.Resources.Resources.MenuBar_Print
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        Me.btnPrint.Location = New System.Drawing.Point(131, 6)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(37, 22)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.ToolTip = "Prints this list"
        Me.btnPrint.ToolTipController = Me.ToolTipController1
        Me.btnPrint.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.btnPrint.ToolTipTitle = "Print"
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreview.ImageOptions.Image = My.Resources.Resources.MenuBar_PrintPreview
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        Me.btnPreview.Location = New System.Drawing.Point(174, 6)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(37, 22)
        Me.btnPreview.TabIndex = 5
        Me.btnPreview.ToolTip = "Show a print preview of this list"
        Me.btnPreview.ToolTipController = Me.ToolTipController1
        Me.btnPreview.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.btnPreview.ToolTipTitle = "Preview"
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = My.Resources.Resources.MenuBar_Delete
        Me.btnDelete.Location = New System.Drawing.Point(175, 6)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(81, 22)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "&Delete"
        Me.btnDelete.ToolTip = "Delete the current record"
        Me.btnDelete.ToolTipController = Me.ToolTipController1
        Me.btnDelete.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Warning
        Me.btnDelete.ToolTipTitle = "Delete"
        '
        'BaseListGridPopupMenu
        '
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.AddRecordMenuItem)
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.EditRecordMenuItem)
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.DeleteRecordMenuItem)
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.barCheckItemHideDeleted)
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.barButtonItemReactivateDeleted)
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.PrintGridMenuItem, True)
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.PrintPreviewGridMenuItem)
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.ExportGridMenuItem, True)
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.RefreshDataMenuItem)
        Me.BaseListGridPopupMenu.ItemLinks.Add(Me.ResetLayoutMenuItem, True)
        Me.BaseListGridPopupMenu.Name = "BaseListGridPopupMenu"
        Me.BaseListGridPopupMenu.Ribbon = Me.BaseListControlRibbonControl
        '
        'AddRecordMenuItem
        '
        Me.AddRecordMenuItem.Caption = "Add"
        Me.AddRecordMenuItem.Id = 6
        Me.AddRecordMenuItem.ImageOptions.Image = My.Resources.Resources.MenuBar_Plus
        Me.AddRecordMenuItem.Name = "AddRecordMenuItem"
        '
        'EditRecordMenuItem
        '
        Me.EditRecordMenuItem.Caption = "Edit"
        Me.EditRecordMenuItem.Id = 7
        Me.EditRecordMenuItem.ImageOptions.Image = My.Resources.Resources.MenuBar_Edit
        Me.EditRecordMenuItem.Name = "EditRecordMenuItem"
        '
        'DeleteRecordMenuItem
        '
        Me.DeleteRecordMenuItem.Caption = "Delete"
        Me.DeleteRecordMenuItem.Id = 8
        Me.DeleteRecordMenuItem.ImageOptions.Image = My.Resources.Resources.MenuBar_Delete
        Me.DeleteRecordMenuItem.Name = "DeleteRecordMenuItem"
        '
        'barCheckItemHideDeleted
        '
        Me.barCheckItemHideDeleted.BindableChecked = True
        Me.barCheckItemHideDeleted.Caption = "Hide Deleted"
        Me.barCheckItemHideDeleted.Checked = True
        Me.barCheckItemHideDeleted.Id = 16
        Me.barCheckItemHideDeleted.Name = "barCheckItemHideDeleted"
        Me.barCheckItemHideDeleted.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'barButtonItemReactivateDeleted
        '
        Me.barButtonItemReactivateDeleted.Caption = "Reactivate Deleted Item"
        Me.barButtonItemReactivateDeleted.Id = 17
        Me.barButtonItemReactivateDeleted.Name = "barButtonItemReactivateDeleted"
        Me.barButtonItemReactivateDeleted.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'PrintGridMenuItem
        '
        Me.PrintGridMenuItem.Caption = "Print"
        Me.PrintGridMenuItem.Id = 9
        Me.PrintGridMenuItem.ImageOptions.Image = My.Resources.Resources.MenuBar_Print
        Me.PrintGridMenuItem.Name = "PrintGridMenuItem"
        '
        'PrintPreviewGridMenuItem
        '
        Me.PrintPreviewGridMenuItem.Caption = "Print Preview"
        Me.PrintPreviewGridMenuItem.Id = 10
        Me.PrintPreviewGridMenuItem.ImageOptions.Image = My.Resources.Resources.MenuBar_PrintPreview
        Me.PrintPreviewGridMenuItem.Name = "PrintPreviewGridMenuItem"
        '
        'ExportGridMenuItem
        '
        Me.ExportGridMenuItem.Caption = "Export..."
        Me.ExportGridMenuItem.Id = 11
        Me.ExportGridMenuItem.ImageOptions.Image = My.Resources.Resources.MenuBar_SaveTo
        Me.ExportGridMenuItem.Name = "ExportGridMenuItem"
        '
        'RefreshDataMenuItem
        '
        Me.RefreshDataMenuItem.Caption = "Refresh"
        Me.RefreshDataMenuItem.Id = 12
        Me.RefreshDataMenuItem.ImageOptions.Image = My.Resources.Resources.MenuBar_Refresh
        Me.RefreshDataMenuItem.Name = "RefreshDataMenuItem"
        '
        'ResetLayoutMenuItem
        '
        Me.ResetLayoutMenuItem.Caption = "Reset Layout"
        Me.ResetLayoutMenuItem.Id = 14
        Me.ResetLayoutMenuItem.ImageOptions.Image = My.Resources.Resources.Editor_Clear
        Me.ResetLayoutMenuItem.Name = "ResetLayoutMenuItem"
        '
        'BaseListControlRibbonControl
        '
        Me.BaseListControlRibbonControl.AllowKeyTips = False
        Me.BaseListControlRibbonControl.AllowMdiChildButtons = False
        Me.BaseListControlRibbonControl.AllowMinimizeRibbon = False
        Me.BaseListControlRibbonControl.ExpandCollapseItem.Id = 0
        Me.BaseListControlRibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BaseListControlRibbonControl.ExpandCollapseItem, Me.BaseListControlRibbonControl.SearchEditItem, Me.AddRecordMenuItem, Me.EditRecordMenuItem, Me.DeleteRecordMenuItem, Me.barCheckItemHideDeleted, Me.barButtonItemReactivateDeleted, Me.PrintGridMenuItem, Me.PrintPreviewGridMenuItem, Me.ExportGridMenuItem, Me.RefreshDataMenuItem, Me.ResetLayoutMenuItem})
        Me.BaseListControlRibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.BaseListControlRibbonControl.MaxItemId = 1
        Me.BaseListControlRibbonControl.Name = "BaseListControlRibbonControl"
        Me.BaseListControlRibbonControl.OptionsPageCategories.ShowCaptions = False
        Me.BaseListControlRibbonControl.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.BaseListControlRibbonControl.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Hide
        Me.BaseListControlRibbonControl.ShowQatLocationSelector = False
        Me.BaseListControlRibbonControl.ShowToolbarCustomizeItem = False
        Me.BaseListControlRibbonControl.Size = New System.Drawing.Size(832, 0)
        Me.BaseListControlRibbonControl.Toolbar.ShowCustomizeItem = False
        Me.BaseListControlRibbonControl.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Hidden
        '
        'BarButtonItem3
        '
        Me.BarButtonItem3.Caption = "Edit"
        Me.BarButtonItem3.Id = 2
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'BarButtonItem4
        '
        Me.BarButtonItem4.Caption = "Delete"
        Me.BarButtonItem4.Id = 3
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Filter By This Value"
        Me.BarButtonItem1.Id = 0
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "Filter Excluding This Value"
        Me.BarButtonItem2.Id = 1
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'PopupMenuExport
        '
        Me.PopupMenuExport.Name = "PopupMenuExport"
        Me.PopupMenuExport.Ribbon = Me.BaseListControlRibbonControl
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControlMaintainButtons.CaptionLocation = DevExpress.Utils.Locations.Right
        Me.GroupControlMaintainButtons.Controls.Add(Me.btnDelete)
        Me.GroupControlMaintainButtons.Controls.Add(Me.btnEdit)
        Me.GroupControlMaintainButtons.Controls.Add(Me.btnAdd)
        Me.GroupControlMaintainButtons.Controls.Add(Me.btnSave)
        Me.GroupControlMaintainButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControlMaintainButtons.Location = New System.Drawing.Point(2, 2)
        Me.GroupControlMaintainButtons.Name = "GroupControlMaintainButtons"
        Me.GroupControlMaintainButtons.ShowCaption = False
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(614, 34)
        Me.GroupControlMaintainButtons.TabIndex = 1
        Me.GroupControlMaintainButtons.Text = "LayoutControlGroup2"
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = My.Resources.Resources.MenuBar_Save
        Me.btnSave.Location = New System.Drawing.Point(262, 6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(81, 22)
        Me.btnSave.TabIndex = 10
        Me.btnSave.Text = "&Save"
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControlPrintOrExport.CaptionLocation = DevExpress.Utils.Locations.Right
        Me.GroupControlPrintOrExport.Controls.Add(Me.btnExport)
        Me.GroupControlPrintOrExport.Controls.Add(Me.btnRefresh)
        Me.GroupControlPrintOrExport.Controls.Add(Me.btnPrint)
        Me.GroupControlPrintOrExport.Controls.Add(Me.btnPreview)
        Me.GroupControlPrintOrExport.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(616, 2)
        Me.GroupControlPrintOrExport.Name = "GroupControlPrintOrExport"
        Me.GroupControlPrintOrExport.ShowCaption = False
        Me.GroupControlPrintOrExport.Size = New System.Drawing.Size(214, 34)
        Me.GroupControlPrintOrExport.TabIndex = 2
        Me.GroupControlPrintOrExport.Text = "LayoutControlGroup3"
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.ImageOptions.Image = My.Resources.Resources.MenuBar_Refresh
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        Me.btnRefresh.Location = New System.Drawing.Point(90, 6)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(37, 22)
        Me.btnRefresh.TabIndex = 8
        Me.btnRefresh.ToolTip = "Refresh List"
        Me.btnRefresh.ToolTipController = Me.ToolTipController1
        Me.btnRefresh.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.btnRefresh.ToolTipTitle = "Refresh"
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = My.Resources.Resources.bullet_arrow_up
        Me.GroupControlFilters.CaptionLocation = DevExpress.Utils.Locations.Right
        Me.GroupControlFilters.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControlFilters.Location = New System.Drawing.Point(0, 0)
        Me.GroupControlFilters.Name = "GroupControlFilters"
        Me.GroupControlFilters.Size = New System.Drawing.Size(832, 52)
        Me.GroupControlFilters.TabIndex = 22
        Me.GroupControlFilters.Text = "List Filters"
        '
        'TxMaxRecordCount
        '
        Me.TxMaxRecordCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxMaxRecordCount.EditValue = "0"
        Me.TxMaxRecordCount.Location = New System.Drawing.Point(104, 5)
        Me.TxMaxRecordCount.MenuManager = Me.BaseListControlRibbonControl
        Me.TxMaxRecordCount.Name = "TxMaxRecordCount"
        Me.TxMaxRecordCount.Size = New System.Drawing.Size(54, 20)
        Me.TxMaxRecordCount.TabIndex = 27
        '
        'LblMaxRecords
        '
        Me.LblMaxRecords.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblMaxRecords.Location = New System.Drawing.Point(5, 8)
        Me.LblMaxRecords.Name = "LblMaxRecords"
        Me.LblMaxRecords.Size = New System.Drawing.Size(93, 13)
        Me.LblMaxRecords.TabIndex = 26
        Me.LblMaxRecords.Text = "Max Record Count:"
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckEditHideDeleted.EditValue = True
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(734, 5)
        Me.CheckEditHideDeleted.Name = "CheckEditHideDeleted"
        Me.CheckEditHideDeleted.Properties.Caption = "Hide Deleted"
        Me.CheckEditHideDeleted.Size = New System.Drawing.Size(93, 20)
        Me.CheckEditHideDeleted.TabIndex = 11
        '
        'loadingGroup
        '
        Me.loadingGroup.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.loadingGroup.Controls.Add(Me.ProgressPanel1)
        Me.loadingGroup.Controls.Add(Me.btnCancelThreadedLoad)
        Me.loadingGroup.Controls.Add(Me.PanelControl1)
        Me.loadingGroup.Controls.Add(Me.pbLoadingImage)
        Me.loadingGroup.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.loadingGroup.Location = New System.Drawing.Point(258, 224)
        Me.loadingGroup.Name = "loadingGroup"
        Me.loadingGroup.ShowCaption = False
        Me.loadingGroup.Size = New System.Drawing.Size(197, 84)
        Me.loadingGroup.TabIndex = 24
        Me.loadingGroup.Text = "Loading, Please wait..."
        Me.loadingGroup.Visible = False
        '
        'ProgressPanel1
        '
        Me.ProgressPanel1.AnimationToTextDistance = 16
        Me.ProgressPanel1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ProgressPanel1.Appearance.Options.UseBackColor = True
        Me.ProgressPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressPanel1.Location = New System.Drawing.Point(2, 20)
        Me.ProgressPanel1.Name = "ProgressPanel1"
        Me.ProgressPanel1.Padding = New System.Windows.Forms.Padding(16, 0, 16, 18)
        Me.ProgressPanel1.Size = New System.Drawing.Size(193, 62)
        Me.ProgressPanel1.TabIndex = 2
        Me.ProgressPanel1.Text = "ProgressPanel1"
        '
        'btnCancelThreadedLoad
        '
        Me.btnCancelThreadedLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelThreadedLoad.Location = New System.Drawing.Point(117, 56)
        Me.btnCancelThreadedLoad.Name = "btnCancelThreadedLoad"
        Me.btnCancelThreadedLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelThreadedLoad.TabIndex = 1
        Me.btnCancelThreadedLoad.Text = "Cancel"
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.svgCancelLoading)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(2, 2)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(193, 18)
        Me.PanelControl1.TabIndex = 3
        '
        'svgCancelLoading
        '
        Me.svgCancelLoading.Cursor = System.Windows.Forms.Cursors.Hand
        Me.svgCancelLoading.Dock = System.Windows.Forms.DockStyle.Right
        Me.svgCancelLoading.Location = New System.Drawing.Point(175, 0)
        Me.svgCancelLoading.Name = "svgCancelLoading"
        Me.svgCancelLoading.Size = New System.Drawing.Size(18, 18)
        Me.svgCancelLoading.SizeMode = DevExpress.XtraEditors.SvgImageSizeMode.Squeeze
        Me.svgCancelLoading.SvgImage = My.Resources.Resources.close
        Me.svgCancelLoading.TabIndex = 0
        Me.svgCancelLoading.Text = "SvgImageBox1"
        '
        'pbLoadingImage
        '
        Me.pbLoadingImage.Location = New System.Drawing.Point(76, 20)
        Me.pbLoadingImage.Name = "pbLoadingImage"
        Me.pbLoadingImage.Size = New System.Drawing.Size(100, 50)
        Me.pbLoadingImage.TabIndex = 4
        Me.pbLoadingImage.TabStop = False
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Controls.Add(Me.GroupControlMaintainButtons)
        Me.GroupControlBottom.Controls.Add(Me.GroupControlPrintOrExport)
        Me.GroupControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 556)
        Me.GroupControlBottom.Name = "GroupControlBottom"
        Me.GroupControlBottom.ShowCaption = False
        Me.GroupControlBottom.Size = New System.Drawing.Size(832, 38)
        Me.GroupControlBottom.TabIndex = 23
        Me.GroupControlBottom.Text = "GroupControl1"
        '
        'gvList
        '
        Me.gvList.GridControl = Me.gridList
        Me.gvList.Name = "gvList"
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'gridList
        '
        Me.gridList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridList.EmbeddedNavigator.Buttons.Append.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.gridList.Location = New System.Drawing.Point(0, 52)
        Me.gridList.MainView = Me.gvList
        Me.gridList.Name = "gridList"
        Me.gridList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateEditNoNull})
        Me.gridList.Size = New System.Drawing.Size(832, 504)
        Me.gridList.TabIndex = 21
        Me.gridList.ToolTipController = Me.ToolTipController1
        Me.gridList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvList})
        '
        'PnlDeletedAndMaxRecCount
        '
        Me.PnlDeletedAndMaxRecCount.Controls.Add(Me.TxMaxRecordCount)
        Me.PnlDeletedAndMaxRecCount.Controls.Add(Me.LblMaxRecords)
        Me.PnlDeletedAndMaxRecCount.Controls.Add(Me.CheckEditHideDeleted)
        Me.PnlDeletedAndMaxRecCount.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlDeletedAndMaxRecCount.Location = New System.Drawing.Point(0, 52)
        Me.PnlDeletedAndMaxRecCount.Name = "PnlDeletedAndMaxRecCount"
        Me.PnlDeletedAndMaxRecCount.Size = New System.Drawing.Size(832, 30)
        Me.PnlDeletedAndMaxRecCount.TabIndex = 26
        '
        'BaseDapperListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PnlDeletedAndMaxRecCount)
        Me.Controls.Add(Me.loadingGroup)
        Me.Controls.Add(Me.gridList)
        Me.Controls.Add(Me.GroupControlFilters)
        Me.Controls.Add(Me.GroupControlBottom)
        Me.Controls.Add(Me.BaseListControlRibbonControl)
        Me.Name = "BaseDapperListControl"
        Me.Size = New System.Drawing.Size(832, 594)
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListControlRibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxMaxRecordCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingGroup.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.svgCancelLoading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlDeletedAndMaxRecCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlDeletedAndMaxRecCount.ResumeLayout(False)
        Me.PnlDeletedAndMaxRecCount.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
