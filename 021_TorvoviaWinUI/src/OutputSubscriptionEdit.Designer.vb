<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputSubscriptionEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutputSubscriptionEdit))
        Me.CmbDeliveryFormatId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbDeliveryFormatIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtFilenameFormat = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtFilenameFormatCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LblTxtDeliveryPathCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtEmailAddress = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtEmailAddressCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LblTxtSubscriberQueryCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbDeliveryStatusId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbDeliveryStatusIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtInformation = New DevExpress.XtraEditors.MemoEdit()
        Me.LblMEdtInformationCaption = New DevExpress.XtraEditors.LabelControl()
        Me.XtraTabCtrl = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageFilterBy = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControlDataFormat = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControlDataCustomCriteria = New DevExpress.XtraEditors.PanelControl()
        Me.GenericReportCriteriaControl1 = New Torvovia.WinUI.rsBaseGenericUserControlContainer()
        Me.RadioGroupDataMethod = New DevExpress.XtraEditors.RadioGroup()
        Me.CmbReportCriteriaControlFilterArgumentID = New DevExpress.XtraEditors.LookUpEdit()
        Me.XtraTabPageSendTo = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControlSendTo_Bottom = New DevExpress.XtraEditors.PanelControl()
        Me.CmbSubscriberColumnAppendFilename = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControlSendTo = New DevExpress.XtraEditors.PanelControl()
        Me.RadioGroupDeliveryMethodId = New DevExpress.XtraEditors.RadioGroup()
        Me.XtraTabControlSendTo = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageSendToEmail = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControlEmail = New DevExpress.XtraEditors.PanelControl()
        Me.CmbSubscriberColumnEmailAddress = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.XtraTabPageSendToWindowsShare = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControlWindowsShare = New DevExpress.XtraEditors.PanelControl()
        Me.rsDirLookUpDeliveryPath = New Torvovia.WinUI.rsDirectoryLookUpControl()
        Me.XtraTabPageSendToFTP = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControlFTP = New DevExpress.XtraEditors.PanelControl()
        Me.XtraTabPageInfo = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.XtraTabPageProcesses = New DevExpress.XtraTab.XtraTabPage()
        Me.ScheduleProcessListControl1 = New Torvovia.WinUI.ScheduleProcessListControl()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.ScheduleLogListControl1 = New Torvovia.WinUI.ScheduleLogListControl()
        Me.XtraTabPageSubscriberQuery = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControlSubscriberQuery = New DevExpress.XtraEditors.PanelControl()
        Me.XtraTabControlSubscriberQuery = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageSubscrQryMatch = New DevExpress.XtraTab.XtraTabPage()
        Me.GridControlSubscrQryMatch = New DevExpress.XtraGrid.GridControl()
        Me.GridViewSubscrQryMatch = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.riLookUpEditFilterPropertyNames = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.XtraTabPageSubscrQryTest = New DevExpress.XtraTab.XtraTabPage()
        Me.gridSubscriberQueryTest = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MemoEditSubscriberQuery = New DevExpress.XtraEditors.MemoEdit()
        Me.PanelControlStatus = New DevExpress.XtraEditors.PanelControl()
        Me.SubscriptionEditControl1 = New Torvovia.WinUI.SubscriptionEditControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbDeliveryFormatId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFilenameFormat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtEmailAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbDeliveryStatusId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtInformation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrl.SuspendLayout()
        Me.XtraTabPageFilterBy.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PanelControlDataCustomCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlDataCustomCriteria.SuspendLayout()
        CType(Me.RadioGroupDataMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbReportCriteriaControlFilterArgumentID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageSendTo.SuspendLayout()
        CType(Me.PanelControlSendTo_Bottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSendTo_Bottom.SuspendLayout()
        CType(Me.CmbSubscriberColumnAppendFilename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlSendTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSendTo.SuspendLayout()
        CType(Me.RadioGroupDeliveryMethodId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControlSendTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControlSendTo.SuspendLayout()
        Me.XtraTabPageSendToEmail.SuspendLayout()
        CType(Me.PanelControlEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlEmail.SuspendLayout()
        CType(Me.CmbSubscriberColumnEmailAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageSendToWindowsShare.SuspendLayout()
        CType(Me.PanelControlWindowsShare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlWindowsShare.SuspendLayout()
        CType(Me.rsDirLookUpDeliveryPath, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageSendToFTP.SuspendLayout()
        CType(Me.PanelControlFTP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageInfo.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        Me.XtraTabPageProcesses.SuspendLayout()
        CType(Me.ScheduleProcessListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScheduleLogListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageSubscriberQuery.SuspendLayout()
        CType(Me.PanelControlSubscriberQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSubscriberQuery.SuspendLayout()
        CType(Me.XtraTabControlSubscriberQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControlSubscriberQuery.SuspendLayout()
        Me.XtraTabPageSubscrQryMatch.SuspendLayout()
        CType(Me.GridControlSubscrQryMatch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewSubscrQryMatch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riLookUpEditFilterPropertyNames, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageSubscrQryTest.SuspendLayout()
        CType(Me.gridSubscriberQueryTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEditSubscriberQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 701)
        Me.PanelControlButtons.Size = New System.Drawing.Size(1040, 35)
        Me.PanelControlButtons.TabIndex = 16
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(958, 7)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(879, 7)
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
        Me.Label1.Location = New System.Drawing.Point(954, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(875, 7)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(800, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        '
        'CmbDeliveryFormatId
        '
        Me.CmbDeliveryFormatId.Location = New System.Drawing.Point(89, 14)
        Me.CmbDeliveryFormatId.Name = "CmbDeliveryFormatId"
        Me.CmbDeliveryFormatId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbDeliveryFormatId.Properties.NullText = ""
        Me.CmbDeliveryFormatId.Size = New System.Drawing.Size(223, 20)
        Me.CmbDeliveryFormatId.TabIndex = 12
        '
        'LblCmbDeliveryFormatIdCaption
        '
        Me.LblCmbDeliveryFormatIdCaption.Location = New System.Drawing.Point(30, 17)
        Me.LblCmbDeliveryFormatIdCaption.Name = "LblCmbDeliveryFormatIdCaption"
        Me.LblCmbDeliveryFormatIdCaption.Size = New System.Drawing.Size(53, 13)
        Me.LblCmbDeliveryFormatIdCaption.TabIndex = 11
        Me.LblCmbDeliveryFormatIdCaption.Text = "File Format"
        '
        'TxtFilenameFormat
        '
        Me.TxtFilenameFormat.Location = New System.Drawing.Point(90, 40)
        Me.TxtFilenameFormat.Name = "TxtFilenameFormat"
        Me.TxtFilenameFormat.Properties.MaxLength = 50
        Me.TxtFilenameFormat.Size = New System.Drawing.Size(222, 20)
        Me.TxtFilenameFormat.TabIndex = 3
        '
        'LblTxtFilenameFormatCaption
        '
        Me.LblTxtFilenameFormatCaption.Location = New System.Drawing.Point(30, 43)
        Me.LblTxtFilenameFormatCaption.Name = "LblTxtFilenameFormatCaption"
        Me.LblTxtFilenameFormatCaption.Size = New System.Drawing.Size(42, 13)
        Me.LblTxtFilenameFormatCaption.TabIndex = 2
        Me.LblTxtFilenameFormatCaption.Text = "&Filename"
        '
        'LblTxtDeliveryPathCaption
        '
        Me.LblTxtDeliveryPathCaption.Location = New System.Drawing.Point(13, 16)
        Me.LblTxtDeliveryPathCaption.Name = "LblTxtDeliveryPathCaption"
        Me.LblTxtDeliveryPathCaption.Size = New System.Drawing.Size(64, 13)
        Me.LblTxtDeliveryPathCaption.TabIndex = 0
        Me.LblTxtDeliveryPathCaption.Text = "De&livery Path"
        '
        'TxtEmailAddress
        '
        Me.TxtEmailAddress.Location = New System.Drawing.Point(285, 5)
        Me.TxtEmailAddress.Name = "TxtEmailAddress"
        Me.TxtEmailAddress.Size = New System.Drawing.Size(333, 20)
        Me.TxtEmailAddress.TabIndex = 13
        '
        'LblTxtEmailAddressCaption
        '
        Me.LblTxtEmailAddressCaption.Location = New System.Drawing.Point(20, 9)
        Me.LblTxtEmailAddressCaption.Name = "LblTxtEmailAddressCaption"
        Me.LblTxtEmailAddressCaption.Size = New System.Drawing.Size(66, 13)
        Me.LblTxtEmailAddressCaption.TabIndex = 12
        Me.LblTxtEmailAddressCaption.Text = "E&mail Address"
        '
        'LblTxtSubscriberQueryCaption
        '
        Me.LblTxtSubscriberQueryCaption.Location = New System.Drawing.Point(9, 9)
        Me.LblTxtSubscriberQueryCaption.Name = "LblTxtSubscriberQueryCaption"
        Me.LblTxtSubscriberQueryCaption.Size = New System.Drawing.Size(105, 13)
        Me.LblTxtSubscriberQueryCaption.TabIndex = 14
        Me.LblTxtSubscriberQueryCaption.Text = "S&ubscriber SQL Query"
        '
        'CmbDeliveryStatusId
        '
        Me.CmbDeliveryStatusId.Location = New System.Drawing.Point(92, 10)
        Me.CmbDeliveryStatusId.Name = "CmbDeliveryStatusId"
        Me.CmbDeliveryStatusId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbDeliveryStatusId.Properties.NullText = ""
        Me.CmbDeliveryStatusId.Size = New System.Drawing.Size(91, 20)
        Me.CmbDeliveryStatusId.TabIndex = 10
        '
        'LblCmbDeliveryStatusIdCaption
        '
        Me.LblCmbDeliveryStatusIdCaption.Location = New System.Drawing.Point(3, 13)
        Me.LblCmbDeliveryStatusIdCaption.Name = "LblCmbDeliveryStatusIdCaption"
        Me.LblCmbDeliveryStatusIdCaption.Size = New System.Drawing.Size(73, 13)
        Me.LblCmbDeliveryStatusIdCaption.TabIndex = 9
        Me.LblCmbDeliveryStatusIdCaption.Text = "Del&ivery Status"
        '
        'MEdtInformation
        '
        Me.MEdtInformation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MEdtInformation.Location = New System.Drawing.Point(5, 22)
        Me.MEdtInformation.Name = "MEdtInformation"
        Me.MEdtInformation.Size = New System.Drawing.Size(983, 429)
        Me.MEdtInformation.TabIndex = 15
        '
        'LblMEdtInformationCaption
        '
        Me.LblMEdtInformationCaption.Location = New System.Drawing.Point(5, 5)
        Me.LblMEdtInformationCaption.Name = "LblMEdtInformationCaption"
        Me.LblMEdtInformationCaption.Size = New System.Drawing.Size(56, 13)
        Me.LblMEdtInformationCaption.TabIndex = 14
        Me.LblMEdtInformationCaption.Text = "Inf&ormation"
        '
        'XtraTabCtrl
        '
        Me.XtraTabCtrl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XtraTabCtrl.HeaderButtons = CType(2051, DevExpress.XtraTab.TabButtons)
        Me.XtraTabCtrl.Location = New System.Drawing.Point(16, 213)
        Me.XtraTabCtrl.Name = "XtraTabCtrl"
        Me.XtraTabCtrl.SelectedTabPage = Me.XtraTabPageFilterBy
        Me.XtraTabCtrl.Size = New System.Drawing.Size(1007, 482)
        Me.XtraTabCtrl.TabIndex = 13
        Me.XtraTabCtrl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageFilterBy, Me.XtraTabPageSendTo, Me.XtraTabPageInfo, Me.XtraTabPageProcesses, Me.XtraTabPageSubscriberQuery})
        '
        'XtraTabPageFilterBy
        '
        Me.XtraTabPageFilterBy.Controls.Add(Me.PanelControl1)
        Me.XtraTabPageFilterBy.Name = "XtraTabPageFilterBy"
        Me.XtraTabPageFilterBy.Size = New System.Drawing.Size(1001, 456)
        Me.XtraTabPageFilterBy.Text = "Filter By"
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Controls.Add(Me.LabelControlDataFormat)
        Me.PanelControl1.Controls.Add(Me.PanelControlDataCustomCriteria)
        Me.PanelControl1.Controls.Add(Me.RadioGroupDataMethod)
        Me.PanelControl1.Controls.Add(Me.CmbReportCriteriaControlFilterArgumentID)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(1001, 456)
        Me.PanelControl1.TabIndex = 19
        '
        'LabelControlDataFormat
        '
        Me.LabelControlDataFormat.Location = New System.Drawing.Point(11, 9)
        Me.LabelControlDataFormat.Name = "LabelControlDataFormat"
        Me.LabelControlDataFormat.Size = New System.Drawing.Size(64, 13)
        Me.LabelControlDataFormat.TabIndex = 16
        Me.LabelControlDataFormat.Text = "Data Format:"
        '
        'PanelControlDataCustomCriteria
        '
        Me.PanelControlDataCustomCriteria.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelControlDataCustomCriteria.Controls.Add(Me.GenericReportCriteriaControl1)
        Me.PanelControlDataCustomCriteria.Location = New System.Drawing.Point(188, 9)
        Me.PanelControlDataCustomCriteria.Name = "PanelControlDataCustomCriteria"
        Me.PanelControlDataCustomCriteria.Size = New System.Drawing.Size(808, 442)
        Me.PanelControlDataCustomCriteria.TabIndex = 15
        '
        'GenericReportCriteriaControl1
        '
        Me.GenericReportCriteriaControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GenericReportCriteriaControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.GenericReportCriteriaControl1.Appearance.Options.UseBackColor = True
        Me.GenericReportCriteriaControl1.FirstFocusControl = Nothing
        Me.GenericReportCriteriaControl1.Location = New System.Drawing.Point(7, 5)
        Me.GenericReportCriteriaControl1.Name = "GenericReportCriteriaControl1"
        Me.GenericReportCriteriaControl1.WelteLixObject = Nothing
        Me.GenericReportCriteriaControl1.Size = New System.Drawing.Size(798, 432)
        Me.GenericReportCriteriaControl1.TabIndex = 0
        '
        'RadioGroupDataMethod
        '
        Me.RadioGroupDataMethod.EditValue = 1
        Me.RadioGroupDataMethod.Location = New System.Drawing.Point(5, 31)
        Me.RadioGroupDataMethod.Name = "RadioGroupDataMethod"
        Me.RadioGroupDataMethod.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.RadioGroupDataMethod.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroupDataMethod.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Custom Criteria"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Pre-Saved Report Criteria")})
        Me.RadioGroupDataMethod.Size = New System.Drawing.Size(163, 73)
        Me.RadioGroupDataMethod.TabIndex = 14
        '
        'CmbReportCriteriaControlFilterArgumentID
        '
        Me.CmbReportCriteriaControlFilterArgumentID.Location = New System.Drawing.Point(188, 41)
        Me.CmbReportCriteriaControlFilterArgumentID.Name = "CmbReportCriteriaControlFilterArgumentID"
        Me.CmbReportCriteriaControlFilterArgumentID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbReportCriteriaControlFilterArgumentID.Properties.NullText = ""
        Me.CmbReportCriteriaControlFilterArgumentID.Size = New System.Drawing.Size(530, 20)
        Me.CmbReportCriteriaControlFilterArgumentID.TabIndex = 13
        '
        'XtraTabPageSendTo
        '
        Me.XtraTabPageSendTo.Controls.Add(Me.PanelControlSendTo_Bottom)
        Me.XtraTabPageSendTo.Controls.Add(Me.PanelControlSendTo)
        Me.XtraTabPageSendTo.Name = "XtraTabPageSendTo"
        Me.XtraTabPageSendTo.Size = New System.Drawing.Size(1001, 456)
        Me.XtraTabPageSendTo.Text = "Send To"
        '
        'PanelControlSendTo_Bottom
        '
        Me.PanelControlSendTo_Bottom.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.PanelControlSendTo_Bottom.Appearance.Options.UseBackColor = True
        Me.PanelControlSendTo_Bottom.Controls.Add(Me.CmbSubscriberColumnAppendFilename)
        Me.PanelControlSendTo_Bottom.Controls.Add(Me.LblCmbDeliveryFormatIdCaption)
        Me.PanelControlSendTo_Bottom.Controls.Add(Me.LabelControl2)
        Me.PanelControlSendTo_Bottom.Controls.Add(Me.CmbDeliveryFormatId)
        Me.PanelControlSendTo_Bottom.Controls.Add(Me.TxtFilenameFormat)
        Me.PanelControlSendTo_Bottom.Controls.Add(Me.LblTxtFilenameFormatCaption)
        Me.PanelControlSendTo_Bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControlSendTo_Bottom.Location = New System.Drawing.Point(0, 377)
        Me.PanelControlSendTo_Bottom.Name = "PanelControlSendTo_Bottom"
        Me.PanelControlSendTo_Bottom.Size = New System.Drawing.Size(1001, 79)
        Me.PanelControlSendTo_Bottom.TabIndex = 21
        '
        'CmbSubscriberColumnAppendFilename
        '
        Me.CmbSubscriberColumnAppendFilename.Location = New System.Drawing.Point(635, 40)
        Me.CmbSubscriberColumnAppendFilename.Name = "CmbSubscriberColumnAppendFilename"
        Me.CmbSubscriberColumnAppendFilename.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSubscriberColumnAppendFilename.Properties.NullText = ""
        Me.CmbSubscriberColumnAppendFilename.Size = New System.Drawing.Size(356, 20)
        Me.CmbSubscriberColumnAppendFilename.TabIndex = 17
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(340, 43)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(289, 13)
        Me.LabelControl2.TabIndex = 16
        Me.LabelControl2.Text = "Append filename with value from Subscriber Query column: "
        '
        'PanelControlSendTo
        '
        Me.PanelControlSendTo.Controls.Add(Me.RadioGroupDeliveryMethodId)
        Me.PanelControlSendTo.Controls.Add(Me.XtraTabControlSendTo)
        Me.PanelControlSendTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlSendTo.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlSendTo.Name = "PanelControlSendTo"
        Me.PanelControlSendTo.Size = New System.Drawing.Size(1001, 456)
        Me.PanelControlSendTo.TabIndex = 20
        '
        'RadioGroupDeliveryMethodId
        '
        Me.RadioGroupDeliveryMethodId.EditValue = 1
        Me.RadioGroupDeliveryMethodId.Location = New System.Drawing.Point(3, 5)
        Me.RadioGroupDeliveryMethodId.Name = "RadioGroupDeliveryMethodId"
        Me.RadioGroupDeliveryMethodId.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.RadioGroupDeliveryMethodId.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroupDeliveryMethodId.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Email"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Path"), New DevExpress.XtraEditors.Controls.RadioGroupItem(3, "FTP")})
        Me.RadioGroupDeliveryMethodId.Size = New System.Drawing.Size(79, 98)
        Me.RadioGroupDeliveryMethodId.TabIndex = 15
        '
        'XtraTabControlSendTo
        '
        Me.XtraTabControlSendTo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XtraTabControlSendTo.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabControlSendTo.Appearance.Options.UseBackColor = True
        Me.XtraTabControlSendTo.HeaderButtonsShowMode = DevExpress.XtraTab.TabButtonShowMode.Never
        Me.XtraTabControlSendTo.Location = New System.Drawing.Point(90, 5)
        Me.XtraTabControlSendTo.Name = "XtraTabControlSendTo"
        Me.XtraTabControlSendTo.SelectedTabPage = Me.XtraTabPageSendToEmail
        Me.XtraTabControlSendTo.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.XtraTabControlSendTo.Size = New System.Drawing.Size(906, 446)
        Me.XtraTabControlSendTo.TabIndex = 14
        Me.XtraTabControlSendTo.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageSendToEmail, Me.XtraTabPageSendToWindowsShare, Me.XtraTabPageSendToFTP})
        '
        'XtraTabPageSendToEmail
        '
        Me.XtraTabPageSendToEmail.Controls.Add(Me.PanelControlEmail)
        Me.XtraTabPageSendToEmail.Name = "XtraTabPageSendToEmail"
        Me.XtraTabPageSendToEmail.Size = New System.Drawing.Size(900, 440)
        Me.XtraTabPageSendToEmail.Text = "Email"
        '
        'PanelControlEmail
        '
        Me.PanelControlEmail.Controls.Add(Me.CmbSubscriberColumnEmailAddress)
        Me.PanelControlEmail.Controls.Add(Me.LabelControl1)
        Me.PanelControlEmail.Controls.Add(Me.LblTxtEmailAddressCaption)
        Me.PanelControlEmail.Controls.Add(Me.TxtEmailAddress)
        Me.PanelControlEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlEmail.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlEmail.Name = "PanelControlEmail"
        Me.PanelControlEmail.Size = New System.Drawing.Size(900, 440)
        Me.PanelControlEmail.TabIndex = 18
        '
        'CmbSubscriberColumnEmailAddress
        '
        Me.CmbSubscriberColumnEmailAddress.Location = New System.Drawing.Point(285, 38)
        Me.CmbSubscriberColumnEmailAddress.Name = "CmbSubscriberColumnEmailAddress"
        Me.CmbSubscriberColumnEmailAddress.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSubscriberColumnEmailAddress.Properties.NullText = ""
        Me.CmbSubscriberColumnEmailAddress.Size = New System.Drawing.Size(333, 20)
        Me.CmbSubscriberColumnEmailAddress.TabIndex = 15
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(20, 41)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(259, 13)
        Me.LabelControl1.TabIndex = 14
        Me.LabelControl1.Text = "Lookup Email address from  Subscriber Query column: "
        '
        'XtraTabPageSendToWindowsShare
        '
        Me.XtraTabPageSendToWindowsShare.Controls.Add(Me.PanelControlWindowsShare)
        Me.XtraTabPageSendToWindowsShare.Name = "XtraTabPageSendToWindowsShare"
        Me.XtraTabPageSendToWindowsShare.Size = New System.Drawing.Size(900, 440)
        Me.XtraTabPageSendToWindowsShare.Text = "Windows Share"
        '
        'PanelControlWindowsShare
        '
        Me.PanelControlWindowsShare.Controls.Add(Me.rsDirLookUpDeliveryPath)
        Me.PanelControlWindowsShare.Controls.Add(Me.LblTxtDeliveryPathCaption)
        Me.PanelControlWindowsShare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlWindowsShare.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlWindowsShare.Name = "PanelControlWindowsShare"
        Me.PanelControlWindowsShare.Size = New System.Drawing.Size(900, 440)
        Me.PanelControlWindowsShare.TabIndex = 0
        '
        'rsDirLookUpDeliveryPath
        '
        Me.rsDirLookUpDeliveryPath.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.rsDirLookUpDeliveryPath.Appearance.Options.UseBackColor = True
        Me.rsDirLookUpDeliveryPath.CaptionText = "< Caption >"
        Me.rsDirLookUpDeliveryPath.CaptionWidth = 67
        Me.rsDirLookUpDeliveryPath.DialogTitle = ""
        Me.rsDirLookUpDeliveryPath.IsInitializing = False
        Me.rsDirLookUpDeliveryPath.LeftPadding = 0
        Me.rsDirLookUpDeliveryPath.Location = New System.Drawing.Point(107, 13)
        Me.rsDirLookUpDeliveryPath.Name = "rsDirLookUpDeliveryPath"
        Me.rsDirLookUpDeliveryPath.ShowCaption = False
        Me.rsDirLookUpDeliveryPath.Size = New System.Drawing.Size(688, 20)
        Me.rsDirLookUpDeliveryPath.TabIndex = 4
        '
        'XtraTabPageSendToFTP
        '
        Me.XtraTabPageSendToFTP.Controls.Add(Me.PanelControlFTP)
        Me.XtraTabPageSendToFTP.Name = "XtraTabPageSendToFTP"
        Me.XtraTabPageSendToFTP.Size = New System.Drawing.Size(900, 440)
        Me.XtraTabPageSendToFTP.Text = "FTP"
        '
        'PanelControlFTP
        '
        Me.PanelControlFTP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlFTP.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlFTP.Name = "PanelControlFTP"
        Me.PanelControlFTP.Size = New System.Drawing.Size(900, 440)
        Me.PanelControlFTP.TabIndex = 19
        '
        'XtraTabPageInfo
        '
        Me.XtraTabPageInfo.Controls.Add(Me.PanelControl2)
        Me.XtraTabPageInfo.Name = "XtraTabPageInfo"
        Me.XtraTabPageInfo.Size = New System.Drawing.Size(1001, 456)
        Me.XtraTabPageInfo.Text = "Information"
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.LblMEdtInformationCaption)
        Me.PanelControl2.Controls.Add(Me.MEdtInformation)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl2.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(1001, 456)
        Me.PanelControl2.TabIndex = 19
        '
        'XtraTabPageProcesses
        '
        Me.XtraTabPageProcesses.Controls.Add(Me.ScheduleProcessListControl1)
        Me.XtraTabPageProcesses.Controls.Add(Me.SplitterControl1)
        Me.XtraTabPageProcesses.Controls.Add(Me.ScheduleLogListControl1)
        Me.XtraTabPageProcesses.Name = "XtraTabPageProcesses"
        Me.XtraTabPageProcesses.Size = New System.Drawing.Size(1001, 456)
        Me.XtraTabPageProcesses.Text = "When"
        '
        'ScheduleProcessListControl1
        '
        Me.ScheduleProcessListControl1.AfterSortFocusFirstRow = True
        Me.ScheduleProcessListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.ScheduleProcessListControl1.Appearance.Options.UseBackColor = True
        Me.ScheduleProcessListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScheduleProcessListControl1.FilterGroupText = "List Filters"
        Me.ScheduleProcessListControl1.GridEditable = False
        Me.ScheduleProcessListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.ScheduleProcessListControl1.GridLayoutKey = Nothing
        Me.ScheduleProcessListControl1.GridUpdateInProgress = False
        Me.ScheduleProcessListControl1.IgnoreObjectEvents = False
        Me.ScheduleProcessListControl1.KeyFieldName = ""
        Me.ScheduleProcessListControl1.LayoutRegistryKey = Nothing
        Me.ScheduleProcessListControl1.LoadingImage = CType(resources.GetObject("ScheduleProcessListControl1.LoadingImage"), System.Drawing.Image)
        Me.ScheduleProcessListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ScheduleProcessListControl1.Location = New System.Drawing.Point(0, 0)
        Me.ScheduleProcessListControl1.MiniVersion = False
        Me.ScheduleProcessListControl1.Name = "ScheduleProcessListControl1"
        Me.ScheduleProcessListControl1.NewRowOnTop = False
        Me.ScheduleProcessListControl1.PreserveGridLayoutOnRefresh = True
        Me.ScheduleProcessListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.ScheduleProcessListControl1.ShowAutoFilterRow = False
        Me.ScheduleProcessListControl1.ShowFilters = False
        Me.ScheduleProcessListControl1.ShowGroupByBox = False
        Me.ScheduleProcessListControl1.Size = New System.Drawing.Size(542, 456)
        Me.ScheduleProcessListControl1.TabIndex = 0
        Me.ScheduleProcessListControl1.ToolTip = Nothing
        Me.ScheduleProcessListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.ScheduleProcessListControl1.ToolTipTitle = Nothing
        Me.ScheduleProcessListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.SplitterControl1.Location = New System.Drawing.Point(542, 0)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.Size = New System.Drawing.Size(5, 456)
        Me.SplitterControl1.TabIndex = 2
        Me.SplitterControl1.TabStop = False
        '
        'ScheduleLogListControl1
        '
        Me.ScheduleLogListControl1.AfterSortFocusFirstRow = True
        Me.ScheduleLogListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.ScheduleLogListControl1.Appearance.Options.UseBackColor = True
        Me.ScheduleLogListControl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.ScheduleLogListControl1.FilterGroupText = "List Filters"
        Me.ScheduleLogListControl1.GridEditable = False
        Me.ScheduleLogListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.ScheduleLogListControl1.GridLayoutKey = Nothing
        Me.ScheduleLogListControl1.GridUpdateInProgress = False
        Me.ScheduleLogListControl1.IgnoreObjectEvents = False
        Me.ScheduleLogListControl1.KeyFieldName = ""
        Me.ScheduleLogListControl1.LayoutRegistryKey = Nothing
        Me.ScheduleLogListControl1.LoadingImage = Nothing
        Me.ScheduleLogListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ScheduleLogListControl1.Location = New System.Drawing.Point(547, 0)
        Me.ScheduleLogListControl1.MiniVersion = False
        Me.ScheduleLogListControl1.Name = "ScheduleLogListControl1"
        Me.ScheduleLogListControl1.NewRowOnTop = False
        Me.ScheduleLogListControl1.PreserveGridLayoutOnRefresh = True
        Me.ScheduleLogListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.ScheduleLogListControl1.ShowAddButton = False
        Me.ScheduleLogListControl1.ShowAutoFilterRow = False
        Me.ScheduleLogListControl1.ShowDeleteButton = False
        Me.ScheduleLogListControl1.ShowEditButton = False
        Me.ScheduleLogListControl1.ShowFilters = False
        Me.ScheduleLogListControl1.ShowGridButtons = False
        Me.ScheduleLogListControl1.ShowGroupByBox = False
        Me.ScheduleLogListControl1.Size = New System.Drawing.Size(454, 456)
        Me.ScheduleLogListControl1.TabIndex = 1
        Me.ScheduleLogListControl1.ToolTip = Nothing
        Me.ScheduleLogListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.ScheduleLogListControl1.ToolTipTitle = Nothing
        Me.ScheduleLogListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'XtraTabPageSubscriberQuery
        '
        Me.XtraTabPageSubscriberQuery.Controls.Add(Me.PanelControlSubscriberQuery)
        Me.XtraTabPageSubscriberQuery.Name = "XtraTabPageSubscriberQuery"
        Me.XtraTabPageSubscriberQuery.Size = New System.Drawing.Size(1001, 456)
        Me.XtraTabPageSubscriberQuery.Text = "Subscriber Query"
        '
        'PanelControlSubscriberQuery
        '
        Me.PanelControlSubscriberQuery.Controls.Add(Me.XtraTabControlSubscriberQuery)
        Me.PanelControlSubscriberQuery.Controls.Add(Me.MemoEditSubscriberQuery)
        Me.PanelControlSubscriberQuery.Controls.Add(Me.LblTxtSubscriberQueryCaption)
        Me.PanelControlSubscriberQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlSubscriberQuery.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlSubscriberQuery.Name = "PanelControlSubscriberQuery"
        Me.PanelControlSubscriberQuery.Size = New System.Drawing.Size(1001, 456)
        Me.PanelControlSubscriberQuery.TabIndex = 19
        '
        'XtraTabControlSubscriberQuery
        '
        Me.XtraTabControlSubscriberQuery.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XtraTabControlSubscriberQuery.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabControlSubscriberQuery.Appearance.Options.UseBackColor = True
        Me.XtraTabControlSubscriberQuery.Location = New System.Drawing.Point(361, 9)
        Me.XtraTabControlSubscriberQuery.Name = "XtraTabControlSubscriberQuery"
        Me.XtraTabControlSubscriberQuery.SelectedTabPage = Me.XtraTabPageSubscrQryMatch
        Me.XtraTabControlSubscriberQuery.Size = New System.Drawing.Size(635, 440)
        Me.XtraTabControlSubscriberQuery.TabIndex = 26
        Me.XtraTabControlSubscriberQuery.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageSubscrQryMatch, Me.XtraTabPageSubscrQryTest})
        '
        'XtraTabPageSubscrQryMatch
        '
        Me.XtraTabPageSubscrQryMatch.Controls.Add(Me.GridControlSubscrQryMatch)
        Me.XtraTabPageSubscrQryMatch.Name = "XtraTabPageSubscrQryMatch"
        Me.XtraTabPageSubscrQryMatch.Size = New System.Drawing.Size(629, 414)
        Me.XtraTabPageSubscrQryMatch.Text = "Match Query To Filters"
        '
        'GridControlSubscrQryMatch
        '
        Me.GridControlSubscrQryMatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControlSubscrQryMatch.Location = New System.Drawing.Point(0, 0)
        Me.GridControlSubscrQryMatch.MainView = Me.GridViewSubscrQryMatch
        Me.GridControlSubscrQryMatch.Name = "GridControlSubscrQryMatch"
        Me.GridControlSubscrQryMatch.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riLookUpEditFilterPropertyNames})
        Me.GridControlSubscrQryMatch.Size = New System.Drawing.Size(629, 414)
        Me.GridControlSubscrQryMatch.TabIndex = 26
        Me.GridControlSubscrQryMatch.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewSubscrQryMatch})
        '
        'GridViewSubscrQryMatch
        '
        Me.GridViewSubscrQryMatch.GridControl = Me.GridControlSubscrQryMatch
        Me.GridViewSubscrQryMatch.Name = "GridViewSubscrQryMatch"
        Me.GridViewSubscrQryMatch.OptionsCustomization.AllowFilter = False
        Me.GridViewSubscrQryMatch.OptionsView.ShowGroupPanel = False
        '
        'riLookUpEditFilterPropertyNames
        '
        Me.riLookUpEditFilterPropertyNames.AutoHeight = False
        Me.riLookUpEditFilterPropertyNames.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.riLookUpEditFilterPropertyNames.Name = "riLookUpEditFilterPropertyNames"
        Me.riLookUpEditFilterPropertyNames.NullText = ""
        '
        'XtraTabPageSubscrQryTest
        '
        Me.XtraTabPageSubscrQryTest.Controls.Add(Me.gridSubscriberQueryTest)
        Me.XtraTabPageSubscrQryTest.Name = "XtraTabPageSubscrQryTest"
        Me.XtraTabPageSubscrQryTest.Size = New System.Drawing.Size(629, 414)
        Me.XtraTabPageSubscrQryTest.Text = "Test"
        '
        'gridSubscriberQueryTest
        '
        Me.gridSubscriberQueryTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridSubscriberQueryTest.Location = New System.Drawing.Point(0, 0)
        Me.gridSubscriberQueryTest.MainView = Me.GridView1
        Me.gridSubscriberQueryTest.Name = "gridSubscriberQueryTest"
        Me.gridSubscriberQueryTest.Size = New System.Drawing.Size(629, 414)
        Me.gridSubscriberQueryTest.TabIndex = 25
        Me.gridSubscriberQueryTest.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.gridSubscriberQueryTest
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsCustomization.AllowFilter = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'MemoEditSubscriberQuery
        '
        Me.MemoEditSubscriberQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MemoEditSubscriberQuery.Location = New System.Drawing.Point(9, 28)
        Me.MemoEditSubscriberQuery.Name = "MemoEditSubscriberQuery"
        Me.MemoEditSubscriberQuery.Size = New System.Drawing.Size(338, 420)
        Me.MemoEditSubscriberQuery.TabIndex = 23
        '
        'PanelControlStatus
        '
        Me.PanelControlStatus.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.PanelControlStatus.Appearance.Options.UseBackColor = True
        Me.PanelControlStatus.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControlStatus.Controls.Add(Me.LblCmbDeliveryStatusIdCaption)
        Me.PanelControlStatus.Controls.Add(Me.CmbDeliveryStatusId)
        Me.PanelControlStatus.Location = New System.Drawing.Point(823, 36)
        Me.PanelControlStatus.Name = "PanelControlStatus"
        Me.PanelControlStatus.Size = New System.Drawing.Size(200, 38)
        Me.PanelControlStatus.TabIndex = 17
        '
        'SubscriptionEditControl1
        '
        Me.SubscriptionEditControl1.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
        Me.SubscriptionEditControl1.BusinessObject = Nothing
        Me.SubscriptionEditControl1.ConcurTimeStamp = Nothing
        Me.SubscriptionEditControl1.CreatedDateTime = New Date(CType(0, Long))
        Me.SubscriptionEditControl1.DataObject = Nothing
        Me.SubscriptionEditControl1.DefaultValues = Nothing
        Me.SubscriptionEditControl1.DeletedDate = New Date(CType(0, Long))
        Me.SubscriptionEditControl1.EditValue = Nothing
        Me.SubscriptionEditControl1.IsDirty = True
        Me.SubscriptionEditControl1.IsInitializing = False
        Me.SubscriptionEditControl1.Location = New System.Drawing.Point(7, 36)
        Me.SubscriptionEditControl1.MessageID = 0
        Me.SubscriptionEditControl1.Name = "SubscriptionEditControl1"
        Me.SubscriptionEditControl1.OldId = Nothing
        Me.SubscriptionEditControl1.TorvoviaOnlyTabVisible = False
        Me.SubscriptionEditControl1.SavingParentRecord = False
        Me.SubscriptionEditControl1.Size = New System.Drawing.Size(805, 171)
        Me.SubscriptionEditControl1.TabIndex = 18
        '
        'OutputSubscriptionEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1040, 736)
        Me.Controls.Add(Me.SubscriptionEditControl1)
        Me.Controls.Add(Me.PanelControlStatus)
        Me.Controls.Add(Me.XtraTabCtrl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MinimumSize = New System.Drawing.Size(1050, 768)
        Me.Name = "OutputSubscriptionEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Output Subscription - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrl, 0)
        Me.Controls.SetChildIndex(Me.PanelControlStatus, 0)
        Me.Controls.SetChildIndex(Me.SubscriptionEditControl1, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbDeliveryFormatId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFilenameFormat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtEmailAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbDeliveryStatusId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtInformation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrl.ResumeLayout(False)
        Me.XtraTabPageFilterBy.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.PanelControlDataCustomCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlDataCustomCriteria.ResumeLayout(False)
        CType(Me.RadioGroupDataMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbReportCriteriaControlFilterArgumentID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageSendTo.ResumeLayout(False)
        CType(Me.PanelControlSendTo_Bottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSendTo_Bottom.ResumeLayout(False)
        Me.PanelControlSendTo_Bottom.PerformLayout()
        CType(Me.CmbSubscriberColumnAppendFilename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlSendTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSendTo.ResumeLayout(False)
        CType(Me.RadioGroupDeliveryMethodId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControlSendTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControlSendTo.ResumeLayout(False)
        Me.XtraTabPageSendToEmail.ResumeLayout(False)
        CType(Me.PanelControlEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlEmail.ResumeLayout(False)
        Me.PanelControlEmail.PerformLayout()
        CType(Me.CmbSubscriberColumnEmailAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageSendToWindowsShare.ResumeLayout(False)
        CType(Me.PanelControlWindowsShare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlWindowsShare.ResumeLayout(False)
        Me.PanelControlWindowsShare.PerformLayout()
        CType(Me.rsDirLookUpDeliveryPath, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageSendToFTP.ResumeLayout(False)
        CType(Me.PanelControlFTP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageInfo.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        Me.XtraTabPageProcesses.ResumeLayout(False)
        CType(Me.ScheduleProcessListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScheduleLogListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageSubscriberQuery.ResumeLayout(False)
        CType(Me.PanelControlSubscriberQuery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSubscriberQuery.ResumeLayout(False)
        Me.PanelControlSubscriberQuery.PerformLayout()
        CType(Me.XtraTabControlSubscriberQuery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControlSubscriberQuery.ResumeLayout(False)
        Me.XtraTabPageSubscrQryMatch.ResumeLayout(False)
        CType(Me.GridControlSubscrQryMatch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewSubscrQryMatch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riLookUpEditFilterPropertyNames, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageSubscrQryTest.ResumeLayout(False)
        CType(Me.gridSubscriberQueryTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEditSubscriberQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlStatus.ResumeLayout(False)
        Me.PanelControlStatus.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblCmbDeliveryFormatIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbDeliveryFormatId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblTxtFilenameFormatCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtFilenameFormat As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtDeliveryPathCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblTxtEmailAddressCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtEmailAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtSubscriberQueryCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblCmbDeliveryStatusIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbDeliveryStatusId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblMEdtInformationCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtInformation As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents XtraTabCtrl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageSendTo As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControlEmail As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlWindowsShare As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlFTP As DevExpress.XtraEditors.PanelControl
    Friend WithEvents XtraTabPageSubscriberQuery As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControlSubscriberQuery As DevExpress.XtraEditors.PanelControl
    Friend WithEvents MemoEditSubscriberQuery As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents gridSubscriberQueryTest As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents rsDirLookUpDeliveryPath As rsDirectoryLookUpControl
    Friend WithEvents XtraTabPageProcesses As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ScheduleProcessListControl1 As ScheduleProcessListControl
    Friend WithEvents XtraTabPageFilterBy As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents CmbReportCriteriaControlFilterArgumentID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents PanelControlDataCustomCriteria As DevExpress.XtraEditors.PanelControl
    Friend WithEvents RadioGroupDataMethod As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents XtraTabPageInfo As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControlDataFormat As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GenericReportCriteriaControl1 As rsBaseGenericUserControlContainer
    Friend WithEvents XtraTabControlSendTo As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageSendToEmail As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageSendToWindowsShare As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageSendToFTP As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControlSendTo As DevExpress.XtraEditors.PanelControl
    Friend WithEvents CmbSubscriberColumnEmailAddress As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RadioGroupDeliveryMethodId As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents CmbSubscriberColumnAppendFilename As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents XtraTabControlSubscriberQuery As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageSubscrQryMatch As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GridControlSubscrQryMatch As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewSubscrQryMatch As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents XtraTabPageSubscrQryTest As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents riLookUpEditFilterPropertyNames As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents ScheduleLogListControl1 As ScheduleLogListControl
    Friend WithEvents PanelControlSendTo_Bottom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlStatus As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SubscriptionEditControl1 As SubscriptionEditControl
End Class
