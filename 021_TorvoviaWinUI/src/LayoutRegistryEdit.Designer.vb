<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LayoutRegistryEdit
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LayoutRegistryEdit))
        Me.CmbAppUserID = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtLayoutBranchName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtLayoutBranchNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtLayoutKey = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtLayoutKeyCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtLayoutName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtLayoutNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.ChkIsPrivate = New DevExpress.XtraEditors.CheckEdit()
        Me.ChkIsLockedToUser = New DevExpress.XtraEditors.CheckEdit()
        Me.TorvoviaOnlyPanel = New System.Windows.Forms.GroupBox()
        Me.BtnPasteLayoutXml = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCopyLayoutXML = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLayoutBranchName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLayoutKey.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLayoutName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsPrivate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsLockedToUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TorvoviaOnlyPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 116)
        Me.PanelControlButtons.Size = New System.Drawing.Size(672, 35)
        Me.PanelControlButtons.TabIndex = 7
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(590, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(511, 7)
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
        Me.Label1.Location = New System.Drawing.Point(586, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(507, 7)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(432, 7)
        '
        'XtraTabCtrlBase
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
        'CmbAppUserID
        '
        Me.CmbAppUserID.Location = New System.Drawing.Point(92, 39)
        Me.CmbAppUserID.Name = "CmbAppUserID"
        Me.CmbAppUserID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserID.Properties.NullText = ""
        Me.CmbAppUserID.Size = New System.Drawing.Size(385, 20)
        Me.CmbAppUserID.TabIndex = 3
        '
        'LblCmbAppUserIDCaption
        '
        Me.LblCmbAppUserIDCaption.Location = New System.Drawing.Point(16, 39)
        Me.LblCmbAppUserIDCaption.Name = "LblCmbAppUserIDCaption"
        Me.LblCmbAppUserIDCaption.Size = New System.Drawing.Size(22, 13)
        Me.LblCmbAppUserIDCaption.TabIndex = 2
        Me.LblCmbAppUserIDCaption.Text = "User"
        '
        'TxtLayoutBranchName
        '
        Me.TxtLayoutBranchName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLayoutBranchName.Location = New System.Drawing.Point(57, 26)
        Me.TxtLayoutBranchName.Name = "TxtLayoutBranchName"
        Me.TxtLayoutBranchName.Properties.MaxLength = 100
        Me.TxtLayoutBranchName.Size = New System.Drawing.Size(119, 20)
        Me.TxtLayoutBranchName.TabIndex = 1
        '
        'LblTxtLayoutBranchNameCaption
        '
        Me.LblTxtLayoutBranchNameCaption.Location = New System.Drawing.Point(17, 29)
        Me.LblTxtLayoutBranchNameCaption.Name = "LblTxtLayoutBranchNameCaption"
        Me.LblTxtLayoutBranchNameCaption.Size = New System.Drawing.Size(33, 13)
        Me.LblTxtLayoutBranchNameCaption.TabIndex = 0
        Me.LblTxtLayoutBranchNameCaption.Text = "&Branch"
        '
        'TxtLayoutKey
        '
        Me.TxtLayoutKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLayoutKey.Location = New System.Drawing.Point(57, 52)
        Me.TxtLayoutKey.Name = "TxtLayoutKey"
        Me.TxtLayoutKey.Properties.MaxLength = 100
        Me.TxtLayoutKey.Size = New System.Drawing.Size(118, 20)
        Me.TxtLayoutKey.TabIndex = 3
        '
        'LblTxtLayoutKeyCaption
        '
        Me.LblTxtLayoutKeyCaption.Location = New System.Drawing.Point(19, 55)
        Me.LblTxtLayoutKeyCaption.Name = "LblTxtLayoutKeyCaption"
        Me.LblTxtLayoutKeyCaption.Size = New System.Drawing.Size(18, 13)
        Me.LblTxtLayoutKeyCaption.TabIndex = 2
        Me.LblTxtLayoutKeyCaption.Text = "&Key"
        '
        'TxtLayoutName
        '
        Me.TxtLayoutName.Location = New System.Drawing.Point(92, 12)
        Me.TxtLayoutName.Name = "TxtLayoutName"
        Me.TxtLayoutName.Properties.MaxLength = 100
        Me.TxtLayoutName.Size = New System.Drawing.Size(385, 20)
        Me.TxtLayoutName.TabIndex = 1
        '
        'LblTxtLayoutNameCaption
        '
        Me.LblTxtLayoutNameCaption.Location = New System.Drawing.Point(16, 15)
        Me.LblTxtLayoutNameCaption.Name = "LblTxtLayoutNameCaption"
        Me.LblTxtLayoutNameCaption.Size = New System.Drawing.Size(63, 13)
        Me.LblTxtLayoutNameCaption.TabIndex = 0
        Me.LblTxtLayoutNameCaption.Text = "&Layout Name"
        '
        'ChkIsPrivate
        '
        Me.ChkIsPrivate.Location = New System.Drawing.Point(90, 65)
        Me.ChkIsPrivate.Name = "ChkIsPrivate"
        Me.ChkIsPrivate.Properties.Caption = "Is Private (Only above user can see this layout)"
        Me.ChkIsPrivate.Size = New System.Drawing.Size(335, 19)
        Me.ChkIsPrivate.TabIndex = 4
        '
        'ChkIsLockedToUser
        '
        Me.ChkIsLockedToUser.Location = New System.Drawing.Point(90, 90)
        Me.ChkIsLockedToUser.Name = "ChkIsLockedToUser"
        Me.ChkIsLockedToUser.Properties.Caption = "Locked (Only above user can save layout changes)"
        Me.ChkIsLockedToUser.Size = New System.Drawing.Size(335, 19)
        Me.ChkIsLockedToUser.TabIndex = 5
        '
        'TorvoviaOnlyPanel
        '
        Me.TorvoviaOnlyPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TorvoviaOnlyPanel.Controls.Add(Me.BtnPasteLayoutXml)
        Me.TorvoviaOnlyPanel.Controls.Add(Me.BtnCopyLayoutXML)
        Me.TorvoviaOnlyPanel.Controls.Add(Me.TxtLayoutBranchName)
        Me.TorvoviaOnlyPanel.Controls.Add(Me.LblTxtLayoutKeyCaption)
        Me.TorvoviaOnlyPanel.Controls.Add(Me.TxtLayoutKey)
        Me.TorvoviaOnlyPanel.Controls.Add(Me.LblTxtLayoutBranchNameCaption)
        Me.TorvoviaOnlyPanel.Location = New System.Drawing.Point(483, 12)
        Me.TorvoviaOnlyPanel.Name = "TorvoviaOnlyPanel"
        Me.TorvoviaOnlyPanel.Size = New System.Drawing.Size(182, 100)
        Me.TorvoviaOnlyPanel.TabIndex = 6
        Me.TorvoviaOnlyPanel.TabStop = False
        Me.TorvoviaOnlyPanel.Text = "Torvovia Only"
        Me.TorvoviaOnlyPanel.Visible = False
        '
        'BtnPasteLayoutXml
        '
        Me.BtnPasteLayoutXml.ImageOptions.Image = My.Resources.Resources.paste_16x16
        Me.BtnPasteLayoutXml.Location = New System.Drawing.Point(92, 75)
        Me.BtnPasteLayoutXml.Name = "BtnPasteLayoutXml"
        Me.BtnPasteLayoutXml.Size = New System.Drawing.Size(80, 23)
        Me.BtnPasteLayoutXml.TabIndex = 5
        Me.BtnPasteLayoutXml.Text = "Paste XML"
        Me.BtnPasteLayoutXml.ToolTip = "Pastes the layout xml into this registry layout"
        Me.BtnPasteLayoutXml.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.BtnPasteLayoutXml.ToolTipTitle = "Paste Layout Xml"
        '
        'BtnCopyLayoutXML
        '
        Me.BtnCopyLayoutXML.ImageOptions.Image = My.Resources.Resources.copy_16x16
        Me.BtnCopyLayoutXML.Location = New System.Drawing.Point(6, 75)
        Me.BtnCopyLayoutXML.Name = "BtnCopyLayoutXML"
        Me.BtnCopyLayoutXML.Size = New System.Drawing.Size(80, 23)
        Me.BtnCopyLayoutXML.TabIndex = 4
        Me.BtnCopyLayoutXML.Text = "Copy XML"
        Me.BtnCopyLayoutXML.ToolTip = "Copy this items Layout XML to clipboard"
        Me.BtnCopyLayoutXML.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        Me.BtnCopyLayoutXML.ToolTipTitle = "Copy Layout XML"
        '
        'LayoutRegistryEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(672, 151)
        Me.Controls.Add(Me.TorvoviaOnlyPanel)
        Me.Controls.Add(Me.CmbAppUserID)
        Me.Controls.Add(Me.LblCmbAppUserIDCaption)
        Me.Controls.Add(Me.TxtLayoutName)
        Me.Controls.Add(Me.LblTxtLayoutNameCaption)
        Me.Controls.Add(Me.ChkIsPrivate)
        Me.Controls.Add(Me.ChkIsLockedToUser)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimumSize = New System.Drawing.Size(625, 183)
        Me.Name = "LayoutRegistryEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Layout Registry - Edit"
        Me.Controls.SetChildIndex(Me.ChkIsLockedToUser, 0)
        Me.Controls.SetChildIndex(Me.ChkIsPrivate, 0)
        Me.Controls.SetChildIndex(Me.LblTxtLayoutNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtLayoutName, 0)
        Me.Controls.SetChildIndex(Me.LblCmbAppUserIDCaption, 0)
        Me.Controls.SetChildIndex(Me.CmbAppUserID, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.TorvoviaOnlyPanel, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLayoutBranchName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLayoutKey.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLayoutName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsPrivate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsLockedToUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TorvoviaOnlyPanel.ResumeLayout(False)
        Me.TorvoviaOnlyPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblCmbAppUserIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblTxtLayoutBranchNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtLayoutBranchName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtLayoutKeyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtLayoutKey As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtLayoutNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtLayoutName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ChkIsPrivate As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ChkIsLockedToUser As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TorvoviaOnlyPanel As System.Windows.Forms.GroupBox
    Friend WithEvents BtnPasteLayoutXml As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCopyLayoutXML As DevExpress.XtraEditors.SimpleButton
End Class
