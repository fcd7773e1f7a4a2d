<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubscriptionWizard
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
        Me.WizardControl1 = New DevExpress.XtraWizard.WizardControl()
        Me.WelcomeWizardPage1 = New DevExpress.XtraWizard.WelcomeWizardPage()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.WizardPageOpeningPage = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlNameAndDescription = New DevExpress.XtraEditors.PanelControl()
        Me.LblTxtOutputSubscriptionNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LblMEdtInformationCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtSubscriptionName = New DevExpress.XtraEditors.TextEdit()
        Me.MEdtInformation = New DevExpress.XtraEditors.MemoEdit()
        Me.WizardPageLastPage = New DevExpress.XtraWizard.CompletionWizardPage()
        Me.PanelControlLastPage = New DevExpress.XtraEditors.PanelControl()
        Me.MemoEditSummaryDetails = New DevExpress.XtraEditors.MemoEdit()
        Me.WizardPageChooseProcess = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlChooseATask = New DevExpress.XtraEditors.PanelControl()
        Me.RadioGroupSubscriptionTypeId = New DevExpress.XtraEditors.RadioGroup()
        Me.WizardPageWhen = New DevExpress.XtraWizard.WizardPage()
        Me.ScheduleProcessEditControl1 = New ScheduleProcessEditControl()
        Me.WizardPageDataDriven = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlSubscriberQuery = New DevExpress.XtraEditors.PanelControl()
        Me.SubscriptionDataDrivenControl1 = New SubscriptionDataDrivenControl()
        Me.WizardPageChooseFilterBy = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlFilterBy = New DevExpress.XtraEditors.PanelControl()
        Me.RadioGroupDataMethod = New DevExpress.XtraEditors.RadioGroup()
        Me.WizardPageCustomReportCriteria = New DevExpress.XtraWizard.WizardPage()
        Me.GenericReportCriteriaControl1 = New Torvovia.WinUI.rsBaseGenericUserControlContainer()
        Me.WizardPagePreSavedReportCriteria = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlPreSavedReportCriteria = New DevExpress.XtraEditors.PanelControl()
        Me.CmbReportCriteriaControlFilterArgumentID = New DevExpress.XtraEditors.LookUpEdit()
        Me.WizardPageSendVia = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlSendVia = New DevExpress.XtraEditors.PanelControl()
        Me.RadioGroupDeliveryMethodId = New DevExpress.XtraEditors.RadioGroup()
        Me.WizardPageSendViaEmail = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlEmail = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControlViaEmailDataDriven = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.CmbSubscriberColumnEmailAddress = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblTxtEmailAddressCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtEmailAddress = New DevExpress.XtraEditors.TextEdit()
        Me.WizardPageCopyToWindowsFileShare = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlCopyToFileShare = New DevExpress.XtraEditors.PanelControl()
        Me.rsDirLookUpDeliveryPath = New Torvovia.WinUI.rsDirectoryLookUpControl()
        Me.LblTxtDeliveryPathCaption = New DevExpress.XtraEditors.LabelControl()
        Me.WizardPageSendViaFTP = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlSendViaFTP = New DevExpress.XtraEditors.PanelControl()
        Me.LblFtpAccessCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbFTPAccessId = New Torvovia.WinUI.WelteLix.GenericLookUpEdit()
        Me.WizardPageSaveFileAs = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlFileOptions = New DevExpress.XtraEditors.PanelControl()
        Me.FileFormatControl1 = New FileFormatControl()
        Me.WizardPageSelectReport = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlSelectReport = New DevExpress.XtraEditors.PanelControl()
        Me.ListBoxControlReports = New DevExpress.XtraEditors.ListBoxControl()
        Me.WizardPageSelectInternalProcess = New DevExpress.XtraWizard.WizardPage()
        Me.PanelControlSelectAnInternaProcess = New DevExpress.XtraEditors.PanelControl()
        Me.ListBoxControlInternalProcess = New DevExpress.XtraEditors.ListBoxControl()
        Me.ErrProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardControl1.SuspendLayout()
        Me.WelcomeWizardPage1.SuspendLayout()
        Me.WizardPageOpeningPage.SuspendLayout()
        CType(Me.PanelControlNameAndDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlNameAndDescription.SuspendLayout()
        CType(Me.TxtSubscriptionName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtInformation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageLastPage.SuspendLayout()
        CType(Me.PanelControlLastPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlLastPage.SuspendLayout()
        CType(Me.MemoEditSummaryDetails.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageChooseProcess.SuspendLayout()
        CType(Me.PanelControlChooseATask, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlChooseATask.SuspendLayout()
        CType(Me.RadioGroupSubscriptionTypeId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageWhen.SuspendLayout()
        Me.WizardPageDataDriven.SuspendLayout()
        CType(Me.PanelControlSubscriberQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSubscriberQuery.SuspendLayout()
        CType(Me.SubscriptionDataDrivenControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageChooseFilterBy.SuspendLayout()
        CType(Me.PanelControlFilterBy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlFilterBy.SuspendLayout()
        CType(Me.RadioGroupDataMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageCustomReportCriteria.SuspendLayout()
        Me.WizardPagePreSavedReportCriteria.SuspendLayout()
        CType(Me.PanelControlPreSavedReportCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlPreSavedReportCriteria.SuspendLayout()
        CType(Me.CmbReportCriteriaControlFilterArgumentID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageSendVia.SuspendLayout()
        CType(Me.PanelControlSendVia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSendVia.SuspendLayout()
        CType(Me.RadioGroupDeliveryMethodId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageSendViaEmail.SuspendLayout()
        CType(Me.PanelControlEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlEmail.SuspendLayout()
        CType(Me.PanelControlViaEmailDataDriven, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlViaEmailDataDriven.SuspendLayout()
        CType(Me.CmbSubscriberColumnEmailAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtEmailAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageCopyToWindowsFileShare.SuspendLayout()
        CType(Me.PanelControlCopyToFileShare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlCopyToFileShare.SuspendLayout()
        CType(Me.rsDirLookUpDeliveryPath, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageSendViaFTP.SuspendLayout()
        CType(Me.PanelControlSendViaFTP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSendViaFTP.SuspendLayout()
        CType(Me.CmbFTPAccessId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageSaveFileAs.SuspendLayout()
        CType(Me.PanelControlFileOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlFileOptions.SuspendLayout()
        CType(Me.FileFormatControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageSelectReport.SuspendLayout()
        CType(Me.PanelControlSelectReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSelectReport.SuspendLayout()
        CType(Me.ListBoxControlReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageSelectInternalProcess.SuspendLayout()
        CType(Me.PanelControlSelectAnInternaProcess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSelectAnInternaProcess.SuspendLayout()
        CType(Me.ListBoxControlInternalProcess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WizardControl1
        '
        Me.WizardControl1.Controls.Add(Me.WelcomeWizardPage1)
        Me.WizardControl1.Controls.Add(Me.WizardPageOpeningPage)
        Me.WizardControl1.Controls.Add(Me.WizardPageLastPage)
        Me.WizardControl1.Controls.Add(Me.WizardPageChooseProcess)
        Me.WizardControl1.Controls.Add(Me.WizardPageWhen)
        Me.WizardControl1.Controls.Add(Me.WizardPageDataDriven)
        Me.WizardControl1.Controls.Add(Me.WizardPageChooseFilterBy)
        Me.WizardControl1.Controls.Add(Me.WizardPageCustomReportCriteria)
        Me.WizardControl1.Controls.Add(Me.WizardPagePreSavedReportCriteria)
        Me.WizardControl1.Controls.Add(Me.WizardPageSendVia)
        Me.WizardControl1.Controls.Add(Me.WizardPageSendViaEmail)
        Me.WizardControl1.Controls.Add(Me.WizardPageCopyToWindowsFileShare)
        Me.WizardControl1.Controls.Add(Me.WizardPageSendViaFTP)
        Me.WizardControl1.Controls.Add(Me.WizardPageSaveFileAs)
        Me.WizardControl1.Controls.Add(Me.WizardPageSelectReport)
        Me.WizardControl1.Controls.Add(Me.WizardPageSelectInternalProcess)
        Me.WizardControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardControl1.Location = New System.Drawing.Point(0, 0)
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.Pages.AddRange(New DevExpress.XtraWizard.BaseWizardPage() {Me.WelcomeWizardPage1, Me.WizardPageOpeningPage, Me.WizardPageWhen, Me.WizardPageChooseProcess, Me.WizardPageSelectReport, Me.WizardPageDataDriven, Me.WizardPageChooseFilterBy, Me.WizardPageCustomReportCriteria, Me.WizardPagePreSavedReportCriteria, Me.WizardPageSendVia, Me.WizardPageSendViaEmail, Me.WizardPageCopyToWindowsFileShare, Me.WizardPageSendViaFTP, Me.WizardPageSaveFileAs, Me.WizardPageSelectInternalProcess, Me.WizardPageLastPage})
        Me.WizardControl1.Size = New System.Drawing.Size(1008, 730)
        Me.WizardControl1.Text = "Create a Simple Subscription"
        Me.WizardControl1.WizardStyle = DevExpress.XtraWizard.WizardStyle.WizardAero
        '
        'WelcomeWizardPage1
        '
        Me.WelcomeWizardPage1.Controls.Add(Me.LabelControl4)
        Me.WelcomeWizardPage1.Controls.Add(Me.LabelControl1)
        Me.WelcomeWizardPage1.IntroductionText = "Use this wizard to quickly create a simple subscription. For more advanced option" &
    "s or settings, use the Add Subscription Advanced from the pop-up menu."
        Me.WelcomeWizardPage1.Name = "WelcomeWizardPage1"
        Me.WelcomeWizardPage1.Size = New System.Drawing.Size(948, 562)
        Me.WelcomeWizardPage1.Text = "Create a Simple Subscription"
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Options.UseTextOptions = True
        Me.LabelControl4.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl4.Location = New System.Drawing.Point(13, 42)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(915, 32)
        Me.LabelControl4.TabIndex = 1
        Me.LabelControl4.Text = "For more advanced options or settings, use the Add Subscription (Advanced) from t" &
    "he schedule button's pop-up menu found on most report criteria selection forms."
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Options.UseTextOptions = True
        Me.LabelControl1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl1.Location = New System.Drawing.Point(13, 12)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(915, 26)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Use this wizard to quickly create a simple subscription. "
        '
        'WizardPageOpeningPage
        '
        Me.WizardPageOpeningPage.Controls.Add(Me.PanelControlNameAndDescription)
        Me.WizardPageOpeningPage.Name = "WizardPageOpeningPage"
        Me.WizardPageOpeningPage.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageOpeningPage.Text = "Give the Subscription a name"
        '
        'PanelControlNameAndDescription
        '
        Me.PanelControlNameAndDescription.Controls.Add(Me.LblTxtOutputSubscriptionNameCaption)
        Me.PanelControlNameAndDescription.Controls.Add(Me.LblMEdtInformationCaption)
        Me.PanelControlNameAndDescription.Controls.Add(Me.TxtSubscriptionName)
        Me.PanelControlNameAndDescription.Controls.Add(Me.MEdtInformation)
        Me.PanelControlNameAndDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlNameAndDescription.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlNameAndDescription.Name = "PanelControlNameAndDescription"
        Me.PanelControlNameAndDescription.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlNameAndDescription.TabIndex = 0
        '
        'LblTxtOutputSubscriptionNameCaption
        '
        Me.LblTxtOutputSubscriptionNameCaption.Location = New System.Drawing.Point(16, 15)
        Me.LblTxtOutputSubscriptionNameCaption.Name = "LblTxtOutputSubscriptionNameCaption"
        Me.LblTxtOutputSubscriptionNameCaption.Size = New System.Drawing.Size(27, 13)
        Me.LblTxtOutputSubscriptionNameCaption.TabIndex = 0
        Me.LblTxtOutputSubscriptionNameCaption.Text = "N&ame"
        '
        'LblMEdtInformationCaption
        '
        Me.LblMEdtInformationCaption.Location = New System.Drawing.Point(16, 54)
        Me.LblMEdtInformationCaption.Name = "LblMEdtInformationCaption"
        Me.LblMEdtInformationCaption.Size = New System.Drawing.Size(53, 13)
        Me.LblMEdtInformationCaption.TabIndex = 2
        Me.LblMEdtInformationCaption.Text = "Description"
        '
        'TxtSubscriptionName
        '
        Me.TxtSubscriptionName.EditValue = ""
        Me.TxtSubscriptionName.Location = New System.Drawing.Point(148, 15)
        Me.TxtSubscriptionName.Name = "TxtSubscriptionName"
        Me.TxtSubscriptionName.Properties.MaxLength = 100
        Me.TxtSubscriptionName.Size = New System.Drawing.Size(530, 20)
        Me.TxtSubscriptionName.TabIndex = 1
        '
        'MEdtInformation
        '
        Me.MEdtInformation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MEdtInformation.Location = New System.Drawing.Point(148, 52)
        Me.MEdtInformation.Name = "MEdtInformation"
        Me.MEdtInformation.Size = New System.Drawing.Size(530, 495)
        Me.MEdtInformation.TabIndex = 3
        '
        'WizardPageLastPage
        '
        Me.WizardPageLastPage.Controls.Add(Me.PanelControlLastPage)
        Me.WizardPageLastPage.Name = "WizardPageLastPage"
        Me.WizardPageLastPage.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageLastPage.Text = "Summary"
        '
        'PanelControlLastPage
        '
        Me.PanelControlLastPage.Controls.Add(Me.MemoEditSummaryDetails)
        Me.PanelControlLastPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlLastPage.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlLastPage.Name = "PanelControlLastPage"
        Me.PanelControlLastPage.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlLastPage.TabIndex = 19
        '
        'MemoEditSummaryDetails
        '
        Me.MemoEditSummaryDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MemoEditSummaryDetails.Location = New System.Drawing.Point(32, 19)
        Me.MemoEditSummaryDetails.Name = "MemoEditSummaryDetails"
        Me.MemoEditSummaryDetails.Properties.ReadOnly = True
        Me.MemoEditSummaryDetails.Size = New System.Drawing.Size(885, 522)
        Me.MemoEditSummaryDetails.TabIndex = 4
        '
        'WizardPageChooseProcess
        '
        Me.WizardPageChooseProcess.Controls.Add(Me.PanelControlChooseATask)
        Me.WizardPageChooseProcess.Name = "WizardPageChooseProcess"
        Me.WizardPageChooseProcess.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageChooseProcess.Text = "Choose a task"
        '
        'PanelControlChooseATask
        '
        Me.PanelControlChooseATask.Controls.Add(Me.RadioGroupSubscriptionTypeId)
        Me.PanelControlChooseATask.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlChooseATask.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlChooseATask.Name = "PanelControlChooseATask"
        Me.PanelControlChooseATask.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlChooseATask.TabIndex = 19
        '
        'RadioGroupSubscriptionTypeId
        '
        Me.RadioGroupSubscriptionTypeId.EditValue = 1
        Me.RadioGroupSubscriptionTypeId.Location = New System.Drawing.Point(398, 74)
        Me.RadioGroupSubscriptionTypeId.Name = "RadioGroupSubscriptionTypeId"
        Me.RadioGroupSubscriptionTypeId.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.RadioGroupSubscriptionTypeId.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroupSubscriptionTypeId.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RadioGroupSubscriptionTypeId.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Report"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Data Driven"), New DevExpress.XtraEditors.Controls.RadioGroupItem(3, "Internal Process")})
        Me.RadioGroupSubscriptionTypeId.Size = New System.Drawing.Size(116, 145)
        Me.RadioGroupSubscriptionTypeId.TabIndex = 0
        '
        'WizardPageWhen
        '
        Me.WizardPageWhen.Controls.Add(Me.ScheduleProcessEditControl1)
        Me.WizardPageWhen.Name = "WizardPageWhen"
        Me.WizardPageWhen.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageWhen.Text = "When"
        '
        'ScheduleProcessEditControl1
        '
        Me.ScheduleProcessEditControl1.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.ScheduleProcessEditControl1.Appearance.Options.UseBackColor = True
        Me.ScheduleProcessEditControl1.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
        Me.ScheduleProcessEditControl1.BusinessObject = Nothing
        Me.ScheduleProcessEditControl1.ConcurTimeStamp = Nothing
        Me.ScheduleProcessEditControl1.CreatedDateTime = New Date(CType(0, Long))
        Me.ScheduleProcessEditControl1.DataObject = Nothing
        Me.ScheduleProcessEditControl1.DefaultValues = Nothing
        Me.ScheduleProcessEditControl1.DeletedDate = New Date(CType(0, Long))
        Me.ScheduleProcessEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScheduleProcessEditControl1.EditValue = Nothing
        Me.ScheduleProcessEditControl1.IsDirty = False
        Me.ScheduleProcessEditControl1.Location = New System.Drawing.Point(0, 0)
        Me.ScheduleProcessEditControl1.MessageID = 0
        Me.ScheduleProcessEditControl1.MonthlyOption = Torvovia.Interfaces.Constants.ScheduleProcessMonthlyOptionIndex.PedominantDayOfWeekInMonth
        Me.ScheduleProcessEditControl1.Name = "ScheduleProcessEditControl1"
        Me.ScheduleProcessEditControl1.OldId = Nothing
        Me.ScheduleProcessEditControl1.SavingParentRecord = False
        Me.ScheduleProcessEditControl1.SelectedDaysOfMonth = ""
        Me.ScheduleProcessEditControl1.SelectedDaysOfWeek = ""
        Me.ScheduleProcessEditControl1.SelectedMonthsOfYear = ""
        Me.ScheduleProcessEditControl1.SelectedWeeksOfMonth = ""
        Me.ScheduleProcessEditControl1.Size = New System.Drawing.Size(948, 562)
        Me.ScheduleProcessEditControl1.SubscriptionId = 0
        Me.ScheduleProcessEditControl1.TabIndex = 0
        '
        'WizardPageDataDriven
        '
        Me.WizardPageDataDriven.Controls.Add(Me.PanelControlSubscriberQuery)
        Me.WizardPageDataDriven.Name = "WizardPageDataDriven"
        Me.WizardPageDataDriven.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageDataDriven.Text = "Data Driven"
        '
        'PanelControlSubscriberQuery
        '
        Me.PanelControlSubscriberQuery.Controls.Add(Me.SubscriptionDataDrivenControl1)
        Me.PanelControlSubscriberQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlSubscriberQuery.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlSubscriberQuery.Name = "PanelControlSubscriberQuery"
        Me.PanelControlSubscriberQuery.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlSubscriberQuery.TabIndex = 20
        '
        'SubscriptionDataDrivenControl1
        '
        Me.SubscriptionDataDrivenControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SubscriptionDataDrivenControl1.IsDirty = False
        Me.SubscriptionDataDrivenControl1.Location = New System.Drawing.Point(2, 2)
        Me.SubscriptionDataDrivenControl1.Name = "SubscriptionDataDrivenControl1"
        Me.SubscriptionDataDrivenControl1.Size = New System.Drawing.Size(944, 558)
        Me.SubscriptionDataDrivenControl1.TabIndex = 0
        '
        'WizardPageChooseFilterBy
        '
        Me.WizardPageChooseFilterBy.Controls.Add(Me.PanelControlFilterBy)
        Me.WizardPageChooseFilterBy.Name = "WizardPageChooseFilterBy"
        Me.WizardPageChooseFilterBy.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageChooseFilterBy.Text = "Filter By"
        '
        'PanelControlFilterBy
        '
        Me.PanelControlFilterBy.Controls.Add(Me.RadioGroupDataMethod)
        Me.PanelControlFilterBy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlFilterBy.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlFilterBy.Name = "PanelControlFilterBy"
        Me.PanelControlFilterBy.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlFilterBy.TabIndex = 19
        '
        'RadioGroupDataMethod
        '
        Me.RadioGroupDataMethod.EditValue = 1
        Me.RadioGroupDataMethod.Location = New System.Drawing.Point(391, 91)
        Me.RadioGroupDataMethod.Name = "RadioGroupDataMethod"
        Me.RadioGroupDataMethod.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.RadioGroupDataMethod.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroupDataMethod.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RadioGroupDataMethod.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Custom Criteria"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Pre-Saved Report Criteria")})
        Me.RadioGroupDataMethod.Size = New System.Drawing.Size(163, 97)
        Me.RadioGroupDataMethod.TabIndex = 17
        '
        'WizardPageCustomReportCriteria
        '
        Me.WizardPageCustomReportCriteria.Controls.Add(Me.GenericReportCriteriaControl1)
        Me.WizardPageCustomReportCriteria.Name = "WizardPageCustomReportCriteria"
        Me.WizardPageCustomReportCriteria.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageCustomReportCriteria.Text = "Select Custom Criteria"
        '
        'GenericReportCriteriaControl1
        '
        Me.GenericReportCriteriaControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.GenericReportCriteriaControl1.Appearance.Options.UseBackColor = True
        Me.GenericReportCriteriaControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GenericReportCriteriaControl1.FirstFocusControl = Nothing
        Me.GenericReportCriteriaControl1.Location = New System.Drawing.Point(0, 0)
        Me.GenericReportCriteriaControl1.Name = "GenericReportCriteriaControl1"
        Me.GenericReportCriteriaControl1.WelteLixObject = Nothing
        Me.GenericReportCriteriaControl1.Size = New System.Drawing.Size(948, 562)
        Me.GenericReportCriteriaControl1.TabIndex = 1
        '
        'WizardPagePreSavedReportCriteria
        '
        Me.WizardPagePreSavedReportCriteria.Controls.Add(Me.PanelControlPreSavedReportCriteria)
        Me.WizardPagePreSavedReportCriteria.Name = "WizardPagePreSavedReportCriteria"
        Me.WizardPagePreSavedReportCriteria.Size = New System.Drawing.Size(948, 562)
        Me.WizardPagePreSavedReportCriteria.Text = "Pre-saved Report Criteria"
        '
        'PanelControlPreSavedReportCriteria
        '
        Me.PanelControlPreSavedReportCriteria.Controls.Add(Me.CmbReportCriteriaControlFilterArgumentID)
        Me.PanelControlPreSavedReportCriteria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlPreSavedReportCriteria.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlPreSavedReportCriteria.Name = "PanelControlPreSavedReportCriteria"
        Me.PanelControlPreSavedReportCriteria.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlPreSavedReportCriteria.TabIndex = 19
        '
        'CmbReportCriteriaControlFilterArgumentID
        '
        Me.CmbReportCriteriaControlFilterArgumentID.Location = New System.Drawing.Point(5, 5)
        Me.CmbReportCriteriaControlFilterArgumentID.Name = "CmbReportCriteriaControlFilterArgumentID"
        Me.CmbReportCriteriaControlFilterArgumentID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbReportCriteriaControlFilterArgumentID.Properties.NullText = ""
        Me.CmbReportCriteriaControlFilterArgumentID.Size = New System.Drawing.Size(530, 20)
        Me.CmbReportCriteriaControlFilterArgumentID.TabIndex = 14
        '
        'WizardPageSendVia
        '
        Me.WizardPageSendVia.Controls.Add(Me.PanelControlSendVia)
        Me.WizardPageSendVia.Name = "WizardPageSendVia"
        Me.WizardPageSendVia.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageSendVia.Text = "Send Via"
        '
        'PanelControlSendVia
        '
        Me.PanelControlSendVia.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.PanelControlSendVia.Appearance.Options.UseBackColor = True
        Me.PanelControlSendVia.Controls.Add(Me.RadioGroupDeliveryMethodId)
        Me.PanelControlSendVia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlSendVia.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlSendVia.Name = "PanelControlSendVia"
        Me.PanelControlSendVia.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlSendVia.TabIndex = 19
        '
        'RadioGroupDeliveryMethodId
        '
        Me.RadioGroupDeliveryMethodId.EditValue = 1
        Me.RadioGroupDeliveryMethodId.Location = New System.Drawing.Point(401, 94)
        Me.RadioGroupDeliveryMethodId.Name = "RadioGroupDeliveryMethodId"
        Me.RadioGroupDeliveryMethodId.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.RadioGroupDeliveryMethodId.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroupDeliveryMethodId.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RadioGroupDeliveryMethodId.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Email"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Path"), New DevExpress.XtraEditors.Controls.RadioGroupItem(3, "FTP")})
        Me.RadioGroupDeliveryMethodId.Size = New System.Drawing.Size(157, 162)
        Me.RadioGroupDeliveryMethodId.TabIndex = 16
        '
        'WizardPageSendViaEmail
        '
        Me.WizardPageSendViaEmail.Controls.Add(Me.PanelControlEmail)
        Me.WizardPageSendViaEmail.Name = "WizardPageSendViaEmail"
        Me.WizardPageSendViaEmail.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageSendViaEmail.Text = "Via Email"
        '
        'PanelControlEmail
        '
        Me.PanelControlEmail.Controls.Add(Me.PanelControlViaEmailDataDriven)
        Me.PanelControlEmail.Controls.Add(Me.LblTxtEmailAddressCaption)
        Me.PanelControlEmail.Controls.Add(Me.TxtEmailAddress)
        Me.PanelControlEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlEmail.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlEmail.Name = "PanelControlEmail"
        Me.PanelControlEmail.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlEmail.TabIndex = 19
        '
        'PanelControlViaEmailDataDriven
        '
        Me.PanelControlViaEmailDataDriven.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControlViaEmailDataDriven.Controls.Add(Me.LabelControl2)
        Me.PanelControlViaEmailDataDriven.Controls.Add(Me.CmbSubscriberColumnEmailAddress)
        Me.PanelControlViaEmailDataDriven.Location = New System.Drawing.Point(15, 31)
        Me.PanelControlViaEmailDataDriven.Name = "PanelControlViaEmailDataDriven"
        Me.PanelControlViaEmailDataDriven.Size = New System.Drawing.Size(630, 32)
        Me.PanelControlViaEmailDataDriven.TabIndex = 16
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(5, 8)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(243, 13)
        Me.LabelControl2.TabIndex = 14
        Me.LabelControl2.Text = "Use Email address from  Subscriber Query column: "
        '
        'CmbSubscriberColumnEmailAddress
        '
        Me.CmbSubscriberColumnEmailAddress.Location = New System.Drawing.Point(270, 5)
        Me.CmbSubscriberColumnEmailAddress.Name = "CmbSubscriberColumnEmailAddress"
        Me.CmbSubscriberColumnEmailAddress.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSubscriberColumnEmailAddress.Properties.NullText = ""
        Me.CmbSubscriberColumnEmailAddress.Size = New System.Drawing.Size(333, 20)
        Me.CmbSubscriberColumnEmailAddress.TabIndex = 15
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
        Me.TxtEmailAddress.Location = New System.Drawing.Point(285, 5)
        Me.TxtEmailAddress.Name = "TxtEmailAddress"
        Me.TxtEmailAddress.Size = New System.Drawing.Size(333, 20)
        Me.TxtEmailAddress.TabIndex = 13
        '
        'WizardPageCopyToWindowsFileShare
        '
        Me.WizardPageCopyToWindowsFileShare.Controls.Add(Me.PanelControlCopyToFileShare)
        Me.WizardPageCopyToWindowsFileShare.Name = "WizardPageCopyToWindowsFileShare"
        Me.WizardPageCopyToWindowsFileShare.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageCopyToWindowsFileShare.Text = "Copy to a Windows File Share"
        '
        'PanelControlCopyToFileShare
        '
        Me.PanelControlCopyToFileShare.Controls.Add(Me.rsDirLookUpDeliveryPath)
        Me.PanelControlCopyToFileShare.Controls.Add(Me.LblTxtDeliveryPathCaption)
        Me.PanelControlCopyToFileShare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlCopyToFileShare.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlCopyToFileShare.Name = "PanelControlCopyToFileShare"
        Me.PanelControlCopyToFileShare.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlCopyToFileShare.TabIndex = 19
        '
        'rsDirLookUpDeliveryPath
        '
        Me.rsDirLookUpDeliveryPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rsDirLookUpDeliveryPath.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.rsDirLookUpDeliveryPath.Appearance.Options.UseBackColor = True
        Me.rsDirLookUpDeliveryPath.CaptionText = "< Caption >"
        Me.rsDirLookUpDeliveryPath.CaptionWidth = 67
        Me.rsDirLookUpDeliveryPath.DialogTitle = ""
        Me.rsDirLookUpDeliveryPath.LeftPadding = 0
        Me.rsDirLookUpDeliveryPath.Location = New System.Drawing.Point(108, 18)
        Me.rsDirLookUpDeliveryPath.Name = "rsDirLookUpDeliveryPath"
        Me.rsDirLookUpDeliveryPath.ShowCaption = False
        Me.rsDirLookUpDeliveryPath.Size = New System.Drawing.Size(823, 20)
        Me.rsDirLookUpDeliveryPath.TabIndex = 6
        '
        'LblTxtDeliveryPathCaption
        '
        Me.LblTxtDeliveryPathCaption.Location = New System.Drawing.Point(14, 21)
        Me.LblTxtDeliveryPathCaption.Name = "LblTxtDeliveryPathCaption"
        Me.LblTxtDeliveryPathCaption.Size = New System.Drawing.Size(71, 13)
        Me.LblTxtDeliveryPathCaption.TabIndex = 5
        Me.LblTxtDeliveryPathCaption.Text = "Copy to Folder"
        '
        'WizardPageSendViaFTP
        '
        Me.WizardPageSendViaFTP.Controls.Add(Me.PanelControlSendViaFTP)
        Me.WizardPageSendViaFTP.Name = "WizardPageSendViaFTP"
        Me.WizardPageSendViaFTP.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageSendViaFTP.Text = "Via FTP"
        '
        'PanelControlSendViaFTP
        '
        Me.PanelControlSendViaFTP.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.PanelControlSendViaFTP.Appearance.Options.UseBackColor = True
        Me.PanelControlSendViaFTP.Controls.Add(Me.LblFtpAccessCaption)
        Me.PanelControlSendViaFTP.Controls.Add(Me.CmbFTPAccessId)
        Me.PanelControlSendViaFTP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlSendViaFTP.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlSendViaFTP.Name = "PanelControlSendViaFTP"
        Me.PanelControlSendViaFTP.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlSendViaFTP.TabIndex = 19
        '
        'LblFtpAccessCaption
        '
        Me.LblFtpAccessCaption.Location = New System.Drawing.Point(20, 20)
        Me.LblFtpAccessCaption.Name = "LblFtpAccessCaption"
        Me.LblFtpAccessCaption.Size = New System.Drawing.Size(56, 13)
        Me.LblFtpAccessCaption.TabIndex = 19
        Me.LblFtpAccessCaption.Text = "Ftp Access:"
        '
        'CmbFTPAccessId
        '
        Me.CmbFTPAccessId.Location = New System.Drawing.Point(91, 17)
        Me.CmbFTPAccessId.Name = "CmbFTPAccessId"
        Me.CmbFTPAccessId.NullItemIndex = Torvovia.Interfaces.Constants.addItemIndex.AddEmptyItemToListAtIndexOne
        Me.CmbFTPAccessId.ShowAddButton = True
        Me.CmbFTPAccessId.ShowDeleteButton = True
        Me.CmbFTPAccessId.ShowEditButton = True
        Me.CmbFTPAccessId.Size = New System.Drawing.Size(530, 20)
        Me.CmbFTPAccessId.TabIndex = 18
        '
        'WizardPageSaveFileAs
        '
        Me.WizardPageSaveFileAs.Controls.Add(Me.PanelControlFileOptions)
        Me.WizardPageSaveFileAs.Name = "WizardPageSaveFileAs"
        Me.WizardPageSaveFileAs.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageSaveFileAs.Text = "Save File As"
        '
        'PanelControlFileOptions
        '
        Me.PanelControlFileOptions.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.PanelControlFileOptions.Appearance.Options.UseBackColor = True
        Me.PanelControlFileOptions.Controls.Add(Me.FileFormatControl1)
        Me.PanelControlFileOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlFileOptions.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlFileOptions.Name = "PanelControlFileOptions"
        Me.PanelControlFileOptions.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlFileOptions.TabIndex = 22
        '
        'FileFormatControl1
        '
        Me.FileFormatControl1.FileName = ""
        Me.FileFormatControl1.IsDirty = False
        Me.FileFormatControl1.Location = New System.Drawing.Point(5, 5)
        Me.FileFormatControl1.Name = "FileFormatControl1"
        Me.FileFormatControl1.Size = New System.Drawing.Size(385, 348)
        Me.FileFormatControl1.TabIndex = 0
        Me.FileFormatControl1.TokenListSQL = ""
        '
        'WizardPageSelectReport
        '
        Me.WizardPageSelectReport.Controls.Add(Me.PanelControlSelectReport)
        Me.WizardPageSelectReport.Name = "WizardPageSelectReport"
        Me.WizardPageSelectReport.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageSelectReport.Text = "Select Report"
        '
        'PanelControlSelectReport
        '
        Me.PanelControlSelectReport.Controls.Add(Me.ListBoxControlReports)
        Me.PanelControlSelectReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlSelectReport.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlSelectReport.Name = "PanelControlSelectReport"
        Me.PanelControlSelectReport.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlSelectReport.TabIndex = 19
        '
        'ListBoxControlReports
        '
        Me.ListBoxControlReports.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListBoxControlReports.Location = New System.Drawing.Point(5, 5)
        Me.ListBoxControlReports.Name = "ListBoxControlReports"
        Me.ListBoxControlReports.Size = New System.Drawing.Size(468, 552)
        Me.ListBoxControlReports.TabIndex = 0
        '
        'WizardPageSelectInternalProcess
        '
        Me.WizardPageSelectInternalProcess.Controls.Add(Me.PanelControlSelectAnInternaProcess)
        Me.WizardPageSelectInternalProcess.Name = "WizardPageSelectInternalProcess"
        Me.WizardPageSelectInternalProcess.Size = New System.Drawing.Size(948, 562)
        Me.WizardPageSelectInternalProcess.Text = "Select an Internal Process"
        '
        'PanelControlSelectAnInternaProcess
        '
        Me.PanelControlSelectAnInternaProcess.Controls.Add(Me.ListBoxControlInternalProcess)
        Me.PanelControlSelectAnInternaProcess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlSelectAnInternaProcess.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlSelectAnInternaProcess.Name = "PanelControlSelectAnInternaProcess"
        Me.PanelControlSelectAnInternaProcess.Size = New System.Drawing.Size(948, 562)
        Me.PanelControlSelectAnInternaProcess.TabIndex = 19
        '
        'ListBoxControlInternalProcess
        '
        Me.ListBoxControlInternalProcess.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxControlInternalProcess.Location = New System.Drawing.Point(5, 5)
        Me.ListBoxControlInternalProcess.Name = "ListBoxControlInternalProcess"
        Me.ListBoxControlInternalProcess.Size = New System.Drawing.Size(938, 552)
        Me.ListBoxControlInternalProcess.TabIndex = 1
        '
        'ErrProvider1
        '
        Me.ErrProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrProvider1.ContainerControl = Me
        '
        'SubscriptionWizard
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.WizardControl1)
        Me.Name = "SubscriptionWizard"
        Me.Text = "Subscription Wizard"
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardControl1.ResumeLayout(False)
        Me.WelcomeWizardPage1.ResumeLayout(False)
        Me.WizardPageOpeningPage.ResumeLayout(False)
        CType(Me.PanelControlNameAndDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlNameAndDescription.ResumeLayout(False)
        Me.PanelControlNameAndDescription.PerformLayout()
        CType(Me.TxtSubscriptionName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtInformation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageLastPage.ResumeLayout(False)
        CType(Me.PanelControlLastPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlLastPage.ResumeLayout(False)
        CType(Me.MemoEditSummaryDetails.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageChooseProcess.ResumeLayout(False)
        CType(Me.PanelControlChooseATask, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlChooseATask.ResumeLayout(False)
        CType(Me.RadioGroupSubscriptionTypeId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageWhen.ResumeLayout(False)
        Me.WizardPageDataDriven.ResumeLayout(False)
        CType(Me.PanelControlSubscriberQuery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSubscriberQuery.ResumeLayout(False)
        CType(Me.SubscriptionDataDrivenControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageChooseFilterBy.ResumeLayout(False)
        CType(Me.PanelControlFilterBy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlFilterBy.ResumeLayout(False)
        CType(Me.RadioGroupDataMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageCustomReportCriteria.ResumeLayout(False)
        Me.WizardPagePreSavedReportCriteria.ResumeLayout(False)
        CType(Me.PanelControlPreSavedReportCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlPreSavedReportCriteria.ResumeLayout(False)
        CType(Me.CmbReportCriteriaControlFilterArgumentID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageSendVia.ResumeLayout(False)
        CType(Me.PanelControlSendVia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSendVia.ResumeLayout(False)
        CType(Me.RadioGroupDeliveryMethodId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageSendViaEmail.ResumeLayout(False)
        CType(Me.PanelControlEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlEmail.ResumeLayout(False)
        Me.PanelControlEmail.PerformLayout()
        CType(Me.PanelControlViaEmailDataDriven, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlViaEmailDataDriven.ResumeLayout(False)
        Me.PanelControlViaEmailDataDriven.PerformLayout()
        CType(Me.CmbSubscriberColumnEmailAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtEmailAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageCopyToWindowsFileShare.ResumeLayout(False)
        CType(Me.PanelControlCopyToFileShare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlCopyToFileShare.ResumeLayout(False)
        Me.PanelControlCopyToFileShare.PerformLayout()
        CType(Me.rsDirLookUpDeliveryPath, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageSendViaFTP.ResumeLayout(False)
        CType(Me.PanelControlSendViaFTP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSendViaFTP.ResumeLayout(False)
        Me.PanelControlSendViaFTP.PerformLayout()
        CType(Me.CmbFTPAccessId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageSaveFileAs.ResumeLayout(False)
        CType(Me.PanelControlFileOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlFileOptions.ResumeLayout(False)
        CType(Me.FileFormatControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageSelectReport.ResumeLayout(False)
        CType(Me.PanelControlSelectReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSelectReport.ResumeLayout(False)
        CType(Me.ListBoxControlReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageSelectInternalProcess.ResumeLayout(False)
        CType(Me.PanelControlSelectAnInternaProcess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSelectAnInternaProcess.ResumeLayout(False)
        CType(Me.ListBoxControlInternalProcess, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents WizardControl1 As DevExpress.XtraWizard.WizardControl
    Friend WithEvents WelcomeWizardPage1 As DevExpress.XtraWizard.WelcomeWizardPage
    Friend WithEvents WizardPageOpeningPage As DevExpress.XtraWizard.WizardPage
    Friend WithEvents WizardPageLastPage As DevExpress.XtraWizard.CompletionWizardPage
    Friend WithEvents WizardPageChooseProcess As DevExpress.XtraWizard.WizardPage
    Friend WithEvents TxtSubscriptionName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtOutputSubscriptionNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblMEdtInformationCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtInformation As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents WizardPageWhen As DevExpress.XtraWizard.WizardPage
    Friend WithEvents ScheduleProcessEditControl1 As ScheduleProcessEditControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RadioGroupSubscriptionTypeId As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents WizardPageDataDriven As DevExpress.XtraWizard.WizardPage
    Friend WithEvents WizardPageChooseFilterBy As DevExpress.XtraWizard.WizardPage
    Friend WithEvents RadioGroupDataMethod As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents WizardPageCustomReportCriteria As DevExpress.XtraWizard.WizardPage
    Friend WithEvents WizardPagePreSavedReportCriteria As DevExpress.XtraWizard.WizardPage
    Friend WithEvents CmbReportCriteriaControlFilterArgumentID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents WizardPageSendVia As DevExpress.XtraWizard.WizardPage
    Friend WithEvents RadioGroupDeliveryMethodId As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents WizardPageSendViaEmail As DevExpress.XtraWizard.WizardPage
    Friend WithEvents PanelControlEmail As DevExpress.XtraEditors.PanelControl
    Friend WithEvents CmbSubscriberColumnEmailAddress As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblTxtEmailAddressCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtEmailAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WizardPageCopyToWindowsFileShare As DevExpress.XtraWizard.WizardPage
    Friend WithEvents WizardPageSendViaFTP As DevExpress.XtraWizard.WizardPage
    Friend WithEvents CmbFTPAccessId As Torvovia.WinUI.WelteLix.GenericLookUpEdit
    Friend WithEvents WizardPageSaveFileAs As DevExpress.XtraWizard.WizardPage
    Friend WithEvents PanelControlFileOptions As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlSubscriberQuery As DevExpress.XtraEditors.PanelControl
    Friend WithEvents WizardPageSelectReport As DevExpress.XtraWizard.WizardPage
    Friend WithEvents ListBoxControlReports As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents WizardPageSelectInternalProcess As DevExpress.XtraWizard.WizardPage
    Friend WithEvents ListBoxControlInternalProcess As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents GenericReportCriteriaControl1 As rsBaseGenericUserControlContainer
    Friend WithEvents rsDirLookUpDeliveryPath As rsDirectoryLookUpControl
    Friend WithEvents LblTxtDeliveryPathCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControlNameAndDescription As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlLastPage As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlChooseATask As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlFilterBy As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlPreSavedReportCriteria As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlSendVia As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlCopyToFileShare As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlSendViaFTP As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlSelectReport As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlSelectAnInternaProcess As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlViaEmailDataDriven As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SubscriptionDataDrivenControl1 As SubscriptionDataDrivenControl
    Protected WithEvents ErrProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents MemoEditSummaryDetails As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents FileFormatControl1 As Torvovia.WinUI.FileFormatControl
    Friend WithEvents LblFtpAccessCaption As DevExpress.XtraEditors.LabelControl

End Class
