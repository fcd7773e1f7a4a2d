Imports Torvovia.WinUI.ControlDataBinding
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorLogEdit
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
		Me.DtpErrorTime = New DevExpress.XtraEditors.DateEdit()
		Me.LblDtpErrorTimeCaption = New DevExpress.XtraEditors.LabelControl()
		Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit()
		Me.LblCmbAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
		Me.TxtUserName = New DevExpress.XtraEditors.TextEdit()
		Me.LblTxtUserNameCaption = New DevExpress.XtraEditors.LabelControl()
		Me.TxtMachineName = New DevExpress.XtraEditors.TextEdit()
		Me.LblTxtMachineNameCaption = New DevExpress.XtraEditors.LabelControl()
		Me.TxtApplicationVersion = New DevExpress.XtraEditors.TextEdit()
		Me.LblTxtApplicationVersionCaption = New DevExpress.XtraEditors.LabelControl()
		Me.TxtExceptionType = New DevExpress.XtraEditors.TextEdit()
		Me.LblTxtExceptionTypeCaption = New DevExpress.XtraEditors.LabelControl()
		Me.MEdtErrorMessage = New DevExpress.XtraEditors.MemoEdit()
		Me.LblMEdtErrorMessageCaption = New DevExpress.XtraEditors.LabelControl()
		Me.MEdtStackTraceText = New DevExpress.XtraEditors.MemoEdit()
		Me.LblMEdtStackTraceTextCaption = New DevExpress.XtraEditors.LabelControl()
		Me.ChkSubmitted = New DevExpress.XtraEditors.CheckEdit()
		Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
		CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.PanelControlButtons.SuspendLayout()
		CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.XtraTabCtrlBase.SuspendLayout()
		CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DtpErrorTime.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DtpErrorTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TxtUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TxtMachineName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TxtApplicationVersion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TxtExceptionType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.MEdtErrorMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.MEdtStackTraceText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ChkSubmitted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PanelControlButtons
		'
		Me.PanelControlButtons.Location = New System.Drawing.Point(0, 483)
		Me.PanelControlButtons.Size = New System.Drawing.Size(582, 35)
		Me.PanelControlButtons.TabIndex = 17
		'
		'BtnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(500, 7)
		'
		'BtnSave
		'
		Me.btnSave.Location = New System.Drawing.Point(421, 7)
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
		Me.Label1.Location = New System.Drawing.Point(496, 7)
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(417, 7)
		'
		'BtnNew
		'
		Me.btnNew.Location = New System.Drawing.Point(342, 7)
		'
		'xtraTabCtrlBase
		'
		Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
		Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
		Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
		Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
		'
		'XtraTabPage1
		'
		Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
		Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
		'
		'DtpErrorTime
		'
		Me.DtpErrorTime.EditValue = New Date(2009, 7, 28, 0, 0, 0, 0)
		Me.DtpErrorTime.Location = New System.Drawing.Point(140, 9)
		Me.DtpErrorTime.Name = "DtpErrorTime"
		Me.DtpErrorTime.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.DtpErrorTime.Properties.Mask.EditMask = "G"
		Me.DtpErrorTime.Properties.Mask.UseMaskAsDisplayFormat = True
		Me.DtpErrorTime.Properties.ReadOnly = True
		Me.DtpErrorTime.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
		Me.DtpErrorTime.Size = New System.Drawing.Size(160, 20)
		Me.DtpErrorTime.TabIndex = 1
		'
		'LblDtpErrorTimeCaption
		'
		Me.LblDtpErrorTimeCaption.Location = New System.Drawing.Point(16, 12)
		Me.LblDtpErrorTimeCaption.Name = "LblDtpErrorTimeCaption"
		Me.LblDtpErrorTimeCaption.Size = New System.Drawing.Size(49, 13)
		Me.LblDtpErrorTimeCaption.TabIndex = 0
		Me.LblDtpErrorTimeCaption.Text = "&Error Time"
		'
		'CmbAppUserId
		'
		Me.CmbAppUserId.Location = New System.Drawing.Point(140, 38)
		Me.CmbAppUserId.Name = "CmbAppUserId"
		Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.CmbAppUserId.Properties.NullText = ""
		Me.CmbAppUserId.Size = New System.Drawing.Size(312, 20)
		Me.CmbAppUserId.TabIndex = 3
		'
		'LblCmbAppUserIdCaption
		'
		Me.LblCmbAppUserIdCaption.Location = New System.Drawing.Point(16, 38)
		Me.LblCmbAppUserIdCaption.Name = "LblCmbAppUserIdCaption"
		Me.LblCmbAppUserIdCaption.Size = New System.Drawing.Size(44, 13)
		Me.LblCmbAppUserIdCaption.TabIndex = 2
		Me.LblCmbAppUserIdCaption.Text = "&App User"
		'
		'TxtUserName
		'
		Me.TxtUserName.Location = New System.Drawing.Point(140, 64)
		Me.TxtUserName.Name = "TxtUserName"
		Me.TxtUserName.Properties.MaxLength = 50
		Me.TxtUserName.Size = New System.Drawing.Size(312, 20)
		Me.TxtUserName.TabIndex = 5
		'
		'LblTxtUserNameCaption
		'
		Me.LblTxtUserNameCaption.Location = New System.Drawing.Point(16, 64)
		Me.LblTxtUserNameCaption.Name = "LblTxtUserNameCaption"
		Me.LblTxtUserNameCaption.Size = New System.Drawing.Size(52, 13)
		Me.LblTxtUserNameCaption.TabIndex = 4
		Me.LblTxtUserNameCaption.Text = "&User Name"
		'
		'TxtMachineName
		'
		Me.TxtMachineName.Location = New System.Drawing.Point(140, 90)
		Me.TxtMachineName.Name = "TxtMachineName"
		Me.TxtMachineName.Properties.MaxLength = 50
		Me.TxtMachineName.Size = New System.Drawing.Size(312, 20)
		Me.TxtMachineName.TabIndex = 7
		'
		'LblTxtMachineNameCaption
		'
		Me.LblTxtMachineNameCaption.Location = New System.Drawing.Point(16, 90)
		Me.LblTxtMachineNameCaption.Name = "LblTxtMachineNameCaption"
		Me.LblTxtMachineNameCaption.Size = New System.Drawing.Size(69, 13)
		Me.LblTxtMachineNameCaption.TabIndex = 6
		Me.LblTxtMachineNameCaption.Text = "&Machine Name"
		'
		'TxtApplicationVersion
		'
		Me.TxtApplicationVersion.Location = New System.Drawing.Point(140, 116)
		Me.TxtApplicationVersion.Name = "TxtApplicationVersion"
		Me.TxtApplicationVersion.Properties.MaxLength = 12
		Me.TxtApplicationVersion.Size = New System.Drawing.Size(84, 20)
		Me.TxtApplicationVersion.TabIndex = 9
		'
		'LblTxtApplicationVersionCaption
		'
		Me.LblTxtApplicationVersionCaption.Location = New System.Drawing.Point(16, 116)
		Me.LblTxtApplicationVersionCaption.Name = "LblTxtApplicationVersionCaption"
		Me.LblTxtApplicationVersionCaption.Size = New System.Drawing.Size(90, 13)
		Me.LblTxtApplicationVersionCaption.TabIndex = 8
		Me.LblTxtApplicationVersionCaption.Text = "A&pplication Version"
		'
		'TxtExceptionType
		'
		Me.TxtExceptionType.Location = New System.Drawing.Point(140, 142)
		Me.TxtExceptionType.Name = "TxtExceptionType"
		Me.TxtExceptionType.Properties.MaxLength = 50
		Me.TxtExceptionType.Size = New System.Drawing.Size(312, 20)
		Me.TxtExceptionType.TabIndex = 11
		'
		'LblTxtExceptionTypeCaption
		'
		Me.LblTxtExceptionTypeCaption.Location = New System.Drawing.Point(16, 142)
		Me.LblTxtExceptionTypeCaption.Name = "LblTxtExceptionTypeCaption"
		Me.LblTxtExceptionTypeCaption.Size = New System.Drawing.Size(74, 13)
		Me.LblTxtExceptionTypeCaption.TabIndex = 10
		Me.LblTxtExceptionTypeCaption.Text = "E&xception Type"
		'
		'MEdtErrorMessage
		'
		Me.MEdtErrorMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.MEdtErrorMessage.Location = New System.Drawing.Point(140, 168)
		Me.MEdtErrorMessage.Name = "MEdtErrorMessage"
		Me.MEdtErrorMessage.Size = New System.Drawing.Size(430, 145)
		Me.MEdtErrorMessage.TabIndex = 13
		'
		'LblMEdtErrorMessageCaption
		'
		Me.LblMEdtErrorMessageCaption.Location = New System.Drawing.Point(16, 168)
		Me.LblMEdtErrorMessageCaption.Name = "LblMEdtErrorMessageCaption"
		Me.LblMEdtErrorMessageCaption.Size = New System.Drawing.Size(69, 13)
		Me.LblMEdtErrorMessageCaption.TabIndex = 12
		Me.LblMEdtErrorMessageCaption.Text = "E&rror Message"
		'
		'MEdtStackTraceText
		'
		Me.MEdtStackTraceText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.MEdtStackTraceText.Location = New System.Drawing.Point(140, 328)
		Me.MEdtStackTraceText.Name = "MEdtStackTraceText"
		Me.MEdtStackTraceText.Size = New System.Drawing.Size(430, 145)
		Me.MEdtStackTraceText.TabIndex = 15
		'
		'LblMEdtStackTraceTextCaption
		'
		Me.LblMEdtStackTraceTextCaption.Location = New System.Drawing.Point(16, 328)
		Me.LblMEdtStackTraceTextCaption.Name = "LblMEdtStackTraceTextCaption"
		Me.LblMEdtStackTraceTextCaption.Size = New System.Drawing.Size(81, 13)
		Me.LblMEdtStackTraceTextCaption.TabIndex = 14
		Me.LblMEdtStackTraceTextCaption.Text = "&Stack Trace Text"
		'
		'ChkSubmitted
		'
		Me.ChkSubmitted.Location = New System.Drawing.Point(368, 9)
		Me.ChkSubmitted.Name = "ChkSubmitted"
		Me.ChkSubmitted.Properties.Caption = "Submitted"
		Me.ChkSubmitted.Size = New System.Drawing.Size(84, 19)
		Me.ChkSubmitted.TabIndex = 16
		'
		'ErrorProvider1
		'
		Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
		Me.ErrorProvider1.ContainerControl = Me
		'
		'ErrorLogEdit
		'
		Me.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Appearance.Options.UseBackColor = True
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.ClientSize = New System.Drawing.Size(582, 518)
		Me.Controls.Add(Me.LblDtpErrorTimeCaption)
		Me.Controls.Add(Me.CmbAppUserId)
		Me.Controls.Add(Me.DtpErrorTime)
		Me.Controls.Add(Me.LblCmbAppUserIdCaption)
		Me.Controls.Add(Me.TxtUserName)
		Me.Controls.Add(Me.LblTxtUserNameCaption)
		Me.Controls.Add(Me.TxtMachineName)
		Me.Controls.Add(Me.LblTxtMachineNameCaption)
		Me.Controls.Add(Me.TxtApplicationVersion)
		Me.Controls.Add(Me.LblTxtApplicationVersionCaption)
		Me.Controls.Add(Me.TxtExceptionType)
		Me.Controls.Add(Me.LblTxtExceptionTypeCaption)
		Me.Controls.Add(Me.MEdtErrorMessage)
		Me.Controls.Add(Me.LblMEdtErrorMessageCaption)
		Me.Controls.Add(Me.ChkSubmitted)
		Me.Controls.Add(Me.MEdtStackTraceText)
		Me.Controls.Add(Me.LblMEdtStackTraceTextCaption)
		Me.MinimumSize = New System.Drawing.Size(592, 550)
		Me.Name = "ErrorLogEdit"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Error Log - Edit"
		Me.Controls.SetChildIndex(Me.LblMEdtStackTraceTextCaption, 0)
		Me.Controls.SetChildIndex(Me.MEdtStackTraceText, 0)
		Me.Controls.SetChildIndex(Me.ChkSubmitted, 0)
		Me.Controls.SetChildIndex(Me.LblMEdtErrorMessageCaption, 0)
		Me.Controls.SetChildIndex(Me.MEdtErrorMessage, 0)
		Me.Controls.SetChildIndex(Me.LblTxtExceptionTypeCaption, 0)
		Me.Controls.SetChildIndex(Me.TxtExceptionType, 0)
		Me.Controls.SetChildIndex(Me.LblTxtApplicationVersionCaption, 0)
		Me.Controls.SetChildIndex(Me.TxtApplicationVersion, 0)
		Me.Controls.SetChildIndex(Me.LblTxtMachineNameCaption, 0)
		Me.Controls.SetChildIndex(Me.TxtMachineName, 0)
		Me.Controls.SetChildIndex(Me.LblTxtUserNameCaption, 0)
		Me.Controls.SetChildIndex(Me.TxtUserName, 0)
		Me.Controls.SetChildIndex(Me.LblCmbAppUserIdCaption, 0)
		Me.Controls.SetChildIndex(Me.DtpErrorTime, 0)
		Me.Controls.SetChildIndex(Me.CmbAppUserId, 0)
		Me.Controls.SetChildIndex(Me.LblDtpErrorTimeCaption, 0)
		Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
		Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
		CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
		Me.PanelControlButtons.ResumeLayout(False)
		CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
		Me.XtraTabCtrlBase.ResumeLayout(False)
		CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DtpErrorTime.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DtpErrorTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.TxtUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.TxtMachineName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.TxtApplicationVersion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.TxtExceptionType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.MEdtErrorMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.MEdtStackTraceText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ChkSubmitted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents LblDtpErrorTimeCaption As DevExpress.XtraEditors.LabelControl
	Friend WithEvents DtpErrorTime As DevExpress.XtraEditors.DateEdit
	Friend WithEvents LblCmbAppUserIdCaption As DevExpress.XtraEditors.LabelControl
	Friend WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit
	Friend WithEvents LblTxtUserNameCaption As DevExpress.XtraEditors.LabelControl
	Friend WithEvents TxtUserName As DevExpress.XtraEditors.TextEdit
	Friend WithEvents LblTxtMachineNameCaption As DevExpress.XtraEditors.LabelControl
	Friend WithEvents TxtMachineName As DevExpress.XtraEditors.TextEdit
	Friend WithEvents LblTxtApplicationVersionCaption As DevExpress.XtraEditors.LabelControl
	Friend WithEvents TxtApplicationVersion As DevExpress.XtraEditors.TextEdit
	Friend WithEvents LblTxtExceptionTypeCaption As DevExpress.XtraEditors.LabelControl
	Friend WithEvents TxtExceptionType As DevExpress.XtraEditors.TextEdit
	Friend WithEvents LblMEdtErrorMessageCaption As DevExpress.XtraEditors.LabelControl
	Friend WithEvents MEdtErrorMessage As DevExpress.XtraEditors.MemoEdit
	Friend WithEvents LblMEdtStackTraceTextCaption As DevExpress.XtraEditors.LabelControl
	Friend WithEvents MEdtStackTraceText As DevExpress.XtraEditors.MemoEdit
	Friend WithEvents ChkSubmitted As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider

End Class
