<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportCriteriaControlFilterArgumentEdit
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
        Me.CmbAppUserID = New DevExpress.XtraEditors.LookUpEdit
        Me.LblCmbAppUserIDCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbAppUserGroupID = New DevExpress.XtraEditors.LookUpEdit
        Me.LblCmbAppUserGroupIDCaption = New DevExpress.XtraEditors.LabelControl
        Me.TxtCriteriaName = New DevExpress.XtraEditors.TextEdit
        Me.LblTxtCriteriaNameCaption = New DevExpress.XtraEditors.LabelControl
        Me.MEdtCriteriaDescription = New DevExpress.XtraEditors.MemoEdit
        Me.LblMEdtCriteriaDescriptionCaption = New DevExpress.XtraEditors.LabelControl
        Me.cmbAppUserOwnerID = New DevExpress.XtraEditors.LookUpEdit
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.chkLocked = New DevExpress.XtraEditors.CheckEdit
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserGroupID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCriteriaName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtCriteriaDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAppUserOwnerID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLocked.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 225)
        Me.PanelControlButtons.Size = New System.Drawing.Size(659, 35)
        Me.PanelControlButtons.TabIndex = 8
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(577, 7)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(498, 7)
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
        Me.Label1.Location = New System.Drawing.Point(573, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(494, 7)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(419, 7)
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
        Me.XtraTabPage1.Size = New System.Drawing.Size(93, 27)
        '
        'CmbAppUserID
        '
        Me.CmbAppUserID.Location = New System.Drawing.Point(148, 169)
        Me.CmbAppUserID.Name = "CmbAppUserID"
        Me.CmbAppUserID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.[Delete])})
        Me.CmbAppUserID.Properties.NullText = ""
        Me.CmbAppUserID.Size = New System.Drawing.Size(312, 20)
        Me.CmbAppUserID.TabIndex = 5
        '
        'LblCmbAppUserIDCaption
        '
        Me.LblCmbAppUserIDCaption.Location = New System.Drawing.Point(12, 169)
        Me.LblCmbAppUserIDCaption.Name = "LblCmbAppUserIDCaption"
        Me.LblCmbAppUserIDCaption.Size = New System.Drawing.Size(22, 13)
        Me.LblCmbAppUserIDCaption.TabIndex = 4
        Me.LblCmbAppUserIDCaption.Text = "&User"
        '
        'CmbAppUserGroupID
        '
        Me.CmbAppUserGroupID.Location = New System.Drawing.Point(148, 195)
        Me.CmbAppUserGroupID.Name = "CmbAppUserGroupID"
        Me.CmbAppUserGroupID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.[Delete])})
        Me.CmbAppUserGroupID.Properties.NullText = ""
        Me.CmbAppUserGroupID.Size = New System.Drawing.Size(312, 20)
        Me.CmbAppUserGroupID.TabIndex = 7
        '
        'LblCmbAppUserGroupIDCaption
        '
        Me.LblCmbAppUserGroupIDCaption.Location = New System.Drawing.Point(12, 195)
        Me.LblCmbAppUserGroupIDCaption.Name = "LblCmbAppUserGroupIDCaption"
        Me.LblCmbAppUserGroupIDCaption.Size = New System.Drawing.Size(54, 13)
        Me.LblCmbAppUserGroupIDCaption.TabIndex = 6
        Me.LblCmbAppUserGroupIDCaption.Text = "Us&er Group"
        '
        'TxtCriteriaName
        '
        Me.TxtCriteriaName.Location = New System.Drawing.Point(148, 12)
        Me.TxtCriteriaName.Name = "TxtCriteriaName"
        Me.TxtCriteriaName.Properties.MaxLength = 100
        Me.TxtCriteriaName.Size = New System.Drawing.Size(492, 20)
        Me.TxtCriteriaName.TabIndex = 1
        '
        'LblTxtCriteriaNameCaption
        '
        Me.LblTxtCriteriaNameCaption.Location = New System.Drawing.Point(12, 12)
        Me.LblTxtCriteriaNameCaption.Name = "LblTxtCriteriaNameCaption"
        Me.LblTxtCriteriaNameCaption.Size = New System.Drawing.Size(65, 13)
        Me.LblTxtCriteriaNameCaption.TabIndex = 0
        Me.LblTxtCriteriaNameCaption.Text = "&Criteria Name"
        '
        'MEdtCriteriaDescription
        '
        Me.MEdtCriteriaDescription.Location = New System.Drawing.Point(148, 38)
        Me.MEdtCriteriaDescription.Name = "MEdtCriteriaDescription"
        Me.MEdtCriteriaDescription.Size = New System.Drawing.Size(492, 97)
        Me.MEdtCriteriaDescription.TabIndex = 3
        '
        'LblMEdtCriteriaDescriptionCaption
        '
        Me.LblMEdtCriteriaDescriptionCaption.Location = New System.Drawing.Point(12, 38)
        Me.LblMEdtCriteriaDescriptionCaption.Name = "LblMEdtCriteriaDescriptionCaption"
        Me.LblMEdtCriteriaDescriptionCaption.Size = New System.Drawing.Size(53, 13)
        Me.LblMEdtCriteriaDescriptionCaption.TabIndex = 2
        Me.LblMEdtCriteriaDescriptionCaption.Text = "&Description"
        '
        'cmbAppUserOwnerID
        '
        Me.cmbAppUserOwnerID.Location = New System.Drawing.Point(148, 142)
        Me.cmbAppUserOwnerID.Name = "cmbAppUserOwnerID"
        Me.cmbAppUserOwnerID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.[Delete])})
        Me.cmbAppUserOwnerID.Properties.NullText = ""
        Me.cmbAppUserOwnerID.Size = New System.Drawing.Size(312, 20)
        Me.cmbAppUserOwnerID.TabIndex = 10
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(12, 142)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(32, 13)
        Me.LabelControl1.TabIndex = 9
        Me.LabelControl1.Text = "&Owner"
        '
        'chkLocked
        '
        Me.chkLocked.Location = New System.Drawing.Point(476, 142)
        Me.chkLocked.Name = "chkLocked"
        Me.chkLocked.Properties.Caption = "Locked"
        Me.chkLocked.Size = New System.Drawing.Size(75, 19)
        Me.chkLocked.TabIndex = 11
        '
        'ReportCriteriaControlFilterArgumentEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(659, 260)
        Me.Controls.Add(Me.chkLocked)
        Me.Controls.Add(Me.cmbAppUserOwnerID)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.CmbAppUserID)
        Me.Controls.Add(Me.TxtCriteriaName)
        Me.Controls.Add(Me.LblTxtCriteriaNameCaption)
        Me.Controls.Add(Me.LblCmbAppUserIDCaption)
        Me.Controls.Add(Me.CmbAppUserGroupID)
        Me.Controls.Add(Me.LblCmbAppUserGroupIDCaption)
        Me.Controls.Add(Me.MEdtCriteriaDescription)
        Me.Controls.Add(Me.LblMEdtCriteriaDescriptionCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "ReportCriteriaControlFilterArgumentEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Criteria Control Filter Argument - Edit"
        Me.Controls.SetChildIndex(Me.LblMEdtCriteriaDescriptionCaption, 0)
        Me.Controls.SetChildIndex(Me.MEdtCriteriaDescription, 0)
        Me.Controls.SetChildIndex(Me.LblCmbAppUserGroupIDCaption, 0)
        Me.Controls.SetChildIndex(Me.CmbAppUserGroupID, 0)
        Me.Controls.SetChildIndex(Me.LblCmbAppUserIDCaption, 0)
        Me.Controls.SetChildIndex(Me.LblTxtCriteriaNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtCriteriaName, 0)
        Me.Controls.SetChildIndex(Me.CmbAppUserID, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.LabelControl1, 0)
        Me.Controls.SetChildIndex(Me.cmbAppUserOwnerID, 0)
        Me.Controls.SetChildIndex(Me.chkLocked, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserGroupID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCriteriaName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtCriteriaDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAppUserOwnerID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLocked.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblCmbAppUserIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserGroupIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserGroupID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblTxtCriteriaNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtCriteriaName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblMEdtCriteriaDescriptionCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtCriteriaDescription As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents cmbAppUserOwnerID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkLocked As DevExpress.XtraEditors.CheckEdit

End Class
