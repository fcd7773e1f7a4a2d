<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PivotReportingTemplateEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PivotReportingTemplateEdit))
        Me.TxtTitle = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtTitleCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtSqlQueryString = New Torvovia.WinUI.RsMemoEditWithTokens()
        Me.LblMEdtSqlQueryStringCaption = New DevExpress.XtraEditors.LabelControl()
        Me.ChkIsCustomQuery = New DevExpress.XtraEditors.CheckEdit()
        Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.BtnLoadData = New DevExpress.XtraEditors.SimpleButton()
        Me.LayoutButtons = New DevExpress.XtraLayout.LayoutControl()
        Me.BtnUpdateAllUsersLayouts = New DevExpress.XtraEditors.SimpleButton()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.ReportTemplateControl = New Torvovia.WinUI.ReportTemplateDisplayControl()
        Me.BtnUserView = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnExecuteNewQuery = New DevExpress.XtraEditors.SimpleButton()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LcUsersView = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LcLoadData = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LcResetLayout = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LcResetLayouts = New DevExpress.XtraLayout.LayoutControlItem()
        Me.CmbDisplayTypeId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.PnlSqlQueryString = New DevExpress.XtraEditors.PanelControl()
        Me.PnlSqlQueryStringLeft = New DevExpress.XtraEditors.PanelControl()
        Me.PnlConnection = New DevExpress.XtraEditors.PanelControl()
        Me.SqlConnAlternativeConnectionString = New Torvovia.WinUI.RsConnectionStringControl()
        Me.ChkUseCurrentConnection = New DevExpress.XtraEditors.CheckEdit()
        Me.PnlTableOrView = New DevExpress.XtraEditors.PanelControl()
        Me.LblrsSqlTableListTableOrViewNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.rsSqlTableListTableOrViewName = New Torvovia.WinUI.rsSqlTableListControl()
        Me.LblFieldNameHint = New DevExpress.XtraEditors.LabelControl()
        Me.CmbMasterTemplateId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.CmbPivotReportingTemplateGroupId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.ChkUseLinqDataSource = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsCustomQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutButtons.SuspendLayout()
        CType(Me.ReportTemplateControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcUsersView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcLoadData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcResetLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcResetLayouts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbDisplayTypeId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.PnlSqlQueryString, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlSqlQueryString.SuspendLayout()
        CType(Me.PnlSqlQueryStringLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlSqlQueryStringLeft.SuspendLayout()
        CType(Me.PnlConnection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlConnection.SuspendLayout()
        CType(Me.SqlConnAlternativeConnectionString, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkUseCurrentConnection.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlTableOrView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlTableOrView.SuspendLayout()
        CType(Me.rsSqlTableListTableOrViewName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbMasterTemplateId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbPivotReportingTemplateGroupId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkUseLinqDataSource.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 624)
        Me.PanelControlButtons.Size = New System.Drawing.Size(1019, 35)
        Me.PanelControlButtons.TabIndex = 13
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(937, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(858, 7)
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
        Me.Label1.Location = New System.Drawing.Point(933, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(854, 7)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(779, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(-648, -120)
        Me.XtraTabCtrlBase.SelectedTabPage = Nothing
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(648, 222)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Size = New System.Drawing.Size(642, 194)
        '
        'TxtTitle
        '
        Me.TxtTitle.Location = New System.Drawing.Point(131, 12)
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.Properties.MaxLength = 100
        Me.TxtTitle.Size = New System.Drawing.Size(389, 20)
        Me.TxtTitle.TabIndex = 1
        '
        'LblTxtTitleCaption
        '
        Me.LblTxtTitleCaption.Location = New System.Drawing.Point(16, 15)
        Me.LblTxtTitleCaption.Name = "LblTxtTitleCaption"
        Me.LblTxtTitleCaption.Size = New System.Drawing.Size(20, 13)
        Me.LblTxtTitleCaption.TabIndex = 0
        Me.LblTxtTitleCaption.Text = "&Title"
        '
        'MEdtSqlQueryString
        '
        Me.MEdtSqlQueryString.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MEdtSqlQueryString.EditValue = Nothing
        Me.MEdtSqlQueryString.Location = New System.Drawing.Point(95, 2)
        Me.MEdtSqlQueryString.Name = "MEdtSqlQueryString"
        Me.MEdtSqlQueryString.Size = New System.Drawing.Size(775, 50)
        Me.MEdtSqlQueryString.TabIndex = 0
        '
        'LblMEdtSqlQueryStringCaption
        '
        Me.LblMEdtSqlQueryStringCaption.Location = New System.Drawing.Point(8, 8)
        Me.LblMEdtSqlQueryStringCaption.Name = "LblMEdtSqlQueryStringCaption"
        Me.LblMEdtSqlQueryStringCaption.Size = New System.Drawing.Size(78, 13)
        Me.LblMEdtSqlQueryStringCaption.TabIndex = 12
        Me.LblMEdtSqlQueryStringCaption.Text = "S&ql Query String"
        '
        'ChkIsCustomQuery
        '
        Me.ChkIsCustomQuery.Location = New System.Drawing.Point(779, 12)
        Me.ChkIsCustomQuery.Name = "ChkIsCustomQuery"
        Me.ChkIsCustomQuery.Properties.Caption = "Is Custom Query"
        Me.ChkIsCustomQuery.Size = New System.Drawing.Size(115, 19)
        Me.ChkIsCustomQuery.TabIndex = 8
        '
        'CmbAppUserId
        '
        Me.CmbAppUserId.Location = New System.Drawing.Point(352, 38)
        Me.CmbAppUserId.Name = "CmbAppUserId"
        Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.CmbAppUserId.Properties.NullText = ""
        Me.CmbAppUserId.Size = New System.Drawing.Size(168, 20)
        Me.CmbAppUserId.TabIndex = 5
        '
        'LblCmbAppUserIdCaption
        '
        Me.LblCmbAppUserIdCaption.Location = New System.Drawing.Point(302, 41)
        Me.LblCmbAppUserIdCaption.Name = "LblCmbAppUserIdCaption"
        Me.LblCmbAppUserIdCaption.Size = New System.Drawing.Size(44, 13)
        Me.LblCmbAppUserIdCaption.TabIndex = 4
        Me.LblCmbAppUserIdCaption.Text = "&App User"
        '
        'BtnLoadData
        '
        Me.BtnLoadData.ImageOptions.Image = My.Resources.Resources.MenuBar_ShowReportDesigner
        Me.BtnLoadData.Location = New System.Drawing.Point(12, 38)
        Me.BtnLoadData.Name = "BtnLoadData"
        Me.BtnLoadData.Size = New System.Drawing.Size(112, 22)
        Me.BtnLoadData.StyleController = Me.LayoutButtons
        Me.BtnLoadData.TabIndex = 11
        Me.BtnLoadData.Text = "Load Data"
        Me.BtnLoadData.ToolTip = "Loads data preserving existing layout"
        Me.BtnLoadData.ToolTipController = Me.ToolTipController1
        Me.BtnLoadData.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.BtnLoadData.ToolTipTitle = "Load Data"
        '
        'LayoutButtons
        '
        Me.LayoutButtons.Controls.Add(Me.BtnUpdateAllUsersLayouts)
        Me.LayoutButtons.Controls.Add(Me.BtnUserView)
        Me.LayoutButtons.Controls.Add(Me.BtnLoadData)
        Me.LayoutButtons.Controls.Add(Me.BtnExecuteNewQuery)
        Me.LayoutButtons.Location = New System.Drawing.Point(-2, 57)
        Me.LayoutButtons.Name = "LayoutButtons"
        Me.LayoutButtons.Root = Me.Root
        Me.LayoutButtons.Size = New System.Drawing.Size(136, 145)
        Me.LayoutButtons.TabIndex = 16
        '
        'BtnUpdateAllUsersLayouts
        '
        Me.BtnUpdateAllUsersLayouts.ImageOptions.Image = My.Resources.Resources.BO_Unknown
        Me.BtnUpdateAllUsersLayouts.Location = New System.Drawing.Point(12, 90)
        Me.BtnUpdateAllUsersLayouts.Name = "BtnUpdateAllUsersLayouts"
        Me.BtnUpdateAllUsersLayouts.Size = New System.Drawing.Size(112, 22)
        Me.BtnUpdateAllUsersLayouts.StyleController = Me.LayoutButtons
        Me.BtnUpdateAllUsersLayouts.TabIndex = 15
        Me.BtnUpdateAllUsersLayouts.Text = "Reset Layouts"
        Me.BtnUpdateAllUsersLayouts.ToolTip = "Updates all users layouts to use this layout"
        Me.BtnUpdateAllUsersLayouts.ToolTipController = Me.ToolTipController1
        Me.BtnUpdateAllUsersLayouts.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Error
        Me.BtnUpdateAllUsersLayouts.ToolTipTitle = "Reset All Users Layout"
        '
        'ToolTipController1
        '
        '
        'ReportTemplateControl
        '
        Me.ReportTemplateControl.AllowPropertyGridEdit = True
        Me.ReportTemplateControl.Comments = ""
        Me.ReportTemplateControl.DisplayType = Torvovia.Core.PivotReportingTemplate.DisplayTypeIndex.PivotGrid
        Me.ReportTemplateControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportTemplateControl.Location = New System.Drawing.Point(0, 0)
        Me.ReportTemplateControl.MinimumSize = New System.Drawing.Size(0, 400)
        Me.ReportTemplateControl.Name = "ReportTemplateControl"
        Me.ReportTemplateControl.PrinterName = ""
        Me.ReportTemplateControl.ReadOnly = True
        Me.ReportTemplateControl.ReadOnlyWithSaveAs = False
        Me.ReportTemplateControl.RefreshDataMethod = Nothing
        Me.ReportTemplateControl.ReportFiltersDescription = Nothing
        Me.ReportTemplateControl.ShowNavBar = False
        Me.ReportTemplateControl.ShowTitle = True
        Me.ReportTemplateControl.Size = New System.Drawing.Size(872, 400)
        Me.ReportTemplateControl.TabIndex = 0
        Me.ReportTemplateControl.GridTitleName = "Grid Container"
        Me.ToolTipController1.SetTitle(Me.ReportTemplateControl, "Template Customization")
        '
        'BtnUserView
        '
        Me.BtnUserView.ImageOptions.Image = My.Resources.Resources.BO_Resume
        Me.BtnUserView.Location = New System.Drawing.Point(12, 12)
        Me.BtnUserView.Name = "BtnUserView"
        Me.BtnUserView.Size = New System.Drawing.Size(112, 22)
        Me.BtnUserView.StyleController = Me.LayoutButtons
        Me.BtnUserView.TabIndex = 10
        Me.BtnUserView.Text = "Users View"
        Me.BtnUserView.ToolTip = "Clears existing layout and loads data and new layout"
        Me.BtnUserView.ToolTipController = Me.ToolTipController1
        Me.BtnUserView.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.BtnUserView.ToolTipTitle = "New Layout"
        '
        'BtnExecuteNewQuery
        '
        Me.BtnExecuteNewQuery.ImageOptions.Image = My.Resources.Resources.Editor_Clear
        Me.BtnExecuteNewQuery.Location = New System.Drawing.Point(12, 64)
        Me.BtnExecuteNewQuery.Name = "BtnExecuteNewQuery"
        Me.BtnExecuteNewQuery.Size = New System.Drawing.Size(112, 22)
        Me.BtnExecuteNewQuery.StyleController = Me.LayoutButtons
        Me.BtnExecuteNewQuery.TabIndex = 12
        Me.BtnExecuteNewQuery.Text = "Reset Layout"
        Me.BtnExecuteNewQuery.ToolTip = "Clears existing layout and loads data and new layout"
        Me.BtnExecuteNewQuery.ToolTipController = Me.ToolTipController1
        Me.BtnExecuteNewQuery.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.BtnExecuteNewQuery.ToolTipTitle = "Reset Layout"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LcUsersView, Me.LcLoadData, Me.LcResetLayout, Me.LcResetLayouts})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(136, 145)
        Me.Root.TextVisible = False
        '
        'LcUsersView
        '
        Me.LcUsersView.Control = Me.BtnUserView
        Me.LcUsersView.Location = New System.Drawing.Point(0, 0)
        Me.LcUsersView.Name = "LcUsersView"
        Me.LcUsersView.Size = New System.Drawing.Size(116, 26)
        Me.LcUsersView.TextSize = New System.Drawing.Size(0, 0)
        Me.LcUsersView.TextVisible = False
        '
        'LcLoadData
        '
        Me.LcLoadData.Control = Me.BtnLoadData
        Me.LcLoadData.Location = New System.Drawing.Point(0, 26)
        Me.LcLoadData.Name = "LcLoadData"
        Me.LcLoadData.Size = New System.Drawing.Size(116, 26)
        Me.LcLoadData.TextSize = New System.Drawing.Size(0, 0)
        Me.LcLoadData.TextVisible = False
        '
        'LcResetLayout
        '
        Me.LcResetLayout.Control = Me.BtnExecuteNewQuery
        Me.LcResetLayout.Location = New System.Drawing.Point(0, 52)
        Me.LcResetLayout.Name = "LcResetLayout"
        Me.LcResetLayout.Size = New System.Drawing.Size(116, 26)
        Me.LcResetLayout.TextSize = New System.Drawing.Size(0, 0)
        Me.LcResetLayout.TextVisible = False
        '
        'LcResetLayouts
        '
        Me.LcResetLayouts.Control = Me.BtnUpdateAllUsersLayouts
        Me.LcResetLayouts.Location = New System.Drawing.Point(0, 78)
        Me.LcResetLayouts.Name = "LcResetLayouts"
        Me.LcResetLayouts.Size = New System.Drawing.Size(116, 47)
        Me.LcResetLayouts.TextSize = New System.Drawing.Size(0, 0)
        Me.LcResetLayouts.TextVisible = False
        '
        'CmbDisplayTypeId
        '
        Me.CmbDisplayTypeId.Location = New System.Drawing.Point(131, 38)
        Me.CmbDisplayTypeId.Name = "CmbDisplayTypeId"
        Me.CmbDisplayTypeId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.CmbDisplayTypeId.Properties.NullText = ""
        Me.CmbDisplayTypeId.Size = New System.Drawing.Size(165, 20)
        Me.CmbDisplayTypeId.TabIndex = 3
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(16, 41)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(61, 13)
        Me.LabelControl1.TabIndex = 2
        Me.LabelControl1.Text = "Display Type"
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitContainerControl1.Horizontal = False
        Me.SplitContainerControl1.Location = New System.Drawing.Point(131, 64)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.PnlSqlQueryString)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.PnlConnection)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.PnlTableOrView)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.ReportTemplateControl)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(872, 554)
        Me.SplitContainerControl1.SplitterPosition = 192
        Me.SplitContainerControl1.TabIndex = 8
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'PnlSqlQueryString
        '
        Me.PnlSqlQueryString.Controls.Add(Me.MEdtSqlQueryString)
        Me.PnlSqlQueryString.Controls.Add(Me.PnlSqlQueryStringLeft)
        Me.PnlSqlQueryString.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlSqlQueryString.Location = New System.Drawing.Point(0, 105)
        Me.PnlSqlQueryString.Name = "PnlSqlQueryString"
        Me.PnlSqlQueryString.Size = New System.Drawing.Size(872, 54)
        Me.PnlSqlQueryString.TabIndex = 13
        '
        'PnlSqlQueryStringLeft
        '
        Me.PnlSqlQueryStringLeft.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlSqlQueryStringLeft.Controls.Add(Me.LblMEdtSqlQueryStringCaption)
        Me.PnlSqlQueryStringLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.PnlSqlQueryStringLeft.Location = New System.Drawing.Point(2, 2)
        Me.PnlSqlQueryStringLeft.Name = "PnlSqlQueryStringLeft"
        Me.PnlSqlQueryStringLeft.Size = New System.Drawing.Size(93, 50)
        Me.PnlSqlQueryStringLeft.TabIndex = 13
        '
        'PnlConnection
        '
        Me.PnlConnection.Controls.Add(Me.SqlConnAlternativeConnectionString)
        Me.PnlConnection.Controls.Add(Me.ChkUseCurrentConnection)
        Me.PnlConnection.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlConnection.Location = New System.Drawing.Point(0, 0)
        Me.PnlConnection.Name = "PnlConnection"
        Me.PnlConnection.Size = New System.Drawing.Size(872, 105)
        Me.PnlConnection.TabIndex = 2
        Me.PnlConnection.Visible = False
        '
        'SqlConnAlternativeConnectionString
        '
        Me.SqlConnAlternativeConnectionString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SqlConnAlternativeConnectionString.Caption = "Alternative &Connection String"
        Me.SqlConnAlternativeConnectionString.ConnectionString = ""
        Me.SqlConnAlternativeConnectionString.EditValue = ""
        Me.SqlConnAlternativeConnectionString.Location = New System.Drawing.Point(5, 28)
        Me.SqlConnAlternativeConnectionString.Name = "SqlConnAlternativeConnectionString"
        Me.SqlConnAlternativeConnectionString.ReadOnly = False
        Me.SqlConnAlternativeConnectionString.Size = New System.Drawing.Size(862, 73)
        Me.SqlConnAlternativeConnectionString.TabIndex = 22
        '
        'ChkUseCurrentConnection
        '
        Me.ChkUseCurrentConnection.Location = New System.Drawing.Point(5, 3)
        Me.ChkUseCurrentConnection.Name = "ChkUseCurrentConnection"
        Me.ChkUseCurrentConnection.Properties.Caption = "Use Current Connection"
        Me.ChkUseCurrentConnection.Size = New System.Drawing.Size(140, 19)
        Me.ChkUseCurrentConnection.TabIndex = 20
        '
        'PnlTableOrView
        '
        Me.PnlTableOrView.Controls.Add(Me.LblrsSqlTableListTableOrViewNameCaption)
        Me.PnlTableOrView.Controls.Add(Me.rsSqlTableListTableOrViewName)
        Me.PnlTableOrView.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlTableOrView.Location = New System.Drawing.Point(0, 159)
        Me.PnlTableOrView.Name = "PnlTableOrView"
        Me.PnlTableOrView.Size = New System.Drawing.Size(872, 33)
        Me.PnlTableOrView.TabIndex = 1
        Me.PnlTableOrView.Visible = False
        '
        'LblrsSqlTableListTableOrViewNameCaption
        '
        Me.LblrsSqlTableListTableOrViewNameCaption.Location = New System.Drawing.Point(10, 5)
        Me.LblrsSqlTableListTableOrViewNameCaption.Name = "LblrsSqlTableListTableOrViewNameCaption"
        Me.LblrsSqlTableListTableOrViewNameCaption.Size = New System.Drawing.Size(74, 13)
        Me.LblrsSqlTableListTableOrViewNameCaption.TabIndex = 0
        Me.LblrsSqlTableListTableOrViewNameCaption.Text = "Linq Ta&ble/View"
        '
        'rsSqlTableListTableOrViewName
        '
        Me.rsSqlTableListTableOrViewName.EditValue = Nothing
        Me.rsSqlTableListTableOrViewName.Location = New System.Drawing.Point(94, 4)
        Me.rsSqlTableListTableOrViewName.Name = "rsSqlTableListTableOrViewName"
        Me.rsSqlTableListTableOrViewName.ReadOnly = False
        Me.rsSqlTableListTableOrViewName.Size = New System.Drawing.Size(539, 20)
        Me.rsSqlTableListTableOrViewName.TabIndex = 1
        '
        'LblFieldNameHint
        '
        Me.LblFieldNameHint.AllowHtmlString = True
        Me.LblFieldNameHint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblFieldNameHint.Appearance.Options.UseTextOptions = True
        Me.LblFieldNameHint.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LblFieldNameHint.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LblFieldNameHint.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LblFieldNameHint.Location = New System.Drawing.Point(5, 203)
        Me.LblFieldNameHint.Name = "LblFieldNameHint"
        Me.LblFieldNameHint.Size = New System.Drawing.Size(120, 415)
        Me.LblFieldNameHint.TabIndex = 14
        Me.LblFieldNameHint.Text = resources.GetString("LblFieldNameHint.Text")
        '
        'CmbMasterTemplateId
        '
        Me.CmbMasterTemplateId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbMasterTemplateId.Location = New System.Drawing.Point(612, 38)
        Me.CmbMasterTemplateId.Name = "CmbMasterTemplateId"
        Me.CmbMasterTemplateId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.CmbMasterTemplateId.Properties.NullText = ""
        Me.CmbMasterTemplateId.Size = New System.Drawing.Size(391, 20)
        Me.CmbMasterTemplateId.TabIndex = 11
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(526, 41)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(80, 13)
        Me.LabelControl2.TabIndex = 10
        Me.LabelControl2.Text = "Master Template"
        '
        'CmbPivotReportingTemplateGroupId
        '
        Me.CmbPivotReportingTemplateGroupId.Location = New System.Drawing.Point(612, 12)
        Me.CmbPivotReportingTemplateGroupId.Name = "CmbPivotReportingTemplateGroupId"
        Me.CmbPivotReportingTemplateGroupId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.CmbPivotReportingTemplateGroupId.Properties.NullText = ""
        Me.CmbPivotReportingTemplateGroupId.Size = New System.Drawing.Size(152, 20)
        Me.CmbPivotReportingTemplateGroupId.TabIndex = 7
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(526, 15)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(29, 13)
        Me.LabelControl3.TabIndex = 6
        Me.LabelControl3.Text = "Group"
        '
        'ChkUseLinqDataSource
        '
        Me.ChkUseLinqDataSource.Location = New System.Drawing.Point(900, 12)
        Me.ChkUseLinqDataSource.Name = "ChkUseLinqDataSource"
        Me.ChkUseLinqDataSource.Properties.Caption = "Use LINQ"
        Me.ChkUseLinqDataSource.Size = New System.Drawing.Size(103, 19)
        Me.ChkUseLinqDataSource.TabIndex = 9
        Me.ChkUseLinqDataSource.ToolTip = "If you're experiencing 'Out Of Memory' errors when trying to edit or display pivo" & _
    "t grids - this option helps to reduce the memory required when querying data."
        '
        'PivotReportingTemplateEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1019, 659)
        Me.Controls.Add(Me.LayoutButtons)
        Me.Controls.Add(Me.ChkUseLinqDataSource)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.CmbPivotReportingTemplateGroupId)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.CmbMasterTemplateId)
        Me.Controls.Add(Me.LblFieldNameHint)
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.CmbDisplayTypeId)
        Me.Controls.Add(Me.TxtTitle)
        Me.Controls.Add(Me.LblTxtTitleCaption)
        Me.Controls.Add(Me.CmbAppUserId)
        Me.Controls.Add(Me.ChkIsCustomQuery)
        Me.Controls.Add(Me.LblCmbAppUserIdCaption)
        Me.MinimumSize = New System.Drawing.Size(1029, 691)
        Me.Name = "PivotReportingTemplateEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pivot Reporting Template - Edit"
        Me.Controls.SetChildIndex(Me.LblCmbAppUserIdCaption, 0)
        Me.Controls.SetChildIndex(Me.ChkIsCustomQuery, 0)
        Me.Controls.SetChildIndex(Me.CmbAppUserId, 0)
        Me.Controls.SetChildIndex(Me.LblTxtTitleCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtTitle, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.CmbDisplayTypeId, 0)
        Me.Controls.SetChildIndex(Me.LabelControl1, 0)
        Me.Controls.SetChildIndex(Me.SplitContainerControl1, 0)
        Me.Controls.SetChildIndex(Me.LblFieldNameHint, 0)
        Me.Controls.SetChildIndex(Me.CmbMasterTemplateId, 0)
        Me.Controls.SetChildIndex(Me.LabelControl2, 0)
        Me.Controls.SetChildIndex(Me.CmbPivotReportingTemplateGroupId, 0)
        Me.Controls.SetChildIndex(Me.LabelControl3, 0)
        Me.Controls.SetChildIndex(Me.ChkUseLinqDataSource, 0)
        Me.Controls.SetChildIndex(Me.LayoutButtons, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsCustomQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutButtons.ResumeLayout(False)
        CType(Me.ReportTemplateControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcUsersView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcLoadData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcResetLayout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcResetLayouts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbDisplayTypeId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.PnlSqlQueryString, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlSqlQueryString.ResumeLayout(False)
        CType(Me.PnlSqlQueryStringLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlSqlQueryStringLeft.ResumeLayout(False)
        Me.PnlSqlQueryStringLeft.PerformLayout()
        CType(Me.PnlConnection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlConnection.ResumeLayout(False)
        CType(Me.SqlConnAlternativeConnectionString, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkUseCurrentConnection.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlTableOrView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlTableOrView.ResumeLayout(False)
        Me.PnlTableOrView.PerformLayout()
        CType(Me.rsSqlTableListTableOrViewName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbMasterTemplateId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbPivotReportingTemplateGroupId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkUseLinqDataSource.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Protected WithEvents LblMEdtSqlQueryStringCaption As DevExpress.XtraEditors.LabelControl
    Protected WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Protected WithEvents LblrsSqlTableListTableOrViewNameCaption As DevExpress.XtraEditors.LabelControl
    Protected WithEvents rsSqlTableListTableOrViewName As rsSqlTableListControl
    Protected WithEvents LblTxtTitleCaption As DevExpress.XtraEditors.LabelControl
    Protected WithEvents TxtTitle As DevExpress.XtraEditors.TextEdit
    Protected WithEvents LblCmbAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Protected WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit
    Protected WithEvents CmbDisplayTypeId As DevExpress.XtraEditors.LookUpEdit
    Protected WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Protected WithEvents CmbMasterTemplateId As DevExpress.XtraEditors.LookUpEdit
    Protected WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Protected WithEvents CmbPivotReportingTemplateGroupId As DevExpress.XtraEditors.LookUpEdit
    Protected WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Protected WithEvents MEdtSqlQueryString As RsMemoEditWithTokens
    Protected WithEvents ReportTemplateControl As ReportTemplateDisplayControl
    Protected WithEvents BtnLoadData As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnExecuteNewQuery As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnUserView As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents LblFieldNameHint As DevExpress.XtraEditors.LabelControl
    Protected WithEvents BtnUpdateAllUsersLayouts As DevExpress.XtraEditors.SimpleButton
    Public WithEvents ChkIsCustomQuery As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PnlTableOrView As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ChkUseLinqDataSource As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ChkUseCurrentConnection As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SqlConnAlternativeConnectionString As RsConnectionStringControl
    Friend WithEvents PnlConnection As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LayoutButtons As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LcUsersView As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LcLoadData As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LcResetLayout As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LcResetLayouts As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PnlSqlQueryString As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PnlSqlQueryStringLeft As DevExpress.XtraEditors.PanelControl

End Class
