<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserGroupToObjectSecurityGroupEdit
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
        Me.components = New System.ComponentModel.Container()
        Me.CmbAppUserGroupId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserGroupIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbObjectSecurityGroupId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbObjectSecurityGroupIdCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout
        CType(Me.CmbAppUserGroupId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCmbAppUserGroupIdCaption
        '
        Me.LblCmbAppUserGroupIdCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblCmbAppUserGroupIdCaption.Name = "LblCmbAppUserGroupIdCaption"
        Me.LblCmbAppUserGroupIdCaption.Size = New System.Drawing.Size(78, 23)
        Me.LblCmbAppUserGroupIdCaption.TabIndex = 0
        Me.LblCmbAppUserGroupIdCaption.Text = "&User Group"
        '
        'CmbAppUserGroupId
        '
        Me.CmbAppUserGroupId.Location = New System.Drawing.Point(146, 12)
        Me.CmbAppUserGroupId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserGroupId.Properties.NullText = ""
        Me.CmbAppUserGroupId.Name = "CmbAppUserGroupId"
        Me.CmbAppUserGroupId.Size = New System.Drawing.Size(312, 21)
        Me.CmbAppUserGroupId.TabIndex = 1
        Me.CmbAppUserGroupId.Text = ""
        '
        'LblCmbObjectSecurityGroupIdCaption
        '
        Me.LblCmbObjectSecurityGroupIdCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblCmbObjectSecurityGroupIdCaption.Name = "LblCmbObjectSecurityGroupIdCaption"
        Me.LblCmbObjectSecurityGroupIdCaption.Size = New System.Drawing.Size(102, 23)
        Me.LblCmbObjectSecurityGroupIdCaption.TabIndex = 2
        Me.LblCmbObjectSecurityGroupIdCaption.Text = "S&ecurity Group"
        '
        'CmbObjectSecurityGroupId
        '
        Me.CmbObjectSecurityGroupId.Location = New System.Drawing.Point(146, 38)
        Me.CmbObjectSecurityGroupId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbObjectSecurityGroupId.Properties.NullText = ""
        Me.CmbObjectSecurityGroupId.Name = "CmbObjectSecurityGroupId"
        Me.CmbObjectSecurityGroupId.Size = New System.Drawing.Size(312, 21)
        Me.CmbObjectSecurityGroupId.TabIndex = 3
        Me.CmbObjectSecurityGroupId.Text = ""
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(486, 222)
        '
        'AppUserGroupToObjectSecurityGroupEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(486, 99)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CmbAppUserGroupId, Me.LblCmbAppUserGroupIdCaption, Me.CmbObjectSecurityGroupId, Me.LblCmbObjectSecurityGroupIdCaption})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.ShowBaseTabControl = false
        Me.Name = "AppUserGroupToObjectSecurityGroupEdit"
        Me.ShowRecordNavigation = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "App User Group To Object Security Group - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons,0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase,0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(false)
        Me.XtraTabPage1.ResumeLayout(false)
        CType(Me.CmbAppUserGroupId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents LblCmbAppUserGroupIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserGroupId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbObjectSecurityGroupIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbObjectSecurityGroupId As DevExpress.XtraEditors.LookUpEdit
End Class
