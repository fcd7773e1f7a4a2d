<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ObjectSecurityGroupEdit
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
        Me.TxtObjectSecurityGroupName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtObjectSecurityGroupNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.AppUserGroupCheckedListControl1 = New Torvovia.WinUI.AppUserGroupCheckedListControl()
        Me.XtraTabPageObjectSecurityMap = New DevExpress.XtraTab.XtraTabPage()
        Me.ObjectSecurityCheckedListControl1 = New Torvovia.WinUI.ObjectSecurityCheckedListControl()
        Me.PanelControlTop = New DevExpress.XtraEditors.PanelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtObjectSecurityGroupName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AppUserGroupCheckedListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageObjectSecurityMap.SuspendLayout()
        CType(Me.ObjectSecurityCheckedListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlTop.SuspendLayout()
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
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 34)
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(784, 493)
        Me.XtraTabCtrlBase.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageObjectSecurityMap})
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPageObjectSecurityMap, 0)
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPage1, 0)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Controls.Add(Me.AppUserGroupCheckedListControl1)
        Me.XtraTabPage1.Size = New System.Drawing.Size(778, 465)
        Me.XtraTabPage1.Text = "Link To User Groups"
        '
        'TxtObjectSecurityGroupName
        '
        Me.TxtObjectSecurityGroupName.Location = New System.Drawing.Point(105, 5)
        Me.TxtObjectSecurityGroupName.Name = "TxtObjectSecurityGroupName"
        Me.TxtObjectSecurityGroupName.Properties.MaxLength = 50
        Me.TxtObjectSecurityGroupName.Size = New System.Drawing.Size(312, 20)
        Me.TxtObjectSecurityGroupName.TabIndex = 1
        '
        'LblTxtObjectSecurityGroupNameCaption
        '
        Me.LblTxtObjectSecurityGroupNameCaption.Location = New System.Drawing.Point(5, 5)
        Me.LblTxtObjectSecurityGroupNameCaption.Name = "LblTxtObjectSecurityGroupNameCaption"
        Me.LblTxtObjectSecurityGroupNameCaption.Size = New System.Drawing.Size(27, 13)
        Me.LblTxtObjectSecurityGroupNameCaption.TabIndex = 0
        Me.LblTxtObjectSecurityGroupNameCaption.Text = "N&ame"
        '
        'AppUserGroupCheckedListControl1
        '
        Me.AppUserGroupCheckedListControl1.Caption = "App User Groups:"
        Me.AppUserGroupCheckedListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AppUserGroupCheckedListControl1.ForeignKeyObject = Torvovia.WinUI.AppUserGroupCheckedListControl.ForeignKeyObjectIndex.AppUserGroupToObjectSecurityGroup
        Me.AppUserGroupCheckedListControl1.HideButtons = True
        Me.AppUserGroupCheckedListControl1.Location = New System.Drawing.Point(0, 0)
        Me.AppUserGroupCheckedListControl1.Name = "AppUserGroupCheckedListControl1"
        Me.AppUserGroupCheckedListControl1.Size = New System.Drawing.Size(778, 465)
        Me.AppUserGroupCheckedListControl1.TabIndex = 0
        '
        'XtraTabPageObjectSecurityMap
        '
        Me.XtraTabPageObjectSecurityMap.Controls.Add(Me.ObjectSecurityCheckedListControl1)
        Me.XtraTabPageObjectSecurityMap.Name = "XtraTabPageObjectSecurityMap"
        Me.XtraTabPageObjectSecurityMap.Size = New System.Drawing.Size(778, 465)
        Me.XtraTabPageObjectSecurityMap.Text = "Link to Security Items"
        '
        'ObjectSecurityCheckedListControl1
        '
        Me.ObjectSecurityCheckedListControl1.Caption = "Object Securitys:"
        Me.ObjectSecurityCheckedListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObjectSecurityCheckedListControl1.ForeignKeyObject = Torvovia.WinUI.ObjectSecurityCheckedListControl.ForeignKeyObjectIndex.ObjectSecurityMap
        Me.ObjectSecurityCheckedListControl1.HideButtons = True
        Me.ObjectSecurityCheckedListControl1.Location = New System.Drawing.Point(0, 0)
        Me.ObjectSecurityCheckedListControl1.Name = "ObjectSecurityCheckedListControl1"
        Me.ObjectSecurityCheckedListControl1.ParentName = ""
        Me.ObjectSecurityCheckedListControl1.PropertyName = "Hidden"
        Me.ObjectSecurityCheckedListControl1.Size = New System.Drawing.Size(778, 465)
        Me.ObjectSecurityCheckedListControl1.TabIndex = 0
        '
        'PanelControlTop
        '
        Me.PanelControlTop.Controls.Add(Me.LblTxtObjectSecurityGroupNameCaption)
        Me.PanelControlTop.Controls.Add(Me.TxtObjectSecurityGroupName)
        Me.PanelControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControlTop.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlTop.Name = "PanelControlTop"
        Me.PanelControlTop.Size = New System.Drawing.Size(784, 34)
        Me.PanelControlTop.TabIndex = 2
        '
        'ObjectSecurityGroupEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.PanelControlTop)
        Me.Name = "ObjectSecurityGroupEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Object Security Group - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlTop, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtObjectSecurityGroupName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AppUserGroupCheckedListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageObjectSecurityMap.ResumeLayout(False)
        CType(Me.ObjectSecurityCheckedListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlTop.ResumeLayout(False)
        Me.PanelControlTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblTxtObjectSecurityGroupNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtObjectSecurityGroupName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AppUserGroupCheckedListControl1 As AppUserGroupCheckedListControl
    Friend WithEvents XtraTabPageObjectSecurityMap As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ObjectSecurityCheckedListControl1 As ObjectSecurityCheckedListControl
    Friend WithEvents PanelControlTop As DevExpress.XtraEditors.PanelControl
End Class
