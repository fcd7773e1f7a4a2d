<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduleProcessEditControl
    Inherits BaseEditUserControl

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
        Me.chkProcessEnabled = New DevExpress.XtraEditors.CheckEdit
        Me.LabelControlForDurationOf = New DevExpress.XtraEditors.LabelControl
        Me.SpnEdtRepeatDuration = New DevExpress.XtraEditors.SpinEdit
        Me.CmbRepeatDurationTimeUnitId = New DevExpress.XtraEditors.LookUpEdit
        Me.ChkRepeatTaskEnabled = New DevExpress.XtraEditors.CheckEdit
        Me.PanelControlMonthlySchedule = New DevExpress.XtraEditors.PanelControl
        Me.ChkCmbEdSelectedDaysOfWeek2 = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.RadioGroupMonthlyOption = New DevExpress.XtraEditors.RadioGroup
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.ChkCmbEdSelectedMonthsOfYear = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.ChkCmbEdSelectedWeeksOfMonth = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.ChkCmbEdSelectedDaysOfMonth = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.PanelControlRecurInterval = New DevExpress.XtraEditors.PanelControl
        Me.LblCmbScheduleTimeIntervalIdCaption = New DevExpress.XtraEditors.LabelControl
        Me.SpinEditIntervalLength = New DevExpress.XtraEditors.SpinEdit
        Me.LabelControlRecurCaption = New DevExpress.XtraEditors.LabelControl
        Me.ChkCmbEdSelectedDaysOfWeek = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.SpinEditNumberOfRetries = New DevExpress.XtraEditors.SpinEdit
        Me.RadioGroupScheduleIntervalId = New DevExpress.XtraEditors.RadioGroup
        Me.DtpStartDateTime = New DevExpress.XtraEditors.DateEdit
        Me.LblDtpStartDateTimeCaption = New DevExpress.XtraEditors.LabelControl
        Me.DtpExpiryDateTime = New DevExpress.XtraEditors.DateEdit
        Me.LblDtpExpiryDateTimeCaption = New DevExpress.XtraEditors.LabelControl
        Me.LblTxtNumberOfRetriesCaption = New DevExpress.XtraEditors.LabelControl
        Me.SpnEdtRepeatTaskEvery = New DevExpress.XtraEditors.SpinEdit
        Me.CmbRepeatTimeUnitId = New DevExpress.XtraEditors.LookUpEdit
        Me.XtraTabControlScheduleProcess = New DevExpress.XtraTab.XtraTabControl
        Me.XtraTabPageSPGeneral = New DevExpress.XtraTab.XtraTabPage
        Me.PanelControlSPGeneral = New DevExpress.XtraEditors.PanelControl
        Me.XtraTabPageSPAdvanced = New DevExpress.XtraTab.XtraTabPage
        Me.PanelControlTorvoviaOnly = New DevExpress.XtraEditors.PanelControl
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.CmbSubscriptionTypeId = New DevExpress.XtraEditors.LookUpEdit
        Me.LblCmbSubscriptionTypeIdCaption = New DevExpress.XtraEditors.LabelControl
        Me.LblTxtSubscriptionIdCaption = New DevExpress.XtraEditors.LabelControl
        Me.TxtSubscriptionId = New DevExpress.XtraEditors.TextEdit
        Me.DtpNextDue = New DevExpress.XtraEditors.DateEdit
        Me.LblDtpNextDueCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbCreatedByAppUserId = New DevExpress.XtraEditors.LookUpEdit
        Me.LblCmbCreatedByAppUserIdCaption = New DevExpress.XtraEditors.LabelControl
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkProcessEnabled.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpnEdtRepeatDuration.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbRepeatDurationTimeUnitId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkRepeatTaskEnabled.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlMonthlySchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlMonthlySchedule.SuspendLayout()
        CType(Me.ChkCmbEdSelectedDaysOfWeek2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioGroupMonthlyOption.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkCmbEdSelectedMonthsOfYear.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkCmbEdSelectedWeeksOfMonth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkCmbEdSelectedDaysOfMonth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlRecurInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlRecurInterval.SuspendLayout()
        CType(Me.SpinEditIntervalLength.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkCmbEdSelectedDaysOfWeek.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEditNumberOfRetries.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioGroupScheduleIntervalId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpStartDateTime.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpStartDateTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpExpiryDateTime.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpExpiryDateTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpnEdtRepeatTaskEvery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbRepeatTimeUnitId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControlScheduleProcess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControlScheduleProcess.SuspendLayout()
        Me.XtraTabPageSPGeneral.SuspendLayout()
        CType(Me.PanelControlSPGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSPGeneral.SuspendLayout()
        Me.XtraTabPageSPAdvanced.SuspendLayout()
        CType(Me.PanelControlTorvoviaOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlTorvoviaOnly.SuspendLayout()
        CType(Me.CmbSubscriptionTypeId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSubscriptionId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpNextDue.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpNextDue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbCreatedByAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkProcessEnabled
        '
        Me.chkProcessEnabled.Location = New System.Drawing.Point(319, 5)
        Me.chkProcessEnabled.Name = "chkProcessEnabled"
        Me.chkProcessEnabled.Properties.Caption = "Enabled"
        Me.chkProcessEnabled.Size = New System.Drawing.Size(72, 19)
        Me.chkProcessEnabled.TabIndex = 37
        '
        'LabelControlForDurationOf
        '
        Me.LabelControlForDurationOf.Location = New System.Drawing.Point(321, 145)
        Me.LabelControlForDurationOf.Name = "LabelControlForDurationOf"
        Me.LabelControlForDurationOf.Size = New System.Drawing.Size(70, 13)
        Me.LabelControlForDurationOf.TabIndex = 30
        Me.LabelControlForDurationOf.Text = "for duration of"
        '
        'SpnEdtRepeatDuration
        '
        Me.SpnEdtRepeatDuration.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SpnEdtRepeatDuration.Location = New System.Drawing.Point(412, 141)
        Me.SpnEdtRepeatDuration.Name = "SpnEdtRepeatDuration"
        Me.SpnEdtRepeatDuration.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpnEdtRepeatDuration.Properties.IsFloatValue = False
        Me.SpnEdtRepeatDuration.Properties.Mask.EditMask = "n0"
        Me.SpnEdtRepeatDuration.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.SpnEdtRepeatDuration.Size = New System.Drawing.Size(68, 20)
        Me.SpnEdtRepeatDuration.TabIndex = 31
        '
        'CmbRepeatDurationTimeUnitId
        '
        Me.CmbRepeatDurationTimeUnitId.Location = New System.Drawing.Point(486, 141)
        Me.CmbRepeatDurationTimeUnitId.Name = "CmbRepeatDurationTimeUnitId"
        Me.CmbRepeatDurationTimeUnitId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbRepeatDurationTimeUnitId.Properties.NullText = ""
        Me.CmbRepeatDurationTimeUnitId.Size = New System.Drawing.Size(89, 20)
        Me.CmbRepeatDurationTimeUnitId.TabIndex = 32
        '
        'ChkRepeatTaskEnabled
        '
        Me.ChkRepeatTaskEnabled.Location = New System.Drawing.Point(5, 142)
        Me.ChkRepeatTaskEnabled.Name = "ChkRepeatTaskEnabled"
        Me.ChkRepeatTaskEnabled.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ChkRepeatTaskEnabled.Properties.Appearance.Options.UseBackColor = True
        Me.ChkRepeatTaskEnabled.Properties.Caption = "&Repeat Task every"
        Me.ChkRepeatTaskEnabled.Size = New System.Drawing.Size(123, 19)
        Me.ChkRepeatTaskEnabled.TabIndex = 26
        '
        'PanelControlMonthlySchedule
        '
        Me.PanelControlMonthlySchedule.Controls.Add(Me.ChkCmbEdSelectedDaysOfWeek2)
        Me.PanelControlMonthlySchedule.Controls.Add(Me.RadioGroupMonthlyOption)
        Me.PanelControlMonthlySchedule.Controls.Add(Me.LabelControl1)
        Me.PanelControlMonthlySchedule.Controls.Add(Me.ChkCmbEdSelectedMonthsOfYear)
        Me.PanelControlMonthlySchedule.Controls.Add(Me.ChkCmbEdSelectedWeeksOfMonth)
        Me.PanelControlMonthlySchedule.Controls.Add(Me.ChkCmbEdSelectedDaysOfMonth)
        Me.PanelControlMonthlySchedule.Location = New System.Drawing.Point(305, 36)
        Me.PanelControlMonthlySchedule.Name = "PanelControlMonthlySchedule"
        Me.PanelControlMonthlySchedule.Size = New System.Drawing.Size(473, 94)
        Me.PanelControlMonthlySchedule.TabIndex = 25
        Me.PanelControlMonthlySchedule.Visible = False
        '
        'ChkCmbEdSelectedDaysOfWeek2
        '
        Me.ChkCmbEdSelectedDaysOfWeek2.Enabled = False
        Me.ChkCmbEdSelectedDaysOfWeek2.Location = New System.Drawing.Point(223, 60)
        Me.ChkCmbEdSelectedDaysOfWeek2.Name = "ChkCmbEdSelectedDaysOfWeek2"
        Me.ChkCmbEdSelectedDaysOfWeek2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ChkCmbEdSelectedDaysOfWeek2.Size = New System.Drawing.Size(225, 20)
        Me.ChkCmbEdSelectedDaysOfWeek2.TabIndex = 5
        '
        'RadioGroupMonthlyOption
        '
        Me.RadioGroupMonthlyOption.EditValue = 1
        Me.RadioGroupMonthlyOption.Location = New System.Drawing.Point(5, 26)
        Me.RadioGroupMonthlyOption.Name = "RadioGroupMonthlyOption"
        Me.RadioGroupMonthlyOption.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.RadioGroupMonthlyOption.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroupMonthlyOption.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RadioGroupMonthlyOption.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Days:"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "On:")})
        Me.RadioGroupMonthlyOption.Size = New System.Drawing.Size(63, 54)
        Me.RadioGroupMonthlyOption.TabIndex = 2
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(5, 7)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(39, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Months:"
        '
        'ChkCmbEdSelectedMonthsOfYear
        '
        Me.ChkCmbEdSelectedMonthsOfYear.Location = New System.Drawing.Point(95, 4)
        Me.ChkCmbEdSelectedMonthsOfYear.Name = "ChkCmbEdSelectedMonthsOfYear"
        Me.ChkCmbEdSelectedMonthsOfYear.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ChkCmbEdSelectedMonthsOfYear.Size = New System.Drawing.Size(353, 20)
        Me.ChkCmbEdSelectedMonthsOfYear.TabIndex = 1
        '
        'ChkCmbEdSelectedWeeksOfMonth
        '
        Me.ChkCmbEdSelectedWeeksOfMonth.Enabled = False
        Me.ChkCmbEdSelectedWeeksOfMonth.Location = New System.Drawing.Point(95, 60)
        Me.ChkCmbEdSelectedWeeksOfMonth.Name = "ChkCmbEdSelectedWeeksOfMonth"
        Me.ChkCmbEdSelectedWeeksOfMonth.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ChkCmbEdSelectedWeeksOfMonth.Size = New System.Drawing.Size(122, 20)
        Me.ChkCmbEdSelectedWeeksOfMonth.TabIndex = 4
        '
        'ChkCmbEdSelectedDaysOfMonth
        '
        Me.ChkCmbEdSelectedDaysOfMonth.Location = New System.Drawing.Point(95, 34)
        Me.ChkCmbEdSelectedDaysOfMonth.Name = "ChkCmbEdSelectedDaysOfMonth"
        Me.ChkCmbEdSelectedDaysOfMonth.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ChkCmbEdSelectedDaysOfMonth.Size = New System.Drawing.Size(353, 20)
        Me.ChkCmbEdSelectedDaysOfMonth.TabIndex = 3
        '
        'PanelControlRecurInterval
        '
        Me.PanelControlRecurInterval.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControlRecurInterval.Controls.Add(Me.LblCmbScheduleTimeIntervalIdCaption)
        Me.PanelControlRecurInterval.Controls.Add(Me.SpinEditIntervalLength)
        Me.PanelControlRecurInterval.Controls.Add(Me.LabelControlRecurCaption)
        Me.PanelControlRecurInterval.Location = New System.Drawing.Point(134, 36)
        Me.PanelControlRecurInterval.Name = "PanelControlRecurInterval"
        Me.PanelControlRecurInterval.Size = New System.Drawing.Size(165, 28)
        Me.PanelControlRecurInterval.TabIndex = 23
        Me.PanelControlRecurInterval.Visible = False
        '
        'LblCmbScheduleTimeIntervalIdCaption
        '
        Me.LblCmbScheduleTimeIntervalIdCaption.Location = New System.Drawing.Point(8, 5)
        Me.LblCmbScheduleTimeIntervalIdCaption.Name = "LblCmbScheduleTimeIntervalIdCaption"
        Me.LblCmbScheduleTimeIntervalIdCaption.Size = New System.Drawing.Size(28, 13)
        Me.LblCmbScheduleTimeIntervalIdCaption.TabIndex = 0
        Me.LblCmbScheduleTimeIntervalIdCaption.Text = "E&very"
        '
        'SpinEditIntervalLength
        '
        Me.SpinEditIntervalLength.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SpinEditIntervalLength.Location = New System.Drawing.Point(46, 4)
        Me.SpinEditIntervalLength.Name = "SpinEditIntervalLength"
        Me.SpinEditIntervalLength.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.SpinEditIntervalLength.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpinEditIntervalLength.Properties.MaxLength = 5
        Me.SpinEditIntervalLength.Properties.MaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.SpinEditIntervalLength.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SpinEditIntervalLength.Size = New System.Drawing.Size(50, 20)
        Me.SpinEditIntervalLength.TabIndex = 1
        '
        'LabelControlRecurCaption
        '
        Me.LabelControlRecurCaption.Location = New System.Drawing.Point(112, 7)
        Me.LabelControlRecurCaption.Name = "LabelControlRecurCaption"
        Me.LabelControlRecurCaption.Size = New System.Drawing.Size(49, 13)
        Me.LabelControlRecurCaption.TabIndex = 2
        Me.LabelControlRecurCaption.Text = "weeks on:"
        '
        'ChkCmbEdSelectedDaysOfWeek
        '
        Me.ChkCmbEdSelectedDaysOfWeek.Location = New System.Drawing.Point(134, 70)
        Me.ChkCmbEdSelectedDaysOfWeek.Name = "ChkCmbEdSelectedDaysOfWeek"
        Me.ChkCmbEdSelectedDaysOfWeek.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ChkCmbEdSelectedDaysOfWeek.Size = New System.Drawing.Size(265, 20)
        Me.ChkCmbEdSelectedDaysOfWeek.TabIndex = 24
        Me.ChkCmbEdSelectedDaysOfWeek.Visible = False
        '
        'SpinEditNumberOfRetries
        '
        Me.SpinEditNumberOfRetries.EditValue = New Decimal(New Integer() {5, 0, 0, 0})
        Me.SpinEditNumberOfRetries.Location = New System.Drawing.Point(516, 4)
        Me.SpinEditNumberOfRetries.Name = "SpinEditNumberOfRetries"
        Me.SpinEditNumberOfRetries.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.SpinEditNumberOfRetries.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpinEditNumberOfRetries.Properties.MaxLength = 5
        Me.SpinEditNumberOfRetries.Properties.MaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.SpinEditNumberOfRetries.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SpinEditNumberOfRetries.Size = New System.Drawing.Size(50, 20)
        Me.SpinEditNumberOfRetries.TabIndex = 34
        '
        'RadioGroupScheduleIntervalId
        '
        Me.RadioGroupScheduleIntervalId.EditValue = 1
        Me.RadioGroupScheduleIntervalId.Location = New System.Drawing.Point(5, 5)
        Me.RadioGroupScheduleIntervalId.Name = "RadioGroupScheduleIntervalId"
        Me.RadioGroupScheduleIntervalId.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.RadioGroupScheduleIntervalId.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroupScheduleIntervalId.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "One time"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Daily"), New DevExpress.XtraEditors.Controls.RadioGroupItem(3, "Weekly"), New DevExpress.XtraEditors.Controls.RadioGroupItem(4, "Monthly")})
        Me.RadioGroupScheduleIntervalId.Size = New System.Drawing.Size(100, 125)
        Me.RadioGroupScheduleIntervalId.TabIndex = 20
        '
        'DtpStartDateTime
        '
        Me.DtpStartDateTime.EditValue = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpStartDateTime.Location = New System.Drawing.Point(161, 4)
        Me.DtpStartDateTime.Name = "DtpStartDateTime"
        Me.DtpStartDateTime.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.DtpStartDateTime.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtpStartDateTime.Properties.CalendarTimeEditing = DevExpress.Utils.DefaultBoolean.[True]
        Me.DtpStartDateTime.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtpStartDateTime.Properties.CalendarTimeProperties.CloseUpKey = New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.F4)
        Me.DtpStartDateTime.Properties.CalendarTimeProperties.DisplayFormat.FormatString = "dd.M.y HH:mm"
        Me.DtpStartDateTime.Properties.CalendarTimeProperties.EditFormat.FormatString = "dd.M.y HH:mm"
        Me.DtpStartDateTime.Properties.CalendarTimeProperties.Mask.EditMask = "dd.M.y HH:mm"
        Me.DtpStartDateTime.Properties.CalendarTimeProperties.PopupBorderStyle = DevExpress.XtraEditors.Controls.PopupBorderStyles.[Default]
        Me.DtpStartDateTime.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Classic
        Me.DtpStartDateTime.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpStartDateTime.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.DtpStartDateTime.Size = New System.Drawing.Size(138, 20)
        Me.DtpStartDateTime.TabIndex = 22
        '
        'LblDtpStartDateTimeCaption
        '
        Me.LblDtpStartDateTimeCaption.Location = New System.Drawing.Point(123, 7)
        Me.LblDtpStartDateTimeCaption.Name = "LblDtpStartDateTimeCaption"
        Me.LblDtpStartDateTimeCaption.Size = New System.Drawing.Size(28, 13)
        Me.LblDtpStartDateTimeCaption.TabIndex = 21
        Me.LblDtpStartDateTimeCaption.Text = "S&tart:"
        '
        'DtpExpiryDateTime
        '
        Me.DtpExpiryDateTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtpExpiryDateTime.EditValue = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpExpiryDateTime.Location = New System.Drawing.Point(638, 5)
        Me.DtpExpiryDateTime.Name = "DtpExpiryDateTime"
        Me.DtpExpiryDateTime.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.DtpExpiryDateTime.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtpExpiryDateTime.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtpExpiryDateTime.Properties.CalendarTimeProperties.CloseUpKey = New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.F4)
        Me.DtpExpiryDateTime.Properties.CalendarTimeProperties.PopupBorderStyle = DevExpress.XtraEditors.Controls.PopupBorderStyles.[Default]
        Me.DtpExpiryDateTime.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpExpiryDateTime.Size = New System.Drawing.Size(138, 20)
        Me.DtpExpiryDateTime.TabIndex = 36
        '
        'LblDtpExpiryDateTimeCaption
        '
        Me.LblDtpExpiryDateTimeCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDtpExpiryDateTimeCaption.Location = New System.Drawing.Point(593, 8)
        Me.LblDtpExpiryDateTimeCaption.Name = "LblDtpExpiryDateTimeCaption"
        Me.LblDtpExpiryDateTimeCaption.Size = New System.Drawing.Size(39, 13)
        Me.LblDtpExpiryDateTimeCaption.TabIndex = 35
        Me.LblDtpExpiryDateTimeCaption.Text = "Ex&pires:"
        '
        'LblTxtNumberOfRetriesCaption
        '
        Me.LblTxtNumberOfRetriesCaption.Location = New System.Drawing.Point(421, 7)
        Me.LblTxtNumberOfRetriesCaption.Name = "LblTxtNumberOfRetriesCaption"
        Me.LblTxtNumberOfRetriesCaption.Size = New System.Drawing.Size(89, 13)
        Me.LblTxtNumberOfRetriesCaption.TabIndex = 33
        Me.LblTxtNumberOfRetriesCaption.Text = "Nu&mber Of Retries"
        '
        'SpnEdtRepeatTaskEvery
        '
        Me.SpnEdtRepeatTaskEvery.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SpnEdtRepeatTaskEvery.Location = New System.Drawing.Point(134, 142)
        Me.SpnEdtRepeatTaskEvery.Name = "SpnEdtRepeatTaskEvery"
        Me.SpnEdtRepeatTaskEvery.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpnEdtRepeatTaskEvery.Properties.IsFloatValue = False
        Me.SpnEdtRepeatTaskEvery.Properties.Mask.EditMask = "n0"
        Me.SpnEdtRepeatTaskEvery.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.SpnEdtRepeatTaskEvery.Size = New System.Drawing.Size(68, 20)
        Me.SpnEdtRepeatTaskEvery.TabIndex = 28
        '
        'CmbRepeatTimeUnitId
        '
        Me.CmbRepeatTimeUnitId.Location = New System.Drawing.Point(210, 141)
        Me.CmbRepeatTimeUnitId.Name = "CmbRepeatTimeUnitId"
        Me.CmbRepeatTimeUnitId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbRepeatTimeUnitId.Properties.NullText = ""
        Me.CmbRepeatTimeUnitId.Size = New System.Drawing.Size(89, 20)
        Me.CmbRepeatTimeUnitId.TabIndex = 29
        '
        'XtraTabControlScheduleProcess
        '
        Me.XtraTabControlScheduleProcess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControlScheduleProcess.HeaderLocation = DevExpress.XtraTab.TabHeaderLocation.Left
        Me.XtraTabControlScheduleProcess.Location = New System.Drawing.Point(0, 0)
        Me.XtraTabControlScheduleProcess.Name = "XtraTabControlScheduleProcess"
        Me.XtraTabControlScheduleProcess.SelectedTabPage = Me.XtraTabPageSPGeneral
        Me.XtraTabControlScheduleProcess.Size = New System.Drawing.Size(809, 186)
        Me.XtraTabControlScheduleProcess.TabIndex = 38
        Me.XtraTabControlScheduleProcess.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageSPGeneral, Me.XtraTabPageSPAdvanced})
        '
        'XtraTabPageSPGeneral
        '
        Me.XtraTabPageSPGeneral.Controls.Add(Me.PanelControlSPGeneral)
        Me.XtraTabPageSPGeneral.Name = "XtraTabPageSPGeneral"
        Me.XtraTabPageSPGeneral.Size = New System.Drawing.Size(781, 180)
        Me.XtraTabPageSPGeneral.Text = "General"
        '
        'PanelControlSPGeneral
        '
        Me.PanelControlSPGeneral.Controls.Add(Me.RadioGroupScheduleIntervalId)
        Me.PanelControlSPGeneral.Controls.Add(Me.chkProcessEnabled)
        Me.PanelControlSPGeneral.Controls.Add(Me.CmbRepeatTimeUnitId)
        Me.PanelControlSPGeneral.Controls.Add(Me.LabelControlForDurationOf)
        Me.PanelControlSPGeneral.Controls.Add(Me.SpnEdtRepeatDuration)
        Me.PanelControlSPGeneral.Controls.Add(Me.SpnEdtRepeatTaskEvery)
        Me.PanelControlSPGeneral.Controls.Add(Me.CmbRepeatDurationTimeUnitId)
        Me.PanelControlSPGeneral.Controls.Add(Me.LblTxtNumberOfRetriesCaption)
        Me.PanelControlSPGeneral.Controls.Add(Me.ChkRepeatTaskEnabled)
        Me.PanelControlSPGeneral.Controls.Add(Me.LblDtpExpiryDateTimeCaption)
        Me.PanelControlSPGeneral.Controls.Add(Me.PanelControlMonthlySchedule)
        Me.PanelControlSPGeneral.Controls.Add(Me.DtpExpiryDateTime)
        Me.PanelControlSPGeneral.Controls.Add(Me.PanelControlRecurInterval)
        Me.PanelControlSPGeneral.Controls.Add(Me.LblDtpStartDateTimeCaption)
        Me.PanelControlSPGeneral.Controls.Add(Me.ChkCmbEdSelectedDaysOfWeek)
        Me.PanelControlSPGeneral.Controls.Add(Me.DtpStartDateTime)
        Me.PanelControlSPGeneral.Controls.Add(Me.SpinEditNumberOfRetries)
        Me.PanelControlSPGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlSPGeneral.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlSPGeneral.Name = "PanelControlSPGeneral"
        Me.PanelControlSPGeneral.Size = New System.Drawing.Size(781, 180)
        Me.PanelControlSPGeneral.TabIndex = 1
        '
        'XtraTabPageSPAdvanced
        '
        Me.XtraTabPageSPAdvanced.Controls.Add(Me.PanelControlTorvoviaOnly)
        Me.XtraTabPageSPAdvanced.Name = "XtraTabPageSPAdvanced"
        Me.XtraTabPageSPAdvanced.Size = New System.Drawing.Size(781, 180)
        Me.XtraTabPageSPAdvanced.Text = "Torvovia Only"
        '
        'PanelControlTorvoviaOnly
        '
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.LabelControl2)
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.CmbSubscriptionTypeId)
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.LblCmbSubscriptionTypeIdCaption)
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.LblTxtSubscriptionIdCaption)
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.TxtSubscriptionId)
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.DtpNextDue)
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.LblDtpNextDueCaption)
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.CmbCreatedByAppUserId)
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.LblCmbCreatedByAppUserIdCaption)
        Me.PanelControlTorvoviaOnly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlTorvoviaOnly.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlTorvoviaOnly.Name = "PanelControlTorvoviaOnly"
        Me.PanelControlTorvoviaOnly.Size = New System.Drawing.Size(781, 180)
        Me.PanelControlTorvoviaOnly.TabIndex = 1
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(15, 70)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(54, 13)
        Me.LabelControl2.TabIndex = 33
        Me.LabelControl2.Text = "Created By"
        '
        'CmbSubscriptionTypeId
        '
        Me.CmbSubscriptionTypeId.Location = New System.Drawing.Point(150, 15)
        Me.CmbSubscriptionTypeId.Name = "CmbSubscriptionTypeId"
        Me.CmbSubscriptionTypeId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSubscriptionTypeId.Properties.NullText = ""
        Me.CmbSubscriptionTypeId.Size = New System.Drawing.Size(333, 20)
        Me.CmbSubscriptionTypeId.TabIndex = 32
        '
        'LblCmbSubscriptionTypeIdCaption
        '
        Me.LblCmbSubscriptionTypeIdCaption.Location = New System.Drawing.Point(15, 18)
        Me.LblCmbSubscriptionTypeIdCaption.Name = "LblCmbSubscriptionTypeIdCaption"
        Me.LblCmbSubscriptionTypeIdCaption.Size = New System.Drawing.Size(85, 13)
        Me.LblCmbSubscriptionTypeIdCaption.TabIndex = 31
        Me.LblCmbSubscriptionTypeIdCaption.Text = "Subscription Type"
        '
        'LblTxtSubscriptionIdCaption
        '
        Me.LblTxtSubscriptionIdCaption.Location = New System.Drawing.Point(530, 15)
        Me.LblTxtSubscriptionIdCaption.Name = "LblTxtSubscriptionIdCaption"
        Me.LblTxtSubscriptionIdCaption.Size = New System.Drawing.Size(71, 13)
        Me.LblTxtSubscriptionIdCaption.TabIndex = 5
        Me.LblTxtSubscriptionIdCaption.Text = "S&ubscription Id"
        '
        'TxtSubscriptionId
        '
        Me.TxtSubscriptionId.Location = New System.Drawing.Point(625, 15)
        Me.TxtSubscriptionId.Name = "TxtSubscriptionId"
        Me.TxtSubscriptionId.Properties.Mask.EditMask = "n0"
        Me.TxtSubscriptionId.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TxtSubscriptionId.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.TxtSubscriptionId.Properties.MaxLength = 8
        Me.TxtSubscriptionId.Size = New System.Drawing.Size(56, 20)
        Me.TxtSubscriptionId.TabIndex = 6
        '
        'DtpNextDue
        '
        Me.DtpNextDue.EditValue = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpNextDue.Location = New System.Drawing.Point(150, 41)
        Me.DtpNextDue.Name = "DtpNextDue"
        Me.DtpNextDue.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.DtpNextDue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtpNextDue.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtpNextDue.Properties.CalendarTimeProperties.CloseUpKey = New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.F4)
        Me.DtpNextDue.Properties.CalendarTimeProperties.PopupBorderStyle = DevExpress.XtraEditors.Controls.PopupBorderStyles.[Default]
        Me.DtpNextDue.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpNextDue.Size = New System.Drawing.Size(138, 20)
        Me.DtpNextDue.TabIndex = 15
        '
        'LblDtpNextDueCaption
        '
        Me.LblDtpNextDueCaption.Location = New System.Drawing.Point(15, 44)
        Me.LblDtpNextDueCaption.Name = "LblDtpNextDueCaption"
        Me.LblDtpNextDueCaption.Size = New System.Drawing.Size(45, 13)
        Me.LblDtpNextDueCaption.TabIndex = 14
        Me.LblDtpNextDueCaption.Text = "Ne&xt Due"
        '
        'CmbCreatedByAppUserId
        '
        Me.CmbCreatedByAppUserId.Location = New System.Drawing.Point(150, 67)
        Me.CmbCreatedByAppUserId.Name = "CmbCreatedByAppUserId"
        Me.CmbCreatedByAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbCreatedByAppUserId.Properties.NullText = ""
        Me.CmbCreatedByAppUserId.Size = New System.Drawing.Size(333, 20)
        Me.CmbCreatedByAppUserId.TabIndex = 17
        '
        'LblCmbCreatedByAppUserIdCaption
        '
        Me.LblCmbCreatedByAppUserIdCaption.Location = New System.Drawing.Point(16, 432)
        Me.LblCmbCreatedByAppUserIdCaption.Name = "LblCmbCreatedByAppUserIdCaption"
        Me.LblCmbCreatedByAppUserIdCaption.Size = New System.Drawing.Size(101, 13)
        Me.LblCmbCreatedByAppUserIdCaption.TabIndex = 30
        Me.LblCmbCreatedByAppUserIdCaption.Text = "Created &By App User"
        '
        'ScheduleProcessEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.XtraTabControlScheduleProcess)
        Me.Name = "ScheduleProcessEditControl"
        Me.Size = New System.Drawing.Size(809, 186)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkProcessEnabled.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpnEdtRepeatDuration.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbRepeatDurationTimeUnitId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkRepeatTaskEnabled.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlMonthlySchedule, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlMonthlySchedule.ResumeLayout(False)
        Me.PanelControlMonthlySchedule.PerformLayout()
        CType(Me.ChkCmbEdSelectedDaysOfWeek2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioGroupMonthlyOption.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkCmbEdSelectedMonthsOfYear.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkCmbEdSelectedWeeksOfMonth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkCmbEdSelectedDaysOfMonth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlRecurInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlRecurInterval.ResumeLayout(False)
        Me.PanelControlRecurInterval.PerformLayout()
        CType(Me.SpinEditIntervalLength.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkCmbEdSelectedDaysOfWeek.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEditNumberOfRetries.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioGroupScheduleIntervalId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpStartDateTime.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpStartDateTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpExpiryDateTime.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpExpiryDateTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpnEdtRepeatTaskEvery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbRepeatTimeUnitId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControlScheduleProcess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControlScheduleProcess.ResumeLayout(False)
        Me.XtraTabPageSPGeneral.ResumeLayout(False)
        CType(Me.PanelControlSPGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSPGeneral.ResumeLayout(False)
        Me.PanelControlSPGeneral.PerformLayout()
        Me.XtraTabPageSPAdvanced.ResumeLayout(False)
        CType(Me.PanelControlTorvoviaOnly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlTorvoviaOnly.ResumeLayout(False)
        Me.PanelControlTorvoviaOnly.PerformLayout()
        CType(Me.CmbSubscriptionTypeId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSubscriptionId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpNextDue.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpNextDue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbCreatedByAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkProcessEnabled As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControlForDurationOf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SpnEdtRepeatDuration As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents CmbRepeatDurationTimeUnitId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ChkRepeatTaskEnabled As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PanelControlMonthlySchedule As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ChkCmbEdSelectedDaysOfWeek2 As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents RadioGroupMonthlyOption As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ChkCmbEdSelectedMonthsOfYear As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents ChkCmbEdSelectedWeeksOfMonth As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents ChkCmbEdSelectedDaysOfMonth As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents PanelControlRecurInterval As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LblCmbScheduleTimeIntervalIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SpinEditIntervalLength As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControlRecurCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ChkCmbEdSelectedDaysOfWeek As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents SpinEditNumberOfRetries As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents RadioGroupScheduleIntervalId As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents DtpStartDateTime As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LblDtpStartDateTimeCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DtpExpiryDateTime As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LblDtpExpiryDateTimeCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblTxtNumberOfRetriesCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SpnEdtRepeatTaskEvery As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents CmbRepeatTimeUnitId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents XtraTabControlScheduleProcess As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageSPAdvanced As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageSPGeneral As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControlSPGeneral As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControlTorvoviaOnly As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LblTxtSubscriptionIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtSubscriptionId As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DtpNextDue As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LblDtpNextDueCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbCreatedByAppUserId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbCreatedByAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbSubscriptionTypeId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbSubscriptionTypeIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl

End Class
