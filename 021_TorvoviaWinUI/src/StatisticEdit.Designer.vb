Imports System.ComponentModel
Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatisticEdit
    Inherits BaseForms.BaseEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatisticEdit))
        Me.TxtTitle = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtTitleCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtDescription = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtDescriptionCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtVersion = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtVersionCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LblTxtStatisticTypeCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtQuery = New DevExpress.XtraEditors.MemoEdit()
        Me.CmbDrillDownStatisticId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbDrillDownStatisticIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.lkpType = New DevExpress.XtraEditors.LookUpEdit()
        Me.SpnEdtExpiresAfterNMinutes = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.XtraTabPageResult = New DevExpress.XtraTab.XtraTabPage()
        Me.GridControlResults = New DevExpress.XtraGrid.GridControl()
        Me.GridViewResults = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MemoEditFullQuery = New DevExpress.XtraEditors.MemoEdit()
        Me.XtraTabPageStatisticFilters = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControlFiltering = New DevExpress.XtraEditors.PanelControl()
        Me.StatisticFilterListControl1 = New StatisticFilterListControl()
        Me.XtraTabPageStatisticBaseFilters = New DevExpress.XtraTab.XtraTabPage()
        Me.StatisticBaseFilterListControl1 = New StatisticBaseFilterListControl()
        Me.XtraTabPageWhereSQL = New DevExpress.XtraTab.XtraTabPage()
        Me.MEdtWhereCondition = New DevExpress.XtraEditors.MemoEdit()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtVersion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbDrillDownStatisticId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpnEdtExpiresAfterNMinutes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageResult.SuspendLayout()
        CType(Me.GridControlResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEditFullQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageStatisticFilters.SuspendLayout()
        CType(Me.PanelControlFiltering, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlFiltering.SuspendLayout()
        CType(Me.StatisticFilterListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageStatisticBaseFilters.SuspendLayout()
        CType(Me.StatisticBaseFilterListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageWhereSQL.SuspendLayout()
        CType(Me.MEdtWhereCondition.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 450)
        Me.PanelControlButtons.Size = New System.Drawing.Size(940, 35)
        Me.PanelControlButtons.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(858, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(779, 7)
        '
        'ControlNavigator1
        '
        Me.ControlNavigator1.Buttons.Append.Visible = False
        Me.ControlNavigator1.Buttons.CancelEdit.Visible = False
        Me.ControlNavigator1.Buttons.Edit.Visible = False
        Me.ControlNavigator1.Buttons.EndEdit.Visible = False
        Me.ControlNavigator1.Buttons.NextPage.Visible = False
        Me.ControlNavigator1.Buttons.PrevPage.Visible = False
        Me.ControlNavigator1.Buttons.Remove.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(854, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(775, 7)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(700, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 90)
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(940, 360)
        Me.XtraTabCtrlBase.TabIndex = 14
        Me.XtraTabCtrlBase.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageWhereSQL, Me.XtraTabPageStatisticBaseFilters, Me.XtraTabPageStatisticFilters, Me.XtraTabPageResult})
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPageResult, 0)
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPageStatisticFilters, 0)
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPageStatisticBaseFilters, 0)
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPageWhereSQL, 0)
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPage1, 0)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Controls.Add(Me.MEdtQuery)
        Me.XtraTabPage1.Size = New System.Drawing.Size(938, 335)
        Me.XtraTabPage1.Text = "Query"
        '
        'TxtTitle
        '
        Me.TxtTitle.Location = New System.Drawing.Point(146, 12)
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.Properties.MaxLength = 100
        Me.TxtTitle.Size = New System.Drawing.Size(304, 20)
        Me.TxtTitle.TabIndex = 1
        '
        'LblTxtTitleCaption
        '
        Me.LblTxtTitleCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtTitleCaption.Name = "LblTxtTitleCaption"
        Me.LblTxtTitleCaption.Size = New System.Drawing.Size(20, 13)
        Me.LblTxtTitleCaption.TabIndex = 0
        Me.LblTxtTitleCaption.Text = "&Title"
        '
        'TxtDescription
        '
        Me.TxtDescription.Location = New System.Drawing.Point(146, 38)
        Me.TxtDescription.Name = "TxtDescription"
        Me.TxtDescription.Properties.MaxLength = 100
        Me.TxtDescription.Size = New System.Drawing.Size(304, 20)
        Me.TxtDescription.TabIndex = 5
        '
        'LblTxtDescriptionCaption
        '
        Me.LblTxtDescriptionCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblTxtDescriptionCaption.Name = "LblTxtDescriptionCaption"
        Me.LblTxtDescriptionCaption.Size = New System.Drawing.Size(53, 13)
        Me.LblTxtDescriptionCaption.TabIndex = 4
        Me.LblTxtDescriptionCaption.Text = "&Description"
        '
        'TxtVersion
        '
        Me.TxtVersion.Location = New System.Drawing.Point(624, 12)
        Me.TxtVersion.Name = "TxtVersion"
        Me.TxtVersion.Properties.MaxLength = 10
        Me.TxtVersion.Size = New System.Drawing.Size(114, 20)
        Me.TxtVersion.TabIndex = 3
        '
        'LblTxtVersionCaption
        '
        Me.LblTxtVersionCaption.Location = New System.Drawing.Point(503, 12)
        Me.LblTxtVersionCaption.Name = "LblTxtVersionCaption"
        Me.LblTxtVersionCaption.Size = New System.Drawing.Size(35, 13)
        Me.LblTxtVersionCaption.TabIndex = 2
        Me.LblTxtVersionCaption.Text = "&Version"
        '
        'LblTxtStatisticTypeCaption
        '
        Me.LblTxtStatisticTypeCaption.Location = New System.Drawing.Point(16, 67)
        Me.LblTxtStatisticTypeCaption.Name = "LblTxtStatisticTypeCaption"
        Me.LblTxtStatisticTypeCaption.Size = New System.Drawing.Size(24, 13)
        Me.LblTxtStatisticTypeCaption.TabIndex = 8
        Me.LblTxtStatisticTypeCaption.Text = "T&ype"
        '
        'MEdtQuery
        '
        Me.MEdtQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MEdtQuery.Location = New System.Drawing.Point(0, 0)
        Me.MEdtQuery.Name = "MEdtQuery"
        Me.MEdtQuery.Size = New System.Drawing.Size(938, 335)
        Me.MEdtQuery.TabIndex = 12
        '
        'CmbDrillDownStatisticId
        '
        Me.CmbDrillDownStatisticId.Location = New System.Drawing.Point(624, 38)
        Me.CmbDrillDownStatisticId.Name = "CmbDrillDownStatisticId"
        Me.CmbDrillDownStatisticId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbDrillDownStatisticId.Properties.NullText = ""
        Me.CmbDrillDownStatisticId.Size = New System.Drawing.Size(304, 20)
        Me.CmbDrillDownStatisticId.TabIndex = 7
        '
        'LblCmbDrillDownStatisticIdCaption
        '
        Me.LblCmbDrillDownStatisticIdCaption.Location = New System.Drawing.Point(503, 41)
        Me.LblCmbDrillDownStatisticIdCaption.Name = "LblCmbDrillDownStatisticIdCaption"
        Me.LblCmbDrillDownStatisticIdCaption.Size = New System.Drawing.Size(47, 13)
        Me.LblCmbDrillDownStatisticIdCaption.TabIndex = 6
        Me.LblCmbDrillDownStatisticIdCaption.Text = "D&rill Down"
        '
        'lkpType
        '
        Me.lkpType.Location = New System.Drawing.Point(146, 64)
        Me.lkpType.Name = "lkpType"
        Me.lkpType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lkpType.Properties.NullText = ""
        Me.lkpType.Size = New System.Drawing.Size(114, 20)
        Me.lkpType.TabIndex = 9
        '
        'SpnEdtExpiresAfterNMinutes
        '
        Me.SpnEdtExpiresAfterNMinutes.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SpnEdtExpiresAfterNMinutes.Location = New System.Drawing.Point(624, 64)
        Me.SpnEdtExpiresAfterNMinutes.Name = "SpnEdtExpiresAfterNMinutes"
        Me.SpnEdtExpiresAfterNMinutes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SpnEdtExpiresAfterNMinutes.Properties.MaxValue = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.SpnEdtExpiresAfterNMinutes.Size = New System.Drawing.Size(54, 20)
        Me.SpnEdtExpiresAfterNMinutes.TabIndex = 11
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(503, 67)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(115, 13)
        Me.LabelControl2.TabIndex = 10
        Me.LabelControl2.Text = "Service refreshes every"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(684, 67)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(37, 13)
        Me.LabelControl3.TabIndex = 12
        Me.LabelControl3.Text = "minutes"
        '
        'XtraTabPageResult
        '
        Me.XtraTabPageResult.Controls.Add(Me.GridControlResults)
        Me.XtraTabPageResult.Controls.Add(Me.MemoEditFullQuery)
        Me.XtraTabPageResult.Name = "XtraTabPageResult"
        Me.XtraTabPageResult.Size = New System.Drawing.Size(499, 335)
        Me.XtraTabPageResult.Text = "Data Result"
        '
        'GridControlResults
        '
        Me.GridControlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControlResults.Location = New System.Drawing.Point(0, 96)
        Me.GridControlResults.MainView = Me.GridViewResults
        Me.GridControlResults.Name = "GridControlResults"
        Me.GridControlResults.Size = New System.Drawing.Size(499, 239)
        Me.GridControlResults.TabIndex = 5
        Me.GridControlResults.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewResults})
        '
        'GridViewResults
        '
        Me.GridViewResults.GridControl = Me.GridControlResults
        Me.GridViewResults.Name = "GridViewResults"
        Me.GridViewResults.OptionsView.ShowAutoFilterRow = True
        '
        'MemoEditFullQuery
        '
        Me.MemoEditFullQuery.Dock = System.Windows.Forms.DockStyle.Top
        Me.MemoEditFullQuery.Location = New System.Drawing.Point(0, 0)
        Me.MemoEditFullQuery.Name = "MemoEditFullQuery"
        Me.MemoEditFullQuery.Size = New System.Drawing.Size(499, 96)
        Me.MemoEditFullQuery.TabIndex = 6
        '
        'XtraTabPageStatisticFilters
        '
        Me.XtraTabPageStatisticFilters.Controls.Add(Me.PanelControlFiltering)
        Me.XtraTabPageStatisticFilters.Name = "XtraTabPageStatisticFilters"
        Me.XtraTabPageStatisticFilters.Size = New System.Drawing.Size(499, 335)
        Me.XtraTabPageStatisticFilters.Text = "Filters"
        '
        'PanelControlFiltering
        '
        Me.PanelControlFiltering.Controls.Add(Me.StatisticFilterListControl1)
        Me.PanelControlFiltering.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlFiltering.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlFiltering.Name = "PanelControlFiltering"
        Me.PanelControlFiltering.Size = New System.Drawing.Size(499, 335)
        Me.PanelControlFiltering.TabIndex = 0
        '
        'StatisticFilterListControl1
        '
        Me.StatisticFilterListControl1.AfterSortFocusFirstRow = True
        Me.StatisticFilterListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatisticFilterListControl1.EnableAutoDataLoading = True
        Me.StatisticFilterListControl1.FilterGroupText = "List Filters"
        Me.StatisticFilterListControl1.GridEditable = False
        Me.StatisticFilterListControl1.GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.StatisticFilterListControl1.GridLayoutKey = Nothing
        Me.StatisticFilterListControl1.GridUpdateInProgress = False
        Me.StatisticFilterListControl1.IgnoreObjectEvents = False
        Me.StatisticFilterListControl1.KeyFieldName = ""
        Me.StatisticFilterListControl1.LayoutRegistryKey = Nothing
        Me.StatisticFilterListControl1.LoadingImage = CType(resources.GetObject("StatisticFilterListControl1.LoadingImage"), System.Drawing.Image)
        Me.StatisticFilterListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.StatisticFilterListControl1.Location = New System.Drawing.Point(2, 2)
        Me.StatisticFilterListControl1.Name = "StatisticFilterListControl1"
        Me.StatisticFilterListControl1.NewRowOnTop = False
        Me.StatisticFilterListControl1.ObjectChangedEventProcessing = False
        Me.StatisticFilterListControl1.PreserveGridLayoutOnRefresh = True
        Me.StatisticFilterListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.StatisticFilterListControl1.ShowAutoFilterRow = False
        Me.StatisticFilterListControl1.ShowFilters = False
        Me.StatisticFilterListControl1.ShowGroupByBox = False
        Me.StatisticFilterListControl1.Size = New System.Drawing.Size(495, 331)
        Me.StatisticFilterListControl1.TabIndex = 1
        Me.StatisticFilterListControl1.ToolTip = Nothing
        Me.StatisticFilterListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.StatisticFilterListControl1.ToolTipTitle = Nothing
        Me.StatisticFilterListControl1.UpdateMethod = BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'XtraTabPageStatisticBaseFilters
        '
        Me.XtraTabPageStatisticBaseFilters.Controls.Add(Me.StatisticBaseFilterListControl1)
        Me.XtraTabPageStatisticBaseFilters.Name = "XtraTabPageStatisticBaseFilters"
        Me.XtraTabPageStatisticBaseFilters.Size = New System.Drawing.Size(499, 335)
        Me.XtraTabPageStatisticBaseFilters.Text = "Base Filters"
        '
        'StatisticBaseFilterListControl1
        '
        Me.StatisticBaseFilterListControl1.AfterSortFocusFirstRow = True
        Me.StatisticBaseFilterListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatisticBaseFilterListControl1.EnableAutoDataLoading = True
        Me.StatisticBaseFilterListControl1.FilterGroupText = "List Filters"
        Me.StatisticBaseFilterListControl1.GridEditable = False
        Me.StatisticBaseFilterListControl1.GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.StatisticBaseFilterListControl1.GridLayoutKey = Nothing
        Me.StatisticBaseFilterListControl1.GridUpdateInProgress = False
        Me.StatisticBaseFilterListControl1.IgnoreObjectEvents = False
        Me.StatisticBaseFilterListControl1.KeyFieldName = ""
        Me.StatisticBaseFilterListControl1.LayoutRegistryKey = Nothing
        Me.StatisticBaseFilterListControl1.LoadingImage = CType(resources.GetObject("StatisticBaseFilterListControl1.LoadingImage"), System.Drawing.Image)
        Me.StatisticBaseFilterListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.StatisticBaseFilterListControl1.Location = New System.Drawing.Point(0, 0)
        Me.StatisticBaseFilterListControl1.Name = "StatisticBaseFilterListControl1"
        Me.StatisticBaseFilterListControl1.NewRowOnTop = False
        Me.StatisticBaseFilterListControl1.ObjectChangedEventProcessing = False
        Me.StatisticBaseFilterListControl1.PreserveGridLayoutOnRefresh = True
        Me.StatisticBaseFilterListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.StatisticBaseFilterListControl1.ShowAutoFilterRow = False
        Me.StatisticBaseFilterListControl1.ShowFilters = False
        Me.StatisticBaseFilterListControl1.ShowGroupByBox = False
        Me.StatisticBaseFilterListControl1.Size = New System.Drawing.Size(499, 335)
        Me.StatisticBaseFilterListControl1.TabIndex = 1
        Me.StatisticBaseFilterListControl1.ToolTip = Nothing
        Me.StatisticBaseFilterListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.StatisticBaseFilterListControl1.ToolTipTitle = Nothing
        Me.StatisticBaseFilterListControl1.UpdateMethod = BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'XtraTabPageWhereSQL
        '
        Me.XtraTabPageWhereSQL.Controls.Add(Me.MEdtWhereCondition)
        Me.XtraTabPageWhereSQL.Name = "XtraTabPageWhereSQL"
        Me.XtraTabPageWhereSQL.Size = New System.Drawing.Size(499, 335)
        Me.XtraTabPageWhereSQL.Text = "Where SQL"
        '
        'MEdtWhereCondition
        '
        Me.MEdtWhereCondition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MEdtWhereCondition.Location = New System.Drawing.Point(0, 0)
        Me.MEdtWhereCondition.Name = "MEdtWhereCondition"
        Me.MEdtWhereCondition.Size = New System.Drawing.Size(499, 335)
        Me.MEdtWhereCondition.TabIndex = 13
        '
        'StatisticEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(940, 485)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.SpnEdtExpiresAfterNMinutes)
        Me.Controls.Add(Me.TxtTitle)
        Me.Controls.Add(Me.LblTxtTitleCaption)
        Me.Controls.Add(Me.lkpType)
        Me.Controls.Add(Me.TxtDescription)
        Me.Controls.Add(Me.LblTxtDescriptionCaption)
        Me.Controls.Add(Me.TxtVersion)
        Me.Controls.Add(Me.LblTxtVersionCaption)
        Me.Controls.Add(Me.LblTxtStatisticTypeCaption)
        Me.Controls.Add(Me.CmbDrillDownStatisticId)
        Me.Controls.Add(Me.LblCmbDrillDownStatisticIdCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.IconOptions.Icon = CType(resources.GetObject("StatisticEdit.IconOptions.Icon"), System.Drawing.Icon)
        Me.Name = "StatisticEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statistic - Edit"
        Me.Controls.SetChildIndex(Me.LblCmbDrillDownStatisticIdCaption, 0)
        Me.Controls.SetChildIndex(Me.CmbDrillDownStatisticId, 0)
        Me.Controls.SetChildIndex(Me.LblTxtStatisticTypeCaption, 0)
        Me.Controls.SetChildIndex(Me.LblTxtVersionCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtVersion, 0)
        Me.Controls.SetChildIndex(Me.LblTxtDescriptionCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtDescription, 0)
        Me.Controls.SetChildIndex(Me.lkpType, 0)
        Me.Controls.SetChildIndex(Me.LblTxtTitleCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtTitle, 0)
        Me.Controls.SetChildIndex(Me.SpnEdtExpiresAfterNMinutes, 0)
        Me.Controls.SetChildIndex(Me.LabelControl2, 0)
        Me.Controls.SetChildIndex(Me.LabelControl3, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtVersion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbDrillDownStatisticId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpnEdtExpiresAfterNMinutes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageResult.ResumeLayout(False)
        CType(Me.GridControlResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEditFullQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageStatisticFilters.ResumeLayout(False)
        CType(Me.PanelControlFiltering, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlFiltering.ResumeLayout(False)
        CType(Me.StatisticFilterListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageStatisticBaseFilters.ResumeLayout(False)
        CType(Me.StatisticBaseFilterListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageWhereSQL.ResumeLayout(False)
        CType(Me.MEdtWhereCondition.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtTitleCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtTitle As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtDescriptionCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtDescription As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtVersionCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtVersion As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtStatisticTypeCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtQuery As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblCmbDrillDownStatisticIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbDrillDownStatisticId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lkpType As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents SpnEdtExpiresAfterNMinutes As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents XtraTabPageResult As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GridControlResults As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewResults As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents XtraTabPageStatisticFilters As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControlFiltering As PanelControl
    Friend WithEvents StatisticFilterListControl1 As StatisticFilterListControl
    Friend WithEvents XtraTabPageStatisticBaseFilters As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents StatisticBaseFilterListControl1 As StatisticBaseFilterListControl
    Friend WithEvents XtraTabPageWhereSQL As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents MEdtWhereCondition As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents MemoEditFullQuery As DevExpress.XtraEditors.MemoEdit

End Class
