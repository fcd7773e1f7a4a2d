<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserRegistryEdit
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
        Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtBranchName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtBranchNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtKeyName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtKeyNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtKeyValue = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtKeyValueCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtXMLValue = New DevExpress.XtraEditors.MemoEdit()
        Me.LblMEdtXMLValueCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBranchName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKeyName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKeyValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtXMLValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 527)
        Me.PanelControlButtons.Size = New System.Drawing.Size(784, 35)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(702, 7)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(623, 7)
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
        Me.Label1.Location = New System.Drawing.Point(698, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(619, 7)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(544, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 305)
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(784, 222)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Size = New System.Drawing.Size(778, 196)
        '
        'CmbAppUserId
        '
        Me.CmbAppUserId.Location = New System.Drawing.Point(146, 12)
        Me.CmbAppUserId.Name = "CmbAppUserId"
        Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Close)})
        Me.CmbAppUserId.Properties.NullText = ""
        Me.CmbAppUserId.Size = New System.Drawing.Size(312, 20)
        Me.CmbAppUserId.TabIndex = 1
        '
        'LblCmbAppUserIdCaption
        '
        Me.LblCmbAppUserIdCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblCmbAppUserIdCaption.Name = "LblCmbAppUserIdCaption"
        Me.LblCmbAppUserIdCaption.Size = New System.Drawing.Size(44, 13)
        Me.LblCmbAppUserIdCaption.TabIndex = 0
        Me.LblCmbAppUserIdCaption.Text = "&App User"
        '
        'TxtBranchName
        '
        Me.TxtBranchName.Location = New System.Drawing.Point(146, 38)
        Me.TxtBranchName.Name = "TxtBranchName"
        Me.TxtBranchName.Properties.MaxLength = 50
        Me.TxtBranchName.Size = New System.Drawing.Size(312, 20)
        Me.TxtBranchName.TabIndex = 3
        '
        'LblTxtBranchNameCaption
        '
        Me.LblTxtBranchNameCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblTxtBranchNameCaption.Name = "LblTxtBranchNameCaption"
        Me.LblTxtBranchNameCaption.Size = New System.Drawing.Size(63, 13)
        Me.LblTxtBranchNameCaption.TabIndex = 2
        Me.LblTxtBranchNameCaption.Text = "&Branch Name"
        '
        'TxtKeyName
        '
        Me.TxtKeyName.Location = New System.Drawing.Point(146, 64)
        Me.TxtKeyName.Name = "TxtKeyName"
        Me.TxtKeyName.Properties.MaxLength = 100
        Me.TxtKeyName.Size = New System.Drawing.Size(492, 20)
        Me.TxtKeyName.TabIndex = 5
        '
        'LblTxtKeyNameCaption
        '
        Me.LblTxtKeyNameCaption.Location = New System.Drawing.Point(16, 64)
        Me.LblTxtKeyNameCaption.Name = "LblTxtKeyNameCaption"
        Me.LblTxtKeyNameCaption.Size = New System.Drawing.Size(48, 13)
        Me.LblTxtKeyNameCaption.TabIndex = 4
        Me.LblTxtKeyNameCaption.Text = "&Key Name"
        '
        'TxtKeyValue
        '
        Me.TxtKeyValue.Location = New System.Drawing.Point(146, 90)
        Me.TxtKeyValue.Name = "TxtKeyValue"
        Me.TxtKeyValue.Properties.MaxLength = 100
        Me.TxtKeyValue.Size = New System.Drawing.Size(492, 20)
        Me.TxtKeyValue.TabIndex = 7
        '
        'LblTxtKeyValueCaption
        '
        Me.LblTxtKeyValueCaption.Location = New System.Drawing.Point(16, 90)
        Me.LblTxtKeyValueCaption.Name = "LblTxtKeyValueCaption"
        Me.LblTxtKeyValueCaption.Size = New System.Drawing.Size(47, 13)
        Me.LblTxtKeyValueCaption.TabIndex = 6
        Me.LblTxtKeyValueCaption.Text = "K&ey Value"
        '
        'MEdtXMLValue
        '
        Me.MEdtXMLValue.Location = New System.Drawing.Point(146, 116)
        Me.MEdtXMLValue.Name = "MEdtXMLValue"
        Me.MEdtXMLValue.Size = New System.Drawing.Size(300, 97)
        Me.MEdtXMLValue.TabIndex = 9
        '
        'LblMEdtXMLValueCaption
        '
        Me.LblMEdtXMLValueCaption.Location = New System.Drawing.Point(16, 116)
        Me.LblMEdtXMLValueCaption.Name = "LblMEdtXMLValueCaption"
        Me.LblMEdtXMLValueCaption.Size = New System.Drawing.Size(45, 13)
        Me.LblMEdtXMLValueCaption.TabIndex = 8
        Me.LblMEdtXMLValueCaption.Text = "&XMLValue"
        '
        'AppUserRegistryEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.CmbAppUserId)
        Me.Controls.Add(Me.LblCmbAppUserIdCaption)
        Me.Controls.Add(Me.TxtBranchName)
        Me.Controls.Add(Me.LblTxtBranchNameCaption)
        Me.Controls.Add(Me.TxtKeyName)
        Me.Controls.Add(Me.LblTxtKeyNameCaption)
        Me.Controls.Add(Me.TxtKeyValue)
        Me.Controls.Add(Me.LblTxtKeyValueCaption)
        Me.Controls.Add(Me.MEdtXMLValue)
        Me.Controls.Add(Me.LblMEdtXMLValueCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "AppUserRegistryEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "App User Registry - Edit"
        Me.Controls.SetChildIndex(Me.LblMEdtXMLValueCaption, 0)
        Me.Controls.SetChildIndex(Me.MEdtXMLValue, 0)
        Me.Controls.SetChildIndex(Me.LblTxtKeyValueCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtKeyValue, 0)
        Me.Controls.SetChildIndex(Me.LblTxtKeyNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtKeyName, 0)
        Me.Controls.SetChildIndex(Me.LblTxtBranchNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtBranchName, 0)
        Me.Controls.SetChildIndex(Me.LblCmbAppUserIdCaption, 0)
        Me.Controls.SetChildIndex(Me.CmbAppUserId, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBranchName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKeyName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKeyValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtXMLValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents LblCmbAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblTxtBranchNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtBranchName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtKeyNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtKeyName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtKeyValueCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtKeyValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblMEdtXMLValueCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtXMLValue As DevExpress.XtraEditors.MemoEdit
End Class
