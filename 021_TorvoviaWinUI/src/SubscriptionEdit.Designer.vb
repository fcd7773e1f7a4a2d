<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubscriptionEdit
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubscriptionEdit))
    Me.SubscriptionEditControl1 = New Torvovia.WinUI.SubscriptionEditControl()
    Me.XtraTabCtrl = New DevExpress.XtraTab.XtraTabControl()
    Me.XtraTabPageGeneral = New DevExpress.XtraTab.XtraTabPage()
    Me.PanelControlStatus = New DevExpress.XtraEditors.PanelControl()
    Me.LblCmbDeliveryStatusIdCaption = New DevExpress.XtraEditors.LabelControl()
    Me.CmbDeliveryStatusId = New DevExpress.XtraEditors.LookUpEdit()
    Me.XtraTabPageFilterBy = New DevExpress.XtraTab.XtraTabPage()
    Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
    Me.LabelControlDataFormat = New DevExpress.XtraEditors.LabelControl()
    Me.PanelControlDataCustomCriteria = New DevExpress.XtraEditors.PanelControl()
    Me.GenericReportCriteriaControl1 = New Torvovia.WinUI.rsBaseGenericUserControlContainer()
    Me.RadioGroupDataMethod = New DevExpress.XtraEditors.RadioGroup()
    Me.CmbReportCriteriaControlFilterArgumentID = New DevExpress.XtraEditors.LookUpEdit()
    Me.XtraTabPageSendVia = New DevExpress.XtraTab.XtraTabPage()
    Me.PanelControlEmail = New DevExpress.XtraEditors.PanelControl()
    Me.CmbSubscriberColumnEmailAddress = New DevExpress.XtraEditors.LookUpEdit()
    Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
    Me.LblTxtEmailAddressCaption = New DevExpress.XtraEditors.LabelControl()
    Me.TxtEmailAddress = New DevExpress.XtraEditors.TextEdit()
    Me.PanelControlWindowsShare = New DevExpress.XtraEditors.PanelControl()
    Me.rsDirLookUpDeliveryPath = New Torvovia.WinUI.rsDirectoryLookUpControl()
    Me.LblTxtDeliveryPathCaption = New DevExpress.XtraEditors.LabelControl()
    Me.PanelControlFTP = New DevExpress.XtraEditors.PanelControl()
    Me.CmbFTPAccessId = New Torvovia.WinUI.WelteLix.GenericLookUpEdit()
    Me.XtraTabPageFileOptions = New DevExpress.XtraTab.XtraTabPage()
    Me.PanelControlFileOptions = New DevExpress.XtraEditors.PanelControl()
    Me.FileFormatControl1 = New Torvovia.WinUI.FileFormatControl()
    Me.XtraTabPageProcesses = New DevExpress.XtraTab.XtraTabPage()
    Me.ScheduleProcessListControl1 = New Torvovia.WinUI.ScheduleProcessListControl()
    Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
    Me.ScheduleLogListControl1 = New Torvovia.WinUI.ScheduleLogListControl()
    Me.XtraTabPageSubscriberQuery = New DevExpress.XtraTab.XtraTabPage()
    Me.SubscriptionDataDrivenControl1 = New Torvovia.WinUI.SubscriptionDataDrivenControl()
    Me.TabDeliveryMethod = New DevExpress.XtraTab.XtraTabControl()
    Me.TabPageEmail = New DevExpress.XtraTab.XtraTabPage()
    Me.TabPagePath = New DevExpress.XtraTab.XtraTabPage()
    Me.TabPageFtp = New DevExpress.XtraTab.XtraTabPage()
    Me.LblFtpAccessIdCaption = New DevExpress.XtraEditors.LabelControl()
    CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControlButtons.SuspendLayout()
    CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.XtraTabCtrlBase.SuspendLayout()
    CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.XtraTabCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.XtraTabCtrl.SuspendLayout()
    Me.XtraTabPageGeneral.SuspendLayout()
    CType(Me.PanelControlStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControlStatus.SuspendLayout()
    CType(Me.CmbDeliveryStatusId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.XtraTabPageFilterBy.SuspendLayout()
    CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControl1.SuspendLayout()
    CType(Me.PanelControlDataCustomCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControlDataCustomCriteria.SuspendLayout()
    CType(Me.RadioGroupDataMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CmbReportCriteriaControlFilterArgumentID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.XtraTabPageSendVia.SuspendLayout()
    CType(Me.PanelControlEmail, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControlEmail.SuspendLayout()
    CType(Me.CmbSubscriberColumnEmailAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.TxtEmailAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PanelControlWindowsShare, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControlWindowsShare.SuspendLayout()
    CType(Me.rsDirLookUpDeliveryPath, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PanelControlFTP, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControlFTP.SuspendLayout()
    Me.XtraTabPageFileOptions.SuspendLayout()
    CType(Me.PanelControlFileOptions, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControlFileOptions.SuspendLayout()
    CType(Me.FileFormatControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.XtraTabPageProcesses.SuspendLayout()
    CType(Me.ScheduleProcessListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ScheduleLogListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.XtraTabPageSubscriberQuery.SuspendLayout()
    CType(Me.SubscriptionDataDrivenControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.TabDeliveryMethod, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TabDeliveryMethod.SuspendLayout()
    Me.TabPageEmail.SuspendLayout()
    Me.TabPagePath.SuspendLayout()
    Me.TabPageFtp.SuspendLayout()
    Me.SuspendLayout()
    '
    'PanelControlButtons
    '
    Me.PanelControlButtons.Location = New System.Drawing.Point(0, 701)
    Me.PanelControlButtons.Size = New System.Drawing.Size(1014, 35)
    Me.PanelControlButtons.TabIndex = 14
    '
    'btnCancel
    '
    Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
    Me.btnCancel.Location = New System.Drawing.Point(932, 7)
    '
    'btnSave
    '
    Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
    Me.btnSave.Location = New System.Drawing.Point(853, 7)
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
    Me.Label1.Location = New System.Drawing.Point(928, 7)
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(849, 7)
    '
    'btnNew
    '
    Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
    Me.btnNew.Location = New System.Drawing.Point(774, 7)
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
    'SubscriptionEditControl1
    '
    Me.SubscriptionEditControl1.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
    Me.SubscriptionEditControl1.BusinessObject = Nothing
    Me.SubscriptionEditControl1.ConcurTimeStamp = Nothing
    Me.SubscriptionEditControl1.CreatedDateTime = New Date(CType(0, Long))
    Me.SubscriptionEditControl1.DataObject = Nothing
    Me.SubscriptionEditControl1.DefaultValues = Nothing
    Me.SubscriptionEditControl1.DeletedDate = New Date(CType(0, Long))
    Me.SubscriptionEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SubscriptionEditControl1.EditValue = Nothing
    Me.SubscriptionEditControl1.IsDirty = False
    Me.SubscriptionEditControl1.Location = New System.Drawing.Point(0, 0)
    Me.SubscriptionEditControl1.MessageID = 0
    Me.SubscriptionEditControl1.Name = "SubscriptionEditControl1"
    Me.SubscriptionEditControl1.OldId = Nothing
    Me.SubscriptionEditControl1.SavingParentRecord = False
    Me.SubscriptionEditControl1.Size = New System.Drawing.Size(1008, 635)
    Me.SubscriptionEditControl1.TabIndex = 15
    '
    'XtraTabCtrl
    '
    Me.XtraTabCtrl.Dock = System.Windows.Forms.DockStyle.Fill
    Me.XtraTabCtrl.HeaderButtons = CType(((DevExpress.XtraTab.TabButtons.Prev Or DevExpress.XtraTab.TabButtons.Next) _
            Or DevExpress.XtraTab.TabButtons.DropDown), DevExpress.XtraTab.TabButtons)
    Me.XtraTabCtrl.Location = New System.Drawing.Point(0, 0)
    Me.XtraTabCtrl.Name = "XtraTabCtrl"
    Me.XtraTabCtrl.SelectedTabPage = Me.XtraTabPageGeneral
    Me.XtraTabCtrl.Size = New System.Drawing.Size(1014, 701)
    Me.XtraTabCtrl.TabIndex = 16
    Me.XtraTabCtrl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageGeneral, Me.XtraTabPageFilterBy, Me.XtraTabPageSendVia, Me.XtraTabPageFileOptions, Me.XtraTabPageProcesses, Me.XtraTabPageSubscriberQuery})
    '
    'XtraTabPageGeneral
    '
    Me.XtraTabPageGeneral.Controls.Add(Me.SubscriptionEditControl1)
    Me.XtraTabPageGeneral.Controls.Add(Me.PanelControlStatus)
    Me.XtraTabPageGeneral.Name = "XtraTabPageGeneral"
    Me.XtraTabPageGeneral.Size = New System.Drawing.Size(1008, 673)
    Me.XtraTabPageGeneral.Text = "General"
    '
    'PanelControlStatus
    '
    Me.PanelControlStatus.Appearance.BackColor = System.Drawing.SystemColors.Control
    Me.PanelControlStatus.Appearance.Options.UseBackColor = True
    Me.PanelControlStatus.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    Me.PanelControlStatus.Controls.Add(Me.LblCmbDeliveryStatusIdCaption)
    Me.PanelControlStatus.Controls.Add(Me.CmbDeliveryStatusId)
    Me.PanelControlStatus.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.PanelControlStatus.Location = New System.Drawing.Point(0, 635)
    Me.PanelControlStatus.Name = "PanelControlStatus"
    Me.PanelControlStatus.Size = New System.Drawing.Size(1008, 38)
    Me.PanelControlStatus.TabIndex = 18
    '
    'LblCmbDeliveryStatusIdCaption
    '
    Me.LblCmbDeliveryStatusIdCaption.Location = New System.Drawing.Point(3, 13)
    Me.LblCmbDeliveryStatusIdCaption.Name = "LblCmbDeliveryStatusIdCaption"
    Me.LblCmbDeliveryStatusIdCaption.Size = New System.Drawing.Size(73, 13)
    Me.LblCmbDeliveryStatusIdCaption.TabIndex = 9
    Me.LblCmbDeliveryStatusIdCaption.Text = "Del&ivery Status"
    '
    'CmbDeliveryStatusId
    '
    Me.CmbDeliveryStatusId.Location = New System.Drawing.Point(141, 10)
    Me.CmbDeliveryStatusId.Name = "CmbDeliveryStatusId"
    Me.CmbDeliveryStatusId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.CmbDeliveryStatusId.Properties.NullText = ""
    Me.CmbDeliveryStatusId.Size = New System.Drawing.Size(91, 20)
    Me.CmbDeliveryStatusId.TabIndex = 10
    '
    'XtraTabPageFilterBy
    '
    Me.XtraTabPageFilterBy.Controls.Add(Me.PanelControl1)
    Me.XtraTabPageFilterBy.Name = "XtraTabPageFilterBy"
    Me.XtraTabPageFilterBy.Size = New System.Drawing.Size(1008, 673)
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
    Me.PanelControl1.Size = New System.Drawing.Size(1008, 673)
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
    Me.PanelControlDataCustomCriteria.Location = New System.Drawing.Point(174, 9)
    Me.PanelControlDataCustomCriteria.Name = "PanelControlDataCustomCriteria"
    Me.PanelControlDataCustomCriteria.Size = New System.Drawing.Size(815, 659)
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
    Me.GenericReportCriteriaControl1.Size = New System.Drawing.Size(805, 649)
    Me.GenericReportCriteriaControl1.TabIndex = 0
    '
    'RadioGroupDataMethod
    '
    Me.RadioGroupDataMethod.EditValue = 1
    Me.RadioGroupDataMethod.Location = New System.Drawing.Point(5, 31)
    Me.RadioGroupDataMethod.Name = "RadioGroupDataMethod"
    Me.RadioGroupDataMethod.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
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
    'XtraTabPageSendVia
    '
    Me.XtraTabPageSendVia.Controls.Add(Me.TabDeliveryMethod)
    Me.XtraTabPageSendVia.Name = "XtraTabPageSendVia"
    Me.XtraTabPageSendVia.Size = New System.Drawing.Size(1008, 673)
    Me.XtraTabPageSendVia.Text = "Send Via"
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
    Me.PanelControlEmail.Size = New System.Drawing.Size(964, 667)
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
    'LblTxtEmailAddressCaption
    '
    Me.LblTxtEmailAddressCaption.Location = New System.Drawing.Point(20, 9)
    Me.LblTxtEmailAddressCaption.Name = "LblTxtEmailAddressCaption"
    Me.LblTxtEmailAddressCaption.Size = New System.Drawing.Size(66, 13)
    Me.LblTxtEmailAddressCaption.TabIndex = 12
    Me.LblTxtEmailAddressCaption.Text = "E&mail Address"
    '
    'TxtEmailAddress
    '
    Me.TxtEmailAddress.Location = New System.Drawing.Point(285, 6)
    Me.TxtEmailAddress.Name = "TxtEmailAddress"
    Me.TxtEmailAddress.Size = New System.Drawing.Size(333, 20)
    Me.TxtEmailAddress.TabIndex = 13
    '
    'PanelControlWindowsShare
    '
    Me.PanelControlWindowsShare.Controls.Add(Me.rsDirLookUpDeliveryPath)
    Me.PanelControlWindowsShare.Controls.Add(Me.LblTxtDeliveryPathCaption)
    Me.PanelControlWindowsShare.Dock = System.Windows.Forms.DockStyle.Fill
    Me.PanelControlWindowsShare.Location = New System.Drawing.Point(0, 0)
    Me.PanelControlWindowsShare.Name = "PanelControlWindowsShare"
    Me.PanelControlWindowsShare.Size = New System.Drawing.Size(964, 667)
    Me.PanelControlWindowsShare.TabIndex = 0
    '
    'rsDirLookUpDeliveryPath
    '
    Me.rsDirLookUpDeliveryPath.Appearance.BackColor = System.Drawing.SystemColors.Control
    Me.rsDirLookUpDeliveryPath.Appearance.Options.UseBackColor = True
    Me.rsDirLookUpDeliveryPath.CaptionText = "< Caption >"
    Me.rsDirLookUpDeliveryPath.CaptionWidth = 67
    Me.rsDirLookUpDeliveryPath.DialogTitle = ""
    Me.rsDirLookUpDeliveryPath.LeftPadding = 0
    Me.rsDirLookUpDeliveryPath.Location = New System.Drawing.Point(107, 13)
    Me.rsDirLookUpDeliveryPath.Name = "rsDirLookUpDeliveryPath"
    Me.rsDirLookUpDeliveryPath.ShowCaption = False
    Me.rsDirLookUpDeliveryPath.Size = New System.Drawing.Size(688, 20)
    Me.rsDirLookUpDeliveryPath.TabIndex = 4
    '
    'LblTxtDeliveryPathCaption
    '
    Me.LblTxtDeliveryPathCaption.Location = New System.Drawing.Point(13, 16)
    Me.LblTxtDeliveryPathCaption.Name = "LblTxtDeliveryPathCaption"
    Me.LblTxtDeliveryPathCaption.Size = New System.Drawing.Size(64, 13)
    Me.LblTxtDeliveryPathCaption.TabIndex = 0
    Me.LblTxtDeliveryPathCaption.Text = "De&livery Path"
    '
    'PanelControlFTP
    '
    Me.PanelControlFTP.Controls.Add(Me.LblFtpAccessIdCaption)
    Me.PanelControlFTP.Controls.Add(Me.CmbFTPAccessId)
    Me.PanelControlFTP.Dock = System.Windows.Forms.DockStyle.Fill
    Me.PanelControlFTP.Location = New System.Drawing.Point(0, 0)
    Me.PanelControlFTP.Name = "PanelControlFTP"
    Me.PanelControlFTP.Size = New System.Drawing.Size(964, 667)
    Me.PanelControlFTP.TabIndex = 19
    '
    'CmbFTPAccessId
    '
    Me.CmbFTPAccessId.Location = New System.Drawing.Point(73, 17)
    Me.CmbFTPAccessId.Name = "CmbFTPAccessId"
    Me.CmbFTPAccessId.NullItemIndex = Torvovia.Interfaces.Constants.addItemIndex.AddItemIndex
    Me.CmbFTPAccessId.Size = New System.Drawing.Size(530, 20)
    Me.CmbFTPAccessId.TabIndex = 21
    '
    'XtraTabPageFileOptions
    '
    Me.XtraTabPageFileOptions.Controls.Add(Me.PanelControlFileOptions)
    Me.XtraTabPageFileOptions.Name = "XtraTabPageFileOptions"
    Me.XtraTabPageFileOptions.Size = New System.Drawing.Size(1008, 673)
    Me.XtraTabPageFileOptions.Text = "File Options"
    '
    'PanelControlFileOptions
    '
    Me.PanelControlFileOptions.Appearance.BackColor = System.Drawing.SystemColors.Control
    Me.PanelControlFileOptions.Appearance.Options.UseBackColor = True
    Me.PanelControlFileOptions.Controls.Add(Me.FileFormatControl1)
    Me.PanelControlFileOptions.Dock = System.Windows.Forms.DockStyle.Fill
    Me.PanelControlFileOptions.Location = New System.Drawing.Point(0, 0)
    Me.PanelControlFileOptions.Name = "PanelControlFileOptions"
    Me.PanelControlFileOptions.Size = New System.Drawing.Size(1008, 673)
    Me.PanelControlFileOptions.TabIndex = 21
    '
    'FileFormatControl1
    '
    Me.FileFormatControl1.Appearance.BackColor = System.Drawing.Color.Transparent
    Me.FileFormatControl1.Appearance.Options.UseBackColor = True
    Me.FileFormatControl1.FileName = ""
    Me.FileFormatControl1.IsDirty = False
    Me.FileFormatControl1.Location = New System.Drawing.Point(11, 5)
    Me.FileFormatControl1.Name = "FileFormatControl1"
    Me.FileFormatControl1.Size = New System.Drawing.Size(385, 364)
    Me.FileFormatControl1.TabIndex = 0
    Me.FileFormatControl1.TokenListSQL = ""
    '
    'XtraTabPageProcesses
    '
    Me.XtraTabPageProcesses.Controls.Add(Me.ScheduleProcessListControl1)
    Me.XtraTabPageProcesses.Controls.Add(Me.SplitterControl1)
    Me.XtraTabPageProcesses.Controls.Add(Me.ScheduleLogListControl1)
    Me.XtraTabPageProcesses.Name = "XtraTabPageProcesses"
    Me.XtraTabPageProcesses.Size = New System.Drawing.Size(1008, 673)
    Me.XtraTabPageProcesses.Text = "When"
    '
    'ScheduleProcessListControl1
    '
    Me.ScheduleProcessListControl1.AfterSortFocusFirstRow = True
    Me.ScheduleProcessListControl1.AllowEnforcedDelete = True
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
    Me.ScheduleProcessListControl1.ObjectChangedEventProcessing = False
    Me.ScheduleProcessListControl1.PreserveGridLayoutOnRefresh = True
    Me.ScheduleProcessListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
    Me.ScheduleProcessListControl1.ShowAutoFilterRow = False
    Me.ScheduleProcessListControl1.ShowFilters = False
    Me.ScheduleProcessListControl1.ShowGroupByBox = False
    Me.ScheduleProcessListControl1.Size = New System.Drawing.Size(549, 673)
    Me.ScheduleProcessListControl1.TabIndex = 0
    Me.ScheduleProcessListControl1.ToolTip = Nothing
    Me.ScheduleProcessListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
    Me.ScheduleProcessListControl1.ToolTipTitle = Nothing
    Me.ScheduleProcessListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
    '
    'SplitterControl1
    '
    Me.SplitterControl1.Dock = System.Windows.Forms.DockStyle.Right
    Me.SplitterControl1.Location = New System.Drawing.Point(549, 0)
    Me.SplitterControl1.Name = "SplitterControl1"
    Me.SplitterControl1.Size = New System.Drawing.Size(5, 673)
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
    Me.ScheduleLogListControl1.Location = New System.Drawing.Point(554, 0)
    Me.ScheduleLogListControl1.MiniVersion = False
    Me.ScheduleLogListControl1.Name = "ScheduleLogListControl1"
    Me.ScheduleLogListControl1.NewRowOnTop = False
    Me.ScheduleLogListControl1.ObjectChangedEventProcessing = False
    Me.ScheduleLogListControl1.PreserveGridLayoutOnRefresh = True
    Me.ScheduleLogListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
    Me.ScheduleLogListControl1.ShowAddButton = False
    Me.ScheduleLogListControl1.ShowAutoFilterRow = False
    Me.ScheduleLogListControl1.ShowDeleteButton = False
    Me.ScheduleLogListControl1.ShowEditButton = False
    Me.ScheduleLogListControl1.ShowFilters = False
    Me.ScheduleLogListControl1.ShowGridButtons = False
    Me.ScheduleLogListControl1.ShowGroupByBox = False
    Me.ScheduleLogListControl1.Size = New System.Drawing.Size(454, 673)
    Me.ScheduleLogListControl1.TabIndex = 1
    Me.ScheduleLogListControl1.ToolTip = Nothing
    Me.ScheduleLogListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
    Me.ScheduleLogListControl1.ToolTipTitle = Nothing
    Me.ScheduleLogListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
    '
    'XtraTabPageSubscriberQuery
    '
    Me.XtraTabPageSubscriberQuery.Controls.Add(Me.SubscriptionDataDrivenControl1)
    Me.XtraTabPageSubscriberQuery.Name = "XtraTabPageSubscriberQuery"
    Me.XtraTabPageSubscriberQuery.Size = New System.Drawing.Size(1008, 673)
    Me.XtraTabPageSubscriberQuery.Text = "Subscriber Query"
    '
    'SubscriptionDataDrivenControl1
    '
    Me.SubscriptionDataDrivenControl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SubscriptionDataDrivenControl1.IsDirty = False
    Me.SubscriptionDataDrivenControl1.Location = New System.Drawing.Point(0, 0)
    Me.SubscriptionDataDrivenControl1.Name = "SubscriptionDataDrivenControl1"
    Me.SubscriptionDataDrivenControl1.Size = New System.Drawing.Size(1008, 673)
    Me.SubscriptionDataDrivenControl1.TabIndex = 1
    '
    'TabDeliveryMethod
    '
    Me.TabDeliveryMethod.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabDeliveryMethod.HeaderLocation = DevExpress.XtraTab.TabHeaderLocation.Top
    Me.TabDeliveryMethod.HeaderOrientation = DevExpress.XtraTab.TabOrientation.Horizontal
    Me.TabDeliveryMethod.Location = New System.Drawing.Point(0, 0)
    Me.TabDeliveryMethod.Name = "TabDeliveryMethod"
    Me.TabDeliveryMethod.SelectedTabPage = Me.TabPageEmail
    Me.TabDeliveryMethod.Size = New System.Drawing.Size(1008, 673)
    Me.TabDeliveryMethod.TabIndex = 16
    Me.TabDeliveryMethod.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabPageEmail, Me.TabPagePath, Me.TabPageFtp})
    '
    'TabPageEmail
    '
    Me.TabPageEmail.Controls.Add(Me.PanelControlEmail)
    Me.TabPageEmail.Name = "TabPageEmail"
    Me.TabPageEmail.Size = New System.Drawing.Size(964, 667)
    Me.TabPageEmail.Text = "Email"
    '
    'TabPagePath
    '
    Me.TabPagePath.Controls.Add(Me.PanelControlWindowsShare)
    Me.TabPagePath.Name = "TabPagePath"
    Me.TabPagePath.Size = New System.Drawing.Size(964, 667)
    Me.TabPagePath.Text = "Path"
    '
    'TabPageFtp
    '
    Me.TabPageFtp.Controls.Add(Me.PanelControlFTP)
    Me.TabPageFtp.Name = "TabPageFtp"
    Me.TabPageFtp.Size = New System.Drawing.Size(964, 667)
    Me.TabPageFtp.Text = "FTP"
    '
    'LblFtpAccessIdCaption
    '
    Me.LblFtpAccessIdCaption.Location = New System.Drawing.Point(14, 20)
    Me.LblFtpAccessIdCaption.Name = "LblFtpAccessIdCaption"
    Me.LblFtpAccessIdCaption.Size = New System.Drawing.Size(52, 13)
    Me.LblFtpAccessIdCaption.TabIndex = 22
    Me.LblFtpAccessIdCaption.Text = "Ftp Access"
    '
    'SubscriptionEdit
    '
    Me.Appearance.BackColor = System.Drawing.SystemColors.Control
    Me.Appearance.Options.UseBackColor = True
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.ClientSize = New System.Drawing.Size(1014, 736)
    Me.Controls.Add(Me.XtraTabCtrl)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
    Me.Name = "SubscriptionEdit"
    Me.ShowBaseTabControl = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Subscription - Edit (Advanced)"
    Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
    Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
    Me.Controls.SetChildIndex(Me.XtraTabCtrl, 0)
    CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControlButtons.ResumeLayout(False)
    CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
    Me.XtraTabCtrlBase.ResumeLayout(False)
    CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.XtraTabCtrl, System.ComponentModel.ISupportInitialize).EndInit()
    Me.XtraTabCtrl.ResumeLayout(False)
    Me.XtraTabPageGeneral.ResumeLayout(False)
    CType(Me.PanelControlStatus, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControlStatus.ResumeLayout(False)
    Me.PanelControlStatus.PerformLayout()
    CType(Me.CmbDeliveryStatusId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    Me.XtraTabPageFilterBy.ResumeLayout(False)
    CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControl1.ResumeLayout(False)
    Me.PanelControl1.PerformLayout()
    CType(Me.PanelControlDataCustomCriteria, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControlDataCustomCriteria.ResumeLayout(False)
    CType(Me.RadioGroupDataMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.CmbReportCriteriaControlFilterArgumentID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    Me.XtraTabPageSendVia.ResumeLayout(False)
    CType(Me.PanelControlEmail, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControlEmail.ResumeLayout(False)
    Me.PanelControlEmail.PerformLayout()
    CType(Me.CmbSubscriberColumnEmailAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.TxtEmailAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PanelControlWindowsShare, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControlWindowsShare.ResumeLayout(False)
    Me.PanelControlWindowsShare.PerformLayout()
    CType(Me.rsDirLookUpDeliveryPath, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PanelControlFTP, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControlFTP.ResumeLayout(False)
    Me.PanelControlFTP.PerformLayout()
    Me.XtraTabPageFileOptions.ResumeLayout(False)
    CType(Me.PanelControlFileOptions, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControlFileOptions.ResumeLayout(False)
    CType(Me.FileFormatControl1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.XtraTabPageProcesses.ResumeLayout(False)
    CType(Me.ScheduleProcessListControl1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ScheduleLogListControl1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.XtraTabPageSubscriberQuery.ResumeLayout(False)
    CType(Me.SubscriptionDataDrivenControl1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.TabDeliveryMethod, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TabDeliveryMethod.ResumeLayout(False)
    Me.TabPageEmail.ResumeLayout(False)
    Me.TabPagePath.ResumeLayout(False)
    Me.TabPageFtp.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents SubscriptionEditControl1 As Torvovia.WinUI.SubscriptionEditControl
  Friend WithEvents XtraTabCtrl As DevExpress.XtraTab.XtraTabControl
  Friend WithEvents XtraTabPageFilterBy As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
  Friend WithEvents LabelControlDataFormat As DevExpress.XtraEditors.LabelControl
  Friend WithEvents PanelControlDataCustomCriteria As DevExpress.XtraEditors.PanelControl
  Friend WithEvents GenericReportCriteriaControl1 As Torvovia.WinUI.rsBaseGenericUserControlContainer
  Friend WithEvents RadioGroupDataMethod As DevExpress.XtraEditors.RadioGroup
  Friend WithEvents CmbReportCriteriaControlFilterArgumentID As DevExpress.XtraEditors.LookUpEdit
  Friend WithEvents XtraTabPageGeneral As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents XtraTabPageSendVia As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents PanelControlFileOptions As DevExpress.XtraEditors.PanelControl
  Friend WithEvents PanelControlEmail As DevExpress.XtraEditors.PanelControl
  Friend WithEvents CmbSubscriberColumnEmailAddress As DevExpress.XtraEditors.LookUpEdit
  Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
  Friend WithEvents LblTxtEmailAddressCaption As DevExpress.XtraEditors.LabelControl
  Friend WithEvents TxtEmailAddress As DevExpress.XtraEditors.TextEdit
  Friend WithEvents PanelControlWindowsShare As DevExpress.XtraEditors.PanelControl
  Friend WithEvents rsDirLookUpDeliveryPath As Torvovia.WinUI.rsDirectoryLookUpControl
  Friend WithEvents LblTxtDeliveryPathCaption As DevExpress.XtraEditors.LabelControl
  Friend WithEvents PanelControlFTP As DevExpress.XtraEditors.PanelControl
  Friend WithEvents XtraTabPageProcesses As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents ScheduleProcessListControl1 As Torvovia.WinUI.ScheduleProcessListControl
  Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
  Friend WithEvents ScheduleLogListControl1 As Torvovia.WinUI.ScheduleLogListControl
  Friend WithEvents XtraTabPageSubscriberQuery As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents PanelControlStatus As DevExpress.XtraEditors.PanelControl
  Friend WithEvents LblCmbDeliveryStatusIdCaption As DevExpress.XtraEditors.LabelControl
  Friend WithEvents CmbDeliveryStatusId As DevExpress.XtraEditors.LookUpEdit
  Friend WithEvents XtraTabPageFileOptions As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents CmbFTPAccessId As Torvovia.WinUI.WelteLix.GenericLookUpEdit
  Friend WithEvents SubscriptionDataDrivenControl1 As SubscriptionDataDrivenControl
  Friend WithEvents FileFormatControl1 As Torvovia.WinUI.FileFormatControl
  Friend WithEvents TabDeliveryMethod As DevExpress.XtraTab.XtraTabControl
  Friend WithEvents TabPageEmail As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents TabPagePath As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents TabPageFtp As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents LblFtpAccessIdCaption As DevExpress.XtraEditors.LabelControl
End Class
