<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SecuritySettingsControl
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
        Me.grpPasswordCriteria = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtMinPasswordLength = New DevExpress.XtraEditors.TextEdit()
        Me.chkPolicyRetention = New DevExpress.XtraEditors.CheckEdit()
        Me.txtAccountLockoutThreshold = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtAccountLockoutDuration = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.txtNumberOfPasswords = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.txtMinPasswordAge = New DevExpress.XtraEditors.TextEdit()
        Me.txtMaxPasswordAge = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.ChkRememberPasswordVisible = New DevExpress.XtraEditors.CheckEdit()
        Me.chkEnforceSecurityOnSavingEditForms = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.grpPasswordCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMinPasswordLength.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPolicyRetention.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountLockoutThreshold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountLockoutDuration.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumberOfPasswords.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMinPasswordAge.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaxPasswordAge.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkRememberPasswordVisible.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnforceSecurityOnSavingEditForms.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpPasswordCriteria
        '
        Me.grpPasswordCriteria.Location = New System.Drawing.Point(14, 246)
        Me.grpPasswordCriteria.Name = "grpPasswordCriteria"
        Me.grpPasswordCriteria.Size = New System.Drawing.Size(260, 180)
        Me.grpPasswordCriteria.TabIndex = 14
        Me.grpPasswordCriteria.Text = "Password Criteria"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(14, 168)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(125, 13)
        Me.LabelControl1.TabIndex = 11
        Me.LabelControl1.Text = "Minimum Password Length"
        '
        'txtMinPasswordLength
        '
        Me.txtMinPasswordLength.Location = New System.Drawing.Point(210, 165)
        Me.txtMinPasswordLength.Name = "txtMinPasswordLength"
        Me.txtMinPasswordLength.Properties.Mask.EditMask = "###;"
        Me.txtMinPasswordLength.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtMinPasswordLength.Properties.Mask.SaveLiteral = False
        Me.txtMinPasswordLength.Properties.Mask.ShowPlaceHolders = False
        Me.txtMinPasswordLength.Size = New System.Drawing.Size(64, 20)
        Me.txtMinPasswordLength.TabIndex = 12
        '
        'chkPolicyRetention
        '
        Me.chkPolicyRetention.Location = New System.Drawing.Point(14, 11)
        Me.chkPolicyRetention.Name = "chkPolicyRetention"
        Me.chkPolicyRetention.Properties.Caption = "Apply Password Policy Retention"
        Me.chkPolicyRetention.Size = New System.Drawing.Size(228, 20)
        Me.chkPolicyRetention.TabIndex = 0
        '
        'txtAccountLockoutThreshold
        '
        Me.txtAccountLockoutThreshold.Location = New System.Drawing.Point(210, 61)
        Me.txtAccountLockoutThreshold.Name = "txtAccountLockoutThreshold"
        Me.txtAccountLockoutThreshold.Properties.Mask.EditMask = "###;"
        Me.txtAccountLockoutThreshold.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtAccountLockoutThreshold.Properties.Mask.SaveLiteral = False
        Me.txtAccountLockoutThreshold.Properties.Mask.ShowPlaceHolders = False
        Me.txtAccountLockoutThreshold.Size = New System.Drawing.Size(64, 20)
        Me.txtAccountLockoutThreshold.TabIndex = 4
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(14, 64)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(129, 13)
        Me.LabelControl2.TabIndex = 3
        Me.LabelControl2.Text = "Account Lockout Threshold"
        '
        'txtAccountLockoutDuration
        '
        Me.txtAccountLockoutDuration.Location = New System.Drawing.Point(210, 87)
        Me.txtAccountLockoutDuration.Name = "txtAccountLockoutDuration"
        Me.txtAccountLockoutDuration.Properties.Mask.EditMask = "###;"
        Me.txtAccountLockoutDuration.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtAccountLockoutDuration.Properties.Mask.SaveLiteral = False
        Me.txtAccountLockoutDuration.Properties.Mask.ShowPlaceHolders = False
        Me.txtAccountLockoutDuration.Size = New System.Drawing.Size(64, 20)
        Me.txtAccountLockoutDuration.TabIndex = 6
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(14, 90)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(155, 13)
        Me.LabelControl3.TabIndex = 5
        Me.LabelControl3.Text = "Account Lockout Duration (mins)"
        '
        'txtNumberOfPasswords
        '
        Me.txtNumberOfPasswords.Location = New System.Drawing.Point(210, 35)
        Me.txtNumberOfPasswords.Name = "txtNumberOfPasswords"
        Me.txtNumberOfPasswords.Properties.Mask.EditMask = "###;"
        Me.txtNumberOfPasswords.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtNumberOfPasswords.Properties.Mask.SaveLiteral = False
        Me.txtNumberOfPasswords.Properties.Mask.ShowPlaceHolders = False
        Me.txtNumberOfPasswords.Size = New System.Drawing.Size(64, 20)
        Me.txtNumberOfPasswords.TabIndex = 2
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(14, 38)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(139, 13)
        Me.LabelControl4.TabIndex = 1
        Me.LabelControl4.Text = "Number of Stored Passwords"
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(14, 116)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(145, 13)
        Me.LabelControl5.TabIndex = 7
        Me.LabelControl5.Text = "Minimum Password Age (days)"
        '
        'txtMinPasswordAge
        '
        Me.txtMinPasswordAge.Location = New System.Drawing.Point(210, 113)
        Me.txtMinPasswordAge.Name = "txtMinPasswordAge"
        Me.txtMinPasswordAge.Properties.Mask.EditMask = "###;"
        Me.txtMinPasswordAge.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtMinPasswordAge.Properties.Mask.SaveLiteral = False
        Me.txtMinPasswordAge.Properties.Mask.ShowPlaceHolders = False
        Me.txtMinPasswordAge.Size = New System.Drawing.Size(64, 20)
        Me.txtMinPasswordAge.TabIndex = 8
        '
        'txtMaxPasswordAge
        '
        Me.txtMaxPasswordAge.Location = New System.Drawing.Point(210, 139)
        Me.txtMaxPasswordAge.Name = "txtMaxPasswordAge"
        Me.txtMaxPasswordAge.Properties.Mask.EditMask = "###;"
        Me.txtMaxPasswordAge.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtMaxPasswordAge.Properties.Mask.SaveLiteral = False
        Me.txtMaxPasswordAge.Properties.Mask.ShowPlaceHolders = False
        Me.txtMaxPasswordAge.Size = New System.Drawing.Size(64, 20)
        Me.txtMaxPasswordAge.TabIndex = 10
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(14, 142)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(149, 13)
        Me.LabelControl6.TabIndex = 9
        Me.LabelControl6.Text = "Maximum Password Age (days)"
        '
        'ChkRememberPasswordVisible
        '
        Me.ChkRememberPasswordVisible.Location = New System.Drawing.Point(14, 221)
        Me.ChkRememberPasswordVisible.Name = "ChkRememberPasswordVisible"
        Me.ChkRememberPasswordVisible.Properties.Caption = "Remember Password Visible at Logon"
        Me.ChkRememberPasswordVisible.Size = New System.Drawing.Size(228, 20)
        Me.ChkRememberPasswordVisible.TabIndex = 13
        '
        'chkEnforceSecurityOnSavingEditForms
        '
        Me.chkEnforceSecurityOnSavingEditForms.Location = New System.Drawing.Point(14, 195)
        Me.chkEnforceSecurityOnSavingEditForms.Name = "chkEnforceSecurityOnSavingEditForms"
        Me.chkEnforceSecurityOnSavingEditForms.Properties.Caption = "Enforce Security On Saving Edit Forms"
        Me.chkEnforceSecurityOnSavingEditForms.Size = New System.Drawing.Size(228, 20)
        Me.chkEnforceSecurityOnSavingEditForms.TabIndex = 15
        '
        'SecuritySettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkEnforceSecurityOnSavingEditForms)
        Me.Controls.Add(Me.ChkRememberPasswordVisible)
        Me.Controls.Add(Me.txtMaxPasswordAge)
        Me.Controls.Add(Me.LabelControl6)
        Me.Controls.Add(Me.txtMinPasswordAge)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.txtNumberOfPasswords)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.txtAccountLockoutDuration)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.txtAccountLockoutThreshold)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.chkPolicyRetention)
        Me.Controls.Add(Me.txtMinPasswordLength)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.grpPasswordCriteria)
        Me.Name = "SecuritySettingsControl"
        Me.Size = New System.Drawing.Size(286, 445)
        CType(Me.grpPasswordCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMinPasswordLength.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPolicyRetention.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountLockoutThreshold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountLockoutDuration.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumberOfPasswords.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMinPasswordAge.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaxPasswordAge.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkRememberPasswordVisible.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnforceSecurityOnSavingEditForms.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpPasswordCriteria As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMinPasswordLength As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkPolicyRetention As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtAccountLockoutThreshold As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtAccountLockoutDuration As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtNumberOfPasswords As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMinPasswordAge As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtMaxPasswordAge As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ChkRememberPasswordVisible As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkEnforceSecurityOnSavingEditForms As DevExpress.XtraEditors.CheckEdit

End Class
