<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SchedulingSettingsControl
    Inherits Torvovia.WinUI.BaseSettingsControl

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
        Me.GroupControlSchedulingEmail = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEditSchedulingSendersEmailPassword = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEditSchedulingSendersEmailAddress = New DevExpress.XtraEditors.TextEdit()
        CType(Me.GroupControlSchedulingEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlSchedulingEmail.SuspendLayout()
        CType(Me.TextEditSchedulingSendersEmailPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditSchedulingSendersEmailAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControlSchedulingEmail
        '
        Me.GroupControlSchedulingEmail.Controls.Add(Me.LabelControl4)
        Me.GroupControlSchedulingEmail.Controls.Add(Me.TextEditSchedulingSendersEmailPassword)
        Me.GroupControlSchedulingEmail.Controls.Add(Me.LabelControl3)
        Me.GroupControlSchedulingEmail.Controls.Add(Me.TextEditSchedulingSendersEmailAddress)
        Me.GroupControlSchedulingEmail.Location = New System.Drawing.Point(14, 13)
        Me.GroupControlSchedulingEmail.Name = "GroupControlSchedulingEmail"
        Me.GroupControlSchedulingEmail.Size = New System.Drawing.Size(498, 85)
        Me.GroupControlSchedulingEmail.TabIndex = 5
        Me.GroupControlSchedulingEmail.Text = "Scheduling Email"
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(19, 57)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(115, 13)
        Me.LabelControl4.TabIndex = 4
        Me.LabelControl4.Text = "Senders Email Password"
        '
        'TextEditSchedulingSendersEmailPassword
        '
        Me.TextEditSchedulingSendersEmailPassword.Location = New System.Drawing.Point(187, 54)
        Me.TextEditSchedulingSendersEmailPassword.Name = "TextEditSchedulingSendersEmailPassword"
        Me.TextEditSchedulingSendersEmailPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextEditSchedulingSendersEmailPassword.Size = New System.Drawing.Size(289, 20)
        Me.TextEditSchedulingSendersEmailPassword.TabIndex = 5
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(19, 31)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(108, 13)
        Me.LabelControl3.TabIndex = 2
        Me.LabelControl3.Text = "Senders Email Address"
        '
        'TextEditSchedulingSendersEmailAddress
        '
        Me.TextEditSchedulingSendersEmailAddress.Location = New System.Drawing.Point(187, 28)
        Me.TextEditSchedulingSendersEmailAddress.Name = "TextEditSchedulingSendersEmailAddress"
        Me.TextEditSchedulingSendersEmailAddress.Size = New System.Drawing.Size(289, 20)
        Me.TextEditSchedulingSendersEmailAddress.TabIndex = 3
        '
        'SchedulingSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupControlSchedulingEmail)
        Me.Name = "SchedulingSettingsControl"
        Me.Size = New System.Drawing.Size(537, 231)
        CType(Me.GroupControlSchedulingEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlSchedulingEmail.ResumeLayout(False)
        Me.GroupControlSchedulingEmail.PerformLayout()
        CType(Me.TextEditSchedulingSendersEmailPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditSchedulingSendersEmailAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupControlSchedulingEmail As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditSchedulingSendersEmailPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditSchedulingSendersEmailAddress As DevExpress.XtraEditors.TextEdit

End Class
