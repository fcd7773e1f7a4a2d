Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing
Imports System.Windows.Forms
Partial Class BaseListControl
    Inherits RsBaseControl

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        riDateEditNoNull = New RepositoryItemDateEdit()
        btnExport = New DropDownButton()
        btnEdit = New SimpleButton()
        ToolTipController1 = New ToolTipController(components)
        btnAdd = New SimpleButton()
        btnPrint = New SimpleButton()
        btnPreview = New SimpleButton()
        btnDelete = New SimpleButton()
        BaseListGridPopupMenu = New DevExpress.XtraBars.PopupMenu(components)
        AddRecordMenuItem = New DevExpress.XtraBars.BarButtonItem()
        EditRecordMenuItem = New DevExpress.XtraBars.BarButtonItem()
        DeleteRecordMenuItem = New DevExpress.XtraBars.BarButtonItem()
        barCheckItemHideDeleted = New DevExpress.XtraBars.BarCheckItem()
        barButtonItemReactivateDeleted = New DevExpress.XtraBars.BarButtonItem()
        PrintGridMenuItem = New DevExpress.XtraBars.BarButtonItem()
        PrintPreviewGridMenuItem = New DevExpress.XtraBars.BarButtonItem()
        ExportGridMenuItem = New DevExpress.XtraBars.BarButtonItem()
        RefreshDataMenuItem = New DevExpress.XtraBars.BarButtonItem()
        ResetLayoutMenuItem = New DevExpress.XtraBars.BarButtonItem()
        BaseListControlRibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        PopupMenuExport = New DevExpress.XtraBars.PopupMenu(components)
        GroupControlMaintainButtons = New GroupControl()
        btnSave = New SimpleButton()
        GroupControlPrintOrExport = New GroupControl()
        btnRefresh = New SimpleButton()
        GroupControlFilters = New GroupControl()
        CheckEditHideDeleted = New CheckEdit()
        loadingGroup = New GroupControl()
        ProgressPanel1 = New DevExpress.XtraWaitForm.ProgressPanel()
        btnCancelThreadedLoad = New SimpleButton()
        PanelControl1 = New PanelControl()
        svgCancelLoading = New SvgImageBox()
        pbLoadingImage = New PictureBox()
        GroupControlBottom = New GroupControl()
        gvList = New GridView()
        gridList = New DevExpress.XtraGrid.GridControl()
        CType(riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(BaseListControlRibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupControlMaintainButtons.SuspendLayout()
        CType(GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupControlPrintOrExport.SuspendLayout()
        CType(GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupControlFilters.SuspendLayout()
        CType(CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        loadingGroup.SuspendLayout()
        CType(PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        PanelControl1.SuspendLayout()
        CType(svgCancelLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupControlBottom.SuspendLayout()
        CType(gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(gridList, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' riDateEditNoNull
        ' 
        riDateEditNoNull.AutoHeight = False
        riDateEditNoNull.Buttons.AddRange(New EditorButton() {New EditorButton(ButtonPredefines.Combo)})
        riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New EditorButton() {New EditorButton()})
        riDateEditNoNull.Name = "riDateEditNoNull"
        riDateEditNoNull.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        ' 
        ' btnExport
        ' 
        btnExport.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnExport.Location = New Point(8, 6)
        btnExport.Name = "btnExport"
        btnExport.Size = New Size(76, 22)
        btnExport.TabIndex = 9
        btnExport.Text = "E&xport"
        ' 
        ' btnEdit
        ' 
        btnEdit.ImageOptions.Image = My.Resources.MenuBar_Edit
        btnEdit.Location = New Point(90, 6)
        btnEdit.Name = "btnEdit"
        btnEdit.Size = New Size(81, 22)
        btnEdit.TabIndex = 2
        btnEdit.Text = "&Edit"
        btnEdit.ToolTip = "Edit the current record"
        btnEdit.ToolTipController = ToolTipController1
        btnEdit.ToolTipIconType = ToolTipIconType.Information
        btnEdit.ToolTipTitle = "Edit Record"
        ' 
        ' ToolTipController1
        ' 
        ToolTipController1.Rounded = True
        ToolTipController1.ShowBeak = True
        ToolTipController1.ToolTipLocation = ToolTipLocation.TopLeft
        ' 
        ' btnAdd
        ' 
        btnAdd.ImageOptions.Image = My.Resources.MenuBar_Plus
        btnAdd.Location = New Point(3, 6)
        btnAdd.Name = "btnAdd"
        btnAdd.Size = New Size(81, 22)
        btnAdd.TabIndex = 1
        btnAdd.Text = "&Add"
        btnAdd.ToolTip = "Add new record"
        btnAdd.ToolTipController = ToolTipController1
        btnAdd.ToolTipIconType = ToolTipIconType.Information
        btnAdd.ToolTipTitle = "Add"
        ' 
        ' btnPrint
        ' 
        btnPrint.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnPrint.ImageOptions.Image = My.Resources.MenuBar_Print
        btnPrint.ImageOptions.Location = ImageLocation.MiddleRight
        btnPrint.Location = New Point(131, 6)
        btnPrint.Name = "btnPrint"
        btnPrint.Size = New Size(37, 22)
        btnPrint.TabIndex = 4
        btnPrint.ToolTip = "Prints this list"
        btnPrint.ToolTipController = ToolTipController1
        btnPrint.ToolTipIconType = ToolTipIconType.Information
        btnPrint.ToolTipTitle = "Print"
        ' 
        ' btnPreview
        ' 
        btnPreview.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnPreview.ImageOptions.Image = My.Resources.MenuBar_PrintPreview
        btnPreview.ImageOptions.Location = ImageLocation.MiddleRight
        btnPreview.Location = New Point(174, 6)
        btnPreview.Name = "btnPreview"
        btnPreview.Size = New Size(37, 22)
        btnPreview.TabIndex = 5
        btnPreview.ToolTip = "Show a print preview of this list"
        btnPreview.ToolTipController = ToolTipController1
        btnPreview.ToolTipIconType = ToolTipIconType.Information
        btnPreview.ToolTipTitle = "Preview"
        ' 
        ' btnDelete
        ' 
        btnDelete.ImageOptions.Image = My.Resources.MenuBar_Delete
        btnDelete.Location = New Point(175, 6)
        btnDelete.Name = "btnDelete"
        btnDelete.Size = New Size(81, 22)
        btnDelete.TabIndex = 3
        btnDelete.Text = "&Delete"
        btnDelete.ToolTip = "Delete the current record"
        btnDelete.ToolTipController = ToolTipController1
        btnDelete.ToolTipIconType = ToolTipIconType.Warning
        btnDelete.ToolTipTitle = "Delete"
        ' 
        ' BaseListGridPopupMenu
        ' 
        BaseListGridPopupMenu.ItemLinks.Add(AddRecordMenuItem)
        BaseListGridPopupMenu.ItemLinks.Add(EditRecordMenuItem)
        BaseListGridPopupMenu.ItemLinks.Add(DeleteRecordMenuItem)
        BaseListGridPopupMenu.ItemLinks.Add(barCheckItemHideDeleted)
        BaseListGridPopupMenu.ItemLinks.Add(barButtonItemReactivateDeleted)
        BaseListGridPopupMenu.ItemLinks.Add(PrintGridMenuItem, True)
        BaseListGridPopupMenu.ItemLinks.Add(PrintPreviewGridMenuItem)
        BaseListGridPopupMenu.ItemLinks.Add(ExportGridMenuItem, True)
        BaseListGridPopupMenu.ItemLinks.Add(RefreshDataMenuItem)
        BaseListGridPopupMenu.ItemLinks.Add(ResetLayoutMenuItem, True)
        BaseListGridPopupMenu.Name = "BaseListGridPopupMenu"
        BaseListGridPopupMenu.Ribbon = BaseListControlRibbonControl
        ' 
        ' AddRecordMenuItem
        ' 
        AddRecordMenuItem.Caption = "Add"
        AddRecordMenuItem.Id = 6
        AddRecordMenuItem.ImageOptions.Image = My.Resources.MenuBar_Plus
        AddRecordMenuItem.Name = "AddRecordMenuItem"
        ' 
        ' EditRecordMenuItem
        ' 
        EditRecordMenuItem.Caption = "Edit"
        EditRecordMenuItem.Id = 7
        EditRecordMenuItem.ImageOptions.Image = My.Resources.MenuBar_Edit
        EditRecordMenuItem.Name = "EditRecordMenuItem"
        ' 
        ' DeleteRecordMenuItem
        ' 
        DeleteRecordMenuItem.Caption = "Delete"
        DeleteRecordMenuItem.Id = 8
        DeleteRecordMenuItem.ImageOptions.Image = My.Resources.MenuBar_Delete
        DeleteRecordMenuItem.Name = "DeleteRecordMenuItem"
        ' 
        ' barCheckItemHideDeleted
        ' 
        barCheckItemHideDeleted.BindableChecked = True
        barCheckItemHideDeleted.Caption = "Hide Deleted"
        barCheckItemHideDeleted.Checked = True
        barCheckItemHideDeleted.Id = 16
        barCheckItemHideDeleted.Name = "barCheckItemHideDeleted"
        barCheckItemHideDeleted.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        ' 
        ' barButtonItemReactivateDeleted
        ' 
        barButtonItemReactivateDeleted.Caption = "Reactivate Deleted Item"
        barButtonItemReactivateDeleted.Id = 17
        barButtonItemReactivateDeleted.Name = "barButtonItemReactivateDeleted"
        barButtonItemReactivateDeleted.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        ' 
        ' PrintGridMenuItem
        ' 
        PrintGridMenuItem.Caption = "Print"
        PrintGridMenuItem.Id = 9
        PrintGridMenuItem.ImageOptions.Image = My.Resources.MenuBar_Print
        PrintGridMenuItem.Name = "PrintGridMenuItem"
        ' 
        ' PrintPreviewGridMenuItem
        ' 
        PrintPreviewGridMenuItem.Caption = "Print Preview"
        PrintPreviewGridMenuItem.Id = 10
        PrintPreviewGridMenuItem.ImageOptions.Image = My.Resources.MenuBar_PrintPreview
        PrintPreviewGridMenuItem.Name = "PrintPreviewGridMenuItem"
        ' 
        ' ExportGridMenuItem
        ' 
        ExportGridMenuItem.Caption = "Export..."
        ExportGridMenuItem.Id = 11
        ExportGridMenuItem.ImageOptions.Image = My.Resources.MenuBar_SaveTo
        ExportGridMenuItem.Name = "ExportGridMenuItem"
        ' 
        ' RefreshDataMenuItem
        ' 
        RefreshDataMenuItem.Caption = "Refresh"
        RefreshDataMenuItem.Id = 12
        RefreshDataMenuItem.ImageOptions.Image = My.Resources.MenuBar_Refresh
        RefreshDataMenuItem.Name = "RefreshDataMenuItem"
        ' 
        ' ResetLayoutMenuItem
        ' 
        ResetLayoutMenuItem.Caption = "Reset Layout"
        ResetLayoutMenuItem.Id = 14
        ResetLayoutMenuItem.ImageOptions.Image = My.Resources.Editor_Clear
        ResetLayoutMenuItem.Name = "ResetLayoutMenuItem"
        ' 
        ' BaseListControlRibbonControl
        ' 
        BaseListControlRibbonControl.AllowKeyTips = False
        BaseListControlRibbonControl.AllowMdiChildButtons = False
        BaseListControlRibbonControl.AllowMinimizeRibbon = False
        BaseListControlRibbonControl.ExpandCollapseItem.Id = 0
        BaseListControlRibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {BaseListControlRibbonControl.ExpandCollapseItem, BaseListControlRibbonControl.SearchEditItem, AddRecordMenuItem, EditRecordMenuItem, DeleteRecordMenuItem, barCheckItemHideDeleted, barButtonItemReactivateDeleted, PrintGridMenuItem, PrintPreviewGridMenuItem, ExportGridMenuItem, RefreshDataMenuItem, ResetLayoutMenuItem})
        BaseListControlRibbonControl.Location = New Point(0, 0)
        BaseListControlRibbonControl.MaxItemId = 1
        BaseListControlRibbonControl.Name = "BaseListControlRibbonControl"
        BaseListControlRibbonControl.OptionsPageCategories.ShowCaptions = False
        BaseListControlRibbonControl.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.False
        BaseListControlRibbonControl.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Show
        BaseListControlRibbonControl.ShowQatLocationSelector = False
        BaseListControlRibbonControl.ShowToolbarCustomizeItem = False
        BaseListControlRibbonControl.Size = New Size(654, 0)
        BaseListControlRibbonControl.Toolbar.ShowCustomizeItem = False
        BaseListControlRibbonControl.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Hidden
        ' 
        ' BarButtonItem3
        ' 
        BarButtonItem3.Caption = "Edit"
        BarButtonItem3.Id = 2
        BarButtonItem3.Name = "BarButtonItem3"
        ' 
        ' BarButtonItem4
        ' 
        BarButtonItem4.Caption = "Delete"
        BarButtonItem4.Id = 3
        BarButtonItem4.Name = "BarButtonItem4"
        ' 
        ' BarButtonItem1
        ' 
        BarButtonItem1.Caption = "Filter By This Value"
        BarButtonItem1.Id = 0
        BarButtonItem1.Name = "BarButtonItem1"
        ' 
        ' BarButtonItem2
        ' 
        BarButtonItem2.Caption = "Filter Excluding This Value"
        BarButtonItem2.Id = 1
        BarButtonItem2.Name = "BarButtonItem2"
        ' 
        ' PopupMenuExport
        ' 
        PopupMenuExport.Name = "PopupMenuExport"
        PopupMenuExport.Ribbon = BaseListControlRibbonControl
        ' 
        ' GroupControlMaintainButtons
        ' 
        GroupControlMaintainButtons.BorderStyle = BorderStyles.NoBorder
        GroupControlMaintainButtons.CaptionLocation = Locations.Right
        GroupControlMaintainButtons.Controls.Add(btnDelete)
        GroupControlMaintainButtons.Controls.Add(btnEdit)
        GroupControlMaintainButtons.Controls.Add(btnAdd)
        GroupControlMaintainButtons.Controls.Add(btnSave)
        GroupControlMaintainButtons.Dock = DockStyle.Fill
        GroupControlMaintainButtons.Location = New Point(2, 2)
        GroupControlMaintainButtons.Name = "GroupControlMaintainButtons"
        GroupControlMaintainButtons.ShowCaption = False
        GroupControlMaintainButtons.Size = New Size(614, 34)
        GroupControlMaintainButtons.TabIndex = 1
        GroupControlMaintainButtons.Text = "LayoutControlGroup2"
        ' 
        ' btnSave
        ' 
        btnSave.ImageOptions.Image = My.Resources.MenuBar_Save
        btnSave.Location = New Point(262, 6)
        btnSave.Name = "btnSave"
        btnSave.Size = New Size(81, 22)
        btnSave.TabIndex = 10
        btnSave.Text = "&Save"
        ' 
        ' GroupControlPrintOrExport
        ' 
        GroupControlPrintOrExport.BorderStyle = BorderStyles.NoBorder
        GroupControlPrintOrExport.CaptionLocation = Locations.Right
        GroupControlPrintOrExport.Controls.Add(btnExport)
        GroupControlPrintOrExport.Controls.Add(btnRefresh)
        GroupControlPrintOrExport.Controls.Add(btnPrint)
        GroupControlPrintOrExport.Controls.Add(btnPreview)
        GroupControlPrintOrExport.Dock = DockStyle.Right
        GroupControlPrintOrExport.Location = New Point(616, 2)
        GroupControlPrintOrExport.Name = "GroupControlPrintOrExport"
        GroupControlPrintOrExport.ShowCaption = False
        GroupControlPrintOrExport.Size = New Size(214, 34)
        GroupControlPrintOrExport.TabIndex = 2
        GroupControlPrintOrExport.Text = "LayoutControlGroup3"
        ' 
        ' btnRefresh
        ' 
        btnRefresh.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnRefresh.ImageOptions.Image = My.Resources.MenuBar_Refresh
        btnRefresh.ImageOptions.Location = ImageLocation.MiddleRight
        btnRefresh.Location = New Point(90, 6)
        btnRefresh.Name = "btnRefresh"
        btnRefresh.Size = New Size(37, 22)
        btnRefresh.TabIndex = 8
        btnRefresh.ToolTip = "Refresh List"
        btnRefresh.ToolTipController = ToolTipController1
        btnRefresh.ToolTipIconType = ToolTipIconType.Information
        btnRefresh.ToolTipTitle = "Refresh"
        ' 
        ' GroupControlFilters
        ' 
        GroupControlFilters.CaptionImageOptions.Image = My.Resources.bullet_arrow_up
        GroupControlFilters.CaptionLocation = Locations.Right
        GroupControlFilters.Controls.Add(CheckEditHideDeleted)
        GroupControlFilters.Dock = DockStyle.Top
        GroupControlFilters.Location = New Point(0, 0)
        GroupControlFilters.Name = "GroupControlFilters"
        GroupControlFilters.Size = New Size(832, 56)
        GroupControlFilters.TabIndex = 22
        GroupControlFilters.Text = "List Filters"
        ' 
        ' CheckEditHideDeleted
        ' 
        CheckEditHideDeleted.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        CheckEditHideDeleted.EditValue = True
        CheckEditHideDeleted.Location = New Point(736, 3)
        CheckEditHideDeleted.Name = "CheckEditHideDeleted"
        CheckEditHideDeleted.Properties.Caption = "Hide Deleted"
        CheckEditHideDeleted.Size = New Size(93, 20)
        CheckEditHideDeleted.TabIndex = 11
        ' 
        ' loadingGroup
        ' 
        loadingGroup.Anchor = AnchorStyles.None
        loadingGroup.AppearanceCaption.Font = New Font("Tahoma", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        loadingGroup.AppearanceCaption.Options.UseFont = True
        loadingGroup.BorderStyle = BorderStyles.Simple
        loadingGroup.Controls.Add(ProgressPanel1)
        loadingGroup.Controls.Add(btnCancelThreadedLoad)
        loadingGroup.Controls.Add(PanelControl1)
        loadingGroup.Controls.Add(pbLoadingImage)
        loadingGroup.GroupStyle = GroupStyle.Light
        loadingGroup.Location = New Point(258, 224)
        loadingGroup.Name = "loadingGroup"
        loadingGroup.ShowCaption = False
        loadingGroup.Size = New Size(197, 84)
        loadingGroup.TabIndex = 24
        loadingGroup.Text = "Loading, Please wait..."
        loadingGroup.Visible = False
        ' 
        ' ProgressPanel1
        ' 
        ProgressPanel1.AnimationToTextDistance = 16
        ProgressPanel1.Appearance.BackColor = Color.Transparent
        ProgressPanel1.Appearance.Options.UseBackColor = True
        ProgressPanel1.Dock = DockStyle.Fill
        ProgressPanel1.Location = New Point(2, 20)
        ProgressPanel1.Name = "ProgressPanel1"
        ProgressPanel1.Padding = New System.Windows.Forms.Padding(16, 0, 16, 18)
        ProgressPanel1.Size = New Size(193, 62)
        ProgressPanel1.TabIndex = 2
        ProgressPanel1.Text = "ProgressPanel1"
        ' 
        ' btnCancelThreadedLoad
        ' 
        btnCancelThreadedLoad.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnCancelThreadedLoad.Location = New Point(117, 56)
        btnCancelThreadedLoad.Name = "btnCancelThreadedLoad"
        btnCancelThreadedLoad.Size = New Size(75, 23)
        btnCancelThreadedLoad.TabIndex = 1
        btnCancelThreadedLoad.Text = "Cancel"
        ' 
        ' PanelControl1
        ' 
        PanelControl1.BorderStyle = BorderStyles.NoBorder
        PanelControl1.Controls.Add(svgCancelLoading)
        PanelControl1.Dock = DockStyle.Top
        PanelControl1.Location = New Point(2, 2)
        PanelControl1.Name = "PanelControl1"
        PanelControl1.Size = New Size(193, 18)
        PanelControl1.TabIndex = 3
        ' 
        ' svgCancelLoading
        ' 
        svgCancelLoading.Cursor = Cursors.Hand
        svgCancelLoading.Dock = DockStyle.Right
        svgCancelLoading.Location = New Point(175, 0)
        svgCancelLoading.Name = "svgCancelLoading"
        svgCancelLoading.Size = New Size(18, 18)
        svgCancelLoading.SizeMode = DevExpress.XtraEditors.SvgImageSizeMode.Zoom
        svgCancelLoading.SvgImage = My.Resources.close
        svgCancelLoading.TabIndex = 0
        svgCancelLoading.Text = "SvgImageBox1"
        ' 
        ' pbLoadingImage
        ' 
        pbLoadingImage.Location = New Point(76, 20)
        pbLoadingImage.Name = "pbLoadingImage"
        pbLoadingImage.Size = New Size(100, 50)
        pbLoadingImage.TabIndex = 4
        pbLoadingImage.TabStop = False
        ' 
        ' GroupControlBottom
        ' 
        GroupControlBottom.Controls.Add(GroupControlMaintainButtons)
        GroupControlBottom.Controls.Add(GroupControlPrintOrExport)
        GroupControlBottom.Dock = DockStyle.Bottom
        GroupControlBottom.Location = New Point(0, 556)
        GroupControlBottom.Name = "GroupControlBottom"
        GroupControlBottom.ShowCaption = False
        GroupControlBottom.Size = New Size(832, 38)
        GroupControlBottom.TabIndex = 23
        GroupControlBottom.Text = "GroupControl1"
        ' 
        ' gvList
        ' 
        gvList.GridControl = gridList
        gvList.Name = "gvList"
        gvList.OptionsBehavior.Editable = False
        gvList.OptionsView.ShowAutoFilterRow = True
        ' 
        ' gridList
        ' 
        gridList.Dock = DockStyle.Fill
        gridList.EmbeddedNavigator.Buttons.Append.Visible = False
        gridList.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        gridList.EmbeddedNavigator.Buttons.Edit.Visible = False
        gridList.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        gridList.EmbeddedNavigator.Buttons.Remove.Visible = False
        gridList.Location = New Point(0, 56)
        gridList.MainView = gvList
        gridList.Name = "gridList"
        gridList.RepositoryItems.AddRange(New RepositoryItem() {riDateEditNoNull})
        gridList.Size = New Size(832, 500)
        gridList.TabIndex = 21
        gridList.ToolTipController = ToolTipController1
        gridList.ViewCollection.AddRange(New BaseView() {gvList})
        ' 
        ' BaseListControl
        ' 
        Appearance.BackColor = SystemColors.Control
        Appearance.Options.UseBackColor = True
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(loadingGroup)
        Controls.Add(gridList)
        Controls.Add(GroupControlFilters)
        Controls.Add(GroupControlBottom)
        Controls.Add(BaseListControlRibbonControl)
        Name = "BaseListControl"
        Size = New Size(832, 594)
        CType(riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(BaseListControlRibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        GroupControlMaintainButtons.ResumeLayout(False)
        CType(GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        GroupControlPrintOrExport.ResumeLayout(False)
        CType(GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        GroupControlFilters.ResumeLayout(False)
        CType(CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        loadingGroup.ResumeLayout(False)
        CType(PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        PanelControl1.ResumeLayout(False)
        CType(svgCancelLoading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        GroupControlBottom.ResumeLayout(False)
        CType(gvList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(gridList, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
