<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserGroupEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppUserGroupEdit))
        Me.TxtAppUserGroupName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtAppUserGroupNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.DtpDeletedDate = New DevExpress.XtraEditors.DateEdit()
        Me.LblDtpDeletedDateCaption = New DevExpress.XtraEditors.LabelControl()
        Me.ObjectSecurityGroupCheckedListControl1 = New Torvovia.WinUI.ObjectSecurityGroupCheckedListControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.GrpLDAP = New DevExpress.XtraEditors.GroupControl()
        Me.CmbLdapSamAccountName = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAppUserGroupName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpDeletedDate.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpDeletedDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectSecurityGroupCheckedListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrpLDAP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpLDAP.SuspendLayout()
        CType(Me.CmbLdapSamAccountName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 108)
        Me.PanelControlButtons.Size = New System.Drawing.Size(784, 35)
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(702, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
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
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(544, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 143)
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(784, 419)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Controls.Add(Me.ObjectSecurityGroupCheckedListControl1)
        Me.XtraTabPage1.Size = New System.Drawing.Size(782, 394)
        Me.XtraTabPage1.Text = "Core. App User Group To Object Security Group"
        '
        'TxtAppUserGroupName
        '
        Me.TxtAppUserGroupName.Location = New System.Drawing.Point(116, 12)
        Me.TxtAppUserGroupName.Name = "TxtAppUserGroupName"
        Me.TxtAppUserGroupName.Properties.MaxLength = 50
        Me.TxtAppUserGroupName.Size = New System.Drawing.Size(312, 20)
        Me.TxtAppUserGroupName.TabIndex = 1
        '
        'LblTxtAppUserGroupNameCaption
        '
        Me.LblTxtAppUserGroupNameCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtAppUserGroupNameCaption.Name = "LblTxtAppUserGroupNameCaption"
        Me.LblTxtAppUserGroupNameCaption.Size = New System.Drawing.Size(27, 13)
        Me.LblTxtAppUserGroupNameCaption.TabIndex = 0
        Me.LblTxtAppUserGroupNameCaption.Text = "N&ame"
        '
        'DtpDeletedDate
        '
        Me.DtpDeletedDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtpDeletedDate.EditValue = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpDeletedDate.Location = New System.Drawing.Point(681, 12)
        Me.DtpDeletedDate.Name = "DtpDeletedDate"
        CType(Me.DtpDeletedDate.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).AllowNullInput = CType(DevExpress.Utils.DefaultBoolean.[False], DevExpress.Utils.DefaultBoolean)
        CType(Me.DtpDeletedDate.Properties, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit).Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        CType(Me.DtpDeletedDate.Properties.CalendarTimeProperties, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit).Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtpDeletedDate.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpDeletedDate.Size = New System.Drawing.Size(91, 20)
        Me.DtpDeletedDate.TabIndex = 3
        '
        'LblDtpDeletedDateCaption
        '
        Me.LblDtpDeletedDateCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDtpDeletedDateCaption.Location = New System.Drawing.Point(603, 15)
        Me.LblDtpDeletedDateCaption.Name = "LblDtpDeletedDateCaption"
        Me.LblDtpDeletedDateCaption.Size = New System.Drawing.Size(63, 13)
        Me.LblDtpDeletedDateCaption.TabIndex = 2
        Me.LblDtpDeletedDateCaption.Text = "&Deleted Date"
        '
        'ObjectSecurityGroupCheckedListControl1
        '
        Me.ObjectSecurityGroupCheckedListControl1.Caption = "Object Security Groups:"
        Me.ObjectSecurityGroupCheckedListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObjectSecurityGroupCheckedListControl1.ForeignKeyObject = Torvovia.WinUI.ObjectSecurityGroupCheckedListControl.ForeignKeyObjectIndex.AppUserGroupToObjectSecurityGroup
        Me.ObjectSecurityGroupCheckedListControl1.HideButtons = True
        Me.ObjectSecurityGroupCheckedListControl1.Location = New System.Drawing.Point(0, 0)
        Me.ObjectSecurityGroupCheckedListControl1.Name = "ObjectSecurityGroupCheckedListControl1"
        Me.ObjectSecurityGroupCheckedListControl1.Size = New System.Drawing.Size(782, 394)
        Me.ObjectSecurityGroupCheckedListControl1.TabIndex = 0
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(12, 34)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(29, 13)
        Me.LabelControl1.TabIndex = 4
        Me.LabelControl1.Text = "Group"
        '
        'GrpLDAP
        '
        Me.GrpLDAP.Controls.Add(Me.CmbLdapSamAccountName)
        Me.GrpLDAP.Controls.Add(Me.LabelControl1)
        Me.GrpLDAP.Location = New System.Drawing.Point(7, 43)
        Me.GrpLDAP.Name = "GrpLDAP"
        Me.GrpLDAP.Size = New System.Drawing.Size(441, 59)
        Me.GrpLDAP.TabIndex = 5
        Me.GrpLDAP.Text = "LDAP"
        '
        'CmbLdapSamAccountName
        '
        Me.CmbLdapSamAccountName.Location = New System.Drawing.Point(101, 31)
        Me.CmbLdapSamAccountName.Name = "CmbLdapSamAccountName"
        Me.CmbLdapSamAccountName.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbLdapSamAccountName.Properties.NullText = ""
        Me.CmbLdapSamAccountName.Size = New System.Drawing.Size(312, 20)
        Me.CmbLdapSamAccountName.TabIndex = 5
        '
        'AppUserGroupEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.GrpLDAP)
        Me.Controls.Add(Me.TxtAppUserGroupName)
        Me.Controls.Add(Me.LblTxtAppUserGroupNameCaption)
        Me.Controls.Add(Me.DtpDeletedDate)
        Me.Controls.Add(Me.LblDtpDeletedDateCaption)
        Me.IconOptions.Icon = CType(resources.GetObject("AppUserGroupEdit.IconOptions.Icon"), System.Drawing.Icon)
        Me.Name = "AppUserGroupEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "App User Group - Edit"
        Me.Controls.SetChildIndex(Me.LblDtpDeletedDateCaption, 0)
        Me.Controls.SetChildIndex(Me.DtpDeletedDate, 0)
        Me.Controls.SetChildIndex(Me.LblTxtAppUserGroupNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtAppUserGroupName, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.GrpLDAP, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAppUserGroupName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpDeletedDate.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpDeletedDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectSecurityGroupCheckedListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrpLDAP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpLDAP.ResumeLayout(False)
        Me.GrpLDAP.PerformLayout()
        CType(Me.CmbLdapSamAccountName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtAppUserGroupNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtAppUserGroupName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblDtpDeletedDateCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DtpDeletedDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents ObjectSecurityGroupCheckedListControl1 As Torvovia.WinUI.ObjectSecurityGroupCheckedListControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GrpLDAP As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CmbLdapSamAccountName As DevExpress.XtraEditors.LookUpEdit
End Class
