<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SMTPSettingsControl
    Inherits BaseSettingsControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TextEditSMTPHostAddress = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControlSMPTHostAddrCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CheckEditUserEmailRequired = New DevExpress.XtraEditors.CheckEdit()
        Me.TextEditSMTPSendingAddress = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEditSMTPUserName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEditSMTPPassword = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.chkUseSsl = New DevExpress.XtraEditors.CheckEdit()
        Me.txtSmtpPort = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.TextEditSMTPHostAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditUserEmailRequired.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditSMTPSendingAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditSMTPUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditSMTPPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUseSsl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSmtpPort.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextEditSMTPHostAddress
        '
        Me.TextEditSMTPHostAddress.Location = New System.Drawing.Point(181, 15)
        Me.TextEditSMTPHostAddress.Name = "TextEditSMTPHostAddress"
        Me.TextEditSMTPHostAddress.Size = New System.Drawing.Size(289, 20)
        Me.TextEditSMTPHostAddress.TabIndex = 1
        '
        'LabelControlSMPTHostAddrCaption
        '
        Me.LabelControlSMPTHostAddrCaption.Location = New System.Drawing.Point(13, 18)
        Me.LabelControlSMPTHostAddrCaption.Name = "LabelControlSMPTHostAddrCaption"
        Me.LabelControlSMPTHostAddrCaption.Size = New System.Drawing.Size(93, 13)
        Me.LabelControlSMPTHostAddrCaption.TabIndex = 0
        Me.LabelControlSMPTHostAddrCaption.Text = "SMTP Host Address"
        '
        'CheckEditUserEmailRequired
        '
        Me.CheckEditUserEmailRequired.Location = New System.Drawing.Point(181, 74)
        Me.CheckEditUserEmailRequired.Name = "CheckEditUserEmailRequired"
        Me.CheckEditUserEmailRequired.Properties.Caption = "User Email Address is required for Sender"
        Me.CheckEditUserEmailRequired.Size = New System.Drawing.Size(227, 19)
        Me.CheckEditUserEmailRequired.TabIndex = 12
        '
        'TextEditSMTPSendingAddress
        '
        Me.TextEditSMTPSendingAddress.Location = New System.Drawing.Point(182, 99)
        Me.TextEditSMTPSendingAddress.Name = "TextEditSMTPSendingAddress"
        Me.TextEditSMTPSendingAddress.Size = New System.Drawing.Size(289, 20)
        Me.TextEditSMTPSendingAddress.TabIndex = 14
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(14, 102)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(109, 13)
        Me.LabelControl1.TabIndex = 13
        Me.LabelControl1.Text = "SMTP Sending Address"
        '
        'TextEditSMTPUserName
        '
        Me.TextEditSMTPUserName.Location = New System.Drawing.Point(182, 125)
        Me.TextEditSMTPUserName.Name = "TextEditSMTPUserName"
        Me.TextEditSMTPUserName.Size = New System.Drawing.Size(289, 20)
        Me.TextEditSMTPUserName.TabIndex = 16
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(14, 128)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(77, 13)
        Me.LabelControl2.TabIndex = 15
        Me.LabelControl2.Text = "SMTP Username"
        '
        'TextEditSMTPPassword
        '
        Me.TextEditSMTPPassword.Location = New System.Drawing.Point(182, 151)
        Me.TextEditSMTPPassword.Name = "TextEditSMTPPassword"
        Me.TextEditSMTPPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextEditSMTPPassword.Size = New System.Drawing.Size(289, 20)
        Me.TextEditSMTPPassword.TabIndex = 18
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(14, 154)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(75, 13)
        Me.LabelControl3.TabIndex = 17
        Me.LabelControl3.Text = "SMTP Password"
        '
        'chkUseSsl
        '
        Me.chkUseSsl.Location = New System.Drawing.Point(182, 177)
        Me.chkUseSsl.Name = "chkUseSsl"
        Me.chkUseSsl.Properties.Caption = "Use SSL"
        Me.chkUseSsl.Size = New System.Drawing.Size(227, 19)
        Me.chkUseSsl.TabIndex = 19
        '
        'txtSmtpPort
        '
        Me.txtSmtpPort.Location = New System.Drawing.Point(181, 39)
        Me.txtSmtpPort.Name = "txtSmtpPort"
        Me.txtSmtpPort.Size = New System.Drawing.Size(289, 20)
        Me.txtSmtpPort.TabIndex = 21
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(13, 42)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(49, 13)
        Me.LabelControl4.TabIndex = 20
        Me.LabelControl4.Text = "SMTP Port"
        '
        'SMTPSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtSmtpPort)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.chkUseSsl)
        Me.Controls.Add(Me.TextEditSMTPPassword)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.TextEditSMTPUserName)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.TextEditSMTPSendingAddress)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.CheckEditUserEmailRequired)
        Me.Controls.Add(Me.TextEditSMTPHostAddress)
        Me.Controls.Add(Me.LabelControlSMPTHostAddrCaption)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "SMTPSettingsControl"
        CType(Me.TextEditSMTPHostAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditUserEmailRequired.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditSMTPSendingAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditSMTPUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditSMTPPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUseSsl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSmtpPort.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextEditSMTPHostAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControlSMPTHostAddrCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CheckEditUserEmailRequired As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TextEditSMTPSendingAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditSMTPUserName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditSMTPPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkUseSsl As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtSmtpPort As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl

End Class
