<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserEdit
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
        Dim superToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim toolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim toolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppUserEdit))
        Me.TxtAppUserName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtAppUserNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtLogonName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtLogonNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtPassword = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtPasswordCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbAppUserTypeId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserTypeIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.ChkIsProtected = New DevExpress.XtraEditors.CheckEdit()
        Me.TxtEmailAddress = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtEmailAddressCaption = New DevExpress.XtraEditors.LabelControl()
        Me.ChkIsLDAPUser = New DevExpress.XtraEditors.CheckEdit()
        Me.ChkActivated = New DevExpress.XtraEditors.CheckEdit()
        Me.AppUserConnectionListControl1 = New Torvovia.WinUI.AppUserConnectionListControl()
        Me.XtraTabPageAppUserRegistry = New DevExpress.XtraTab.XtraTabPage()
        Me.AppUserRegistryListControl1 = New Torvovia.WinUI.AppUserRegistryListControl()
        Me.XtraTabPageAppUserToAppUserGroup = New DevExpress.XtraTab.XtraTabPage()
        Me.AppUserToAppUserGroupCheckedListControl1 = New Torvovia.WinUI.AppUserGroupCheckedListControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.BtnUnlockUser = New DevExpress.XtraEditors.SimpleButton()
        Me.ChkAllowStatisticsAccess = New DevExpress.XtraEditors.CheckEdit()
        Me.ChkSupervisor = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAppUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLogonName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserTypeId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsProtected.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtEmailAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsLDAPUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkActivated.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AppUserConnectionListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageAppUserRegistry.SuspendLayout()
        CType(Me.AppUserRegistryListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageAppUserToAppUserGroup.SuspendLayout()
        CType(Me.AppUserToAppUserGroupCheckedListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkAllowStatisticsAccess.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkSupervisor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Controls.Add(Me.BtnUnlockUser)
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 471)
        Me.PanelControlButtons.Size = New System.Drawing.Size(720, 35)
        Me.PanelControlButtons.TabIndex = 16
        Me.PanelControlButtons.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.Label1, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.btnSave, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.Label2, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.btnNew, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.ControlNavigator1, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.BtnUnlockUser, 0)
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(638, 7)
        Me.btnCancel.Text = "Close"
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(559, 7)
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
        Me.Label1.Location = New System.Drawing.Point(634, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(555, 7)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(480, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 142)
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(720, 329)
        Me.XtraTabCtrlBase.TabIndex = 12
        Me.XtraTabCtrlBase.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageAppUserToAppUserGroup, Me.XtraTabPageAppUserRegistry})
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPageAppUserRegistry, 0)
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPage1, 0)
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPageAppUserToAppUserGroup, 0)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Controls.Add(Me.AppUserConnectionListControl1)
        Me.XtraTabPage1.Size = New System.Drawing.Size(718, 304)
        Me.XtraTabPage1.Text = "User Connections"
        '
        'TxtAppUserName
        '
        Me.TxtAppUserName.Location = New System.Drawing.Point(116, 12)
        Me.TxtAppUserName.Name = "TxtAppUserName"
        Me.TxtAppUserName.Properties.MaxLength = 50
        Me.TxtAppUserName.Size = New System.Drawing.Size(312, 20)
        Me.TxtAppUserName.TabIndex = 1
        '
        'LblTxtAppUserNameCaption
        '
        Me.LblTxtAppUserNameCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtAppUserNameCaption.Name = "LblTxtAppUserNameCaption"
        Me.LblTxtAppUserNameCaption.Size = New System.Drawing.Size(27, 13)
        Me.LblTxtAppUserNameCaption.TabIndex = 0
        Me.LblTxtAppUserNameCaption.Text = "N&ame"
        '
        'TxtLogonName
        '
        Me.TxtLogonName.Location = New System.Drawing.Point(116, 38)
        Me.TxtLogonName.Name = "TxtLogonName"
        Me.TxtLogonName.Properties.MaxLength = 50
        Me.TxtLogonName.Size = New System.Drawing.Size(312, 20)
        Me.TxtLogonName.TabIndex = 3
        '
        'LblTxtLogonNameCaption
        '
        Me.LblTxtLogonNameCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblTxtLogonNameCaption.Name = "LblTxtLogonNameCaption"
        Me.LblTxtLogonNameCaption.Size = New System.Drawing.Size(59, 13)
        Me.LblTxtLogonNameCaption.TabIndex = 2
        Me.LblTxtLogonNameCaption.Text = "&Logon Name"
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(116, 64)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.Properties.MaxLength = 30
        Me.TxtPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Size = New System.Drawing.Size(192, 20)
        Me.TxtPassword.TabIndex = 5
        '
        'LblTxtPasswordCaption
        '
        Me.LblTxtPasswordCaption.Location = New System.Drawing.Point(16, 64)
        Me.LblTxtPasswordCaption.Name = "LblTxtPasswordCaption"
        Me.LblTxtPasswordCaption.Size = New System.Drawing.Size(46, 13)
        Me.LblTxtPasswordCaption.TabIndex = 4
        Me.LblTxtPasswordCaption.Text = "&Password"
        '
        'CmbAppUserTypeId
        '
        Me.CmbAppUserTypeId.Location = New System.Drawing.Point(116, 90)
        Me.CmbAppUserTypeId.Name = "CmbAppUserTypeId"
        Me.CmbAppUserTypeId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserTypeId.Properties.NullText = ""
        Me.CmbAppUserTypeId.Size = New System.Drawing.Size(312, 20)
        toolTipTitleItem1.Text = "User Type"
        toolTipItem1.LeftIndent = 6
        toolTipItem1.Text = "Is a Grouping of this user account and does not relate to user security." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use the ""User Groups"" tab to assi" &
    "gn users to security groups."
        superToolTip1.Items.Add(toolTipTitleItem1)
        superToolTip1.Items.Add(toolTipItem1)
        Me.CmbAppUserTypeId.SuperTip = superToolTip1
        Me.CmbAppUserTypeId.TabIndex = 7
        Me.CmbAppUserTypeId.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        '
        'LblCmbAppUserTypeIdCaption
        '
        Me.LblCmbAppUserTypeIdCaption.Location = New System.Drawing.Point(16, 90)
        Me.LblCmbAppUserTypeIdCaption.Name = "LblCmbAppUserTypeIdCaption"
        Me.LblCmbAppUserTypeIdCaption.Size = New System.Drawing.Size(24, 13)
        Me.LblCmbAppUserTypeIdCaption.TabIndex = 6
        Me.LblCmbAppUserTypeIdCaption.Text = "&Type"
        '
        'ChkIsProtected
        '
        Me.ChkIsProtected.Enabled = False
        Me.ChkIsProtected.Location = New System.Drawing.Point(461, 12)
        Me.ChkIsProtected.Name = "ChkIsProtected"
        Me.ChkIsProtected.Properties.Caption = "Is Protected"
        Me.ChkIsProtected.Size = New System.Drawing.Size(102, 20)
        Me.ChkIsProtected.TabIndex = 13
        '
        'TxtEmailAddress
        '
        Me.TxtEmailAddress.Location = New System.Drawing.Point(116, 116)
        Me.TxtEmailAddress.Name = "TxtEmailAddress"
        Me.TxtEmailAddress.Properties.MaxLength = 100
        Me.TxtEmailAddress.Size = New System.Drawing.Size(492, 20)
        Me.TxtEmailAddress.TabIndex = 9
        '
        'LblTxtEmailAddressCaption
        '
        Me.LblTxtEmailAddressCaption.Location = New System.Drawing.Point(16, 116)
        Me.LblTxtEmailAddressCaption.Name = "LblTxtEmailAddressCaption"
        Me.LblTxtEmailAddressCaption.Size = New System.Drawing.Size(66, 13)
        Me.LblTxtEmailAddressCaption.TabIndex = 8
        Me.LblTxtEmailAddressCaption.Text = "&Email Address"
        '
        'ChkIsLDAPUser
        '
        Me.ChkIsLDAPUser.Location = New System.Drawing.Point(461, 64)
        Me.ChkIsLDAPUser.Name = "ChkIsLDAPUser"
        Me.ChkIsLDAPUser.Properties.Caption = "Is LDAP User"
        Me.ChkIsLDAPUser.Properties.ReadOnly = True
        Me.ChkIsLDAPUser.Size = New System.Drawing.Size(150, 20)
        Me.ChkIsLDAPUser.TabIndex = 15
        '
        'ChkActivated
        '
        Me.ChkActivated.Location = New System.Drawing.Point(461, 39)
        Me.ChkActivated.Name = "ChkActivated"
        Me.ChkActivated.Properties.Caption = "Activated"
        Me.ChkActivated.Size = New System.Drawing.Size(84, 20)
        Me.ChkActivated.TabIndex = 14
        '
        'AppUserConnectionListControl1
        '
        Me.AppUserConnectionListControl1.AfterSortFocusFirstRow = True
        Me.AppUserConnectionListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.AppUserConnectionListControl1.Appearance.Options.UseBackColor = True
        Me.AppUserConnectionListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AppUserConnectionListControl1.EnableAutoDataLoading = True
        Me.AppUserConnectionListControl1.FilterGroupText = "List Filters"
        Me.AppUserConnectionListControl1.GridEditable = False
        Me.AppUserConnectionListControl1.GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.AppUserConnectionListControl1.GridLayoutKey = Nothing
        Me.AppUserConnectionListControl1.GridUpdateInProgress = False
        Me.AppUserConnectionListControl1.IgnoreObjectEvents = False
        Me.AppUserConnectionListControl1.KeyFieldName = ""
        Me.AppUserConnectionListControl1.LayoutRegistryKey = Nothing
        Me.AppUserConnectionListControl1.LoadingImage = CType(resources.GetObject("AppUserConnectionListControl1.LoadingImage"), System.Drawing.Image)
        Me.AppUserConnectionListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserConnectionListControl1.Location = New System.Drawing.Point(0, 0)
        Me.AppUserConnectionListControl1.Name = "AppUserConnectionListControl1"
        Me.AppUserConnectionListControl1.NewRowOnTop = False
        Me.AppUserConnectionListControl1.ObjectChangedEventProcessing = False
        Me.AppUserConnectionListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserConnectionListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppUserConnectionListControl1.ShowAutoFilterRow = False
        Me.AppUserConnectionListControl1.ShowFilters = False
        Me.AppUserConnectionListControl1.ShowGroupByBox = False
        Me.AppUserConnectionListControl1.Size = New System.Drawing.Size(718, 304)
        Me.AppUserConnectionListControl1.TabIndex = 0
        Me.AppUserConnectionListControl1.ToolTip = Nothing
        Me.AppUserConnectionListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppUserConnectionListControl1.ToolTipTitle = Nothing
        Me.AppUserConnectionListControl1.UpdateMethod = BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'XtraTabPageAppUserRegistry
        '
        Me.XtraTabPageAppUserRegistry.Controls.Add(Me.AppUserRegistryListControl1)
        Me.XtraTabPageAppUserRegistry.Name = "XtraTabPageAppUserRegistry"
        Me.XtraTabPageAppUserRegistry.Size = New System.Drawing.Size(499, 304)
        Me.XtraTabPageAppUserRegistry.Text = "User Registry"
        '
        'AppUserRegistryListControl1
        '
        Me.AppUserRegistryListControl1.AfterSortFocusFirstRow = True
        Me.AppUserRegistryListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.AppUserRegistryListControl1.Appearance.Options.UseBackColor = True
        Me.AppUserRegistryListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AppUserRegistryListControl1.EnableAutoDataLoading = True
        Me.AppUserRegistryListControl1.FilterGroupText = "List Filters"
        Me.AppUserRegistryListControl1.GridEditable = False
        Me.AppUserRegistryListControl1.GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.AppUserRegistryListControl1.GridLayoutKey = Nothing
        Me.AppUserRegistryListControl1.GridUpdateInProgress = False
        Me.AppUserRegistryListControl1.IgnoreObjectEvents = False
        Me.AppUserRegistryListControl1.KeyFieldName = ""
        Me.AppUserRegistryListControl1.LayoutRegistryKey = Nothing
        Me.AppUserRegistryListControl1.LoadingImage = CType(resources.GetObject("AppUserRegistryListControl1.LoadingImage"), System.Drawing.Image)
        Me.AppUserRegistryListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserRegistryListControl1.Location = New System.Drawing.Point(0, 0)
        Me.AppUserRegistryListControl1.Name = "AppUserRegistryListControl1"
        Me.AppUserRegistryListControl1.NewRowOnTop = False
        Me.AppUserRegistryListControl1.ObjectChangedEventProcessing = False
        Me.AppUserRegistryListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserRegistryListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppUserRegistryListControl1.ShowAutoFilterRow = False
        Me.AppUserRegistryListControl1.ShowFilters = False
        Me.AppUserRegistryListControl1.ShowGroupByBox = False
        Me.AppUserRegistryListControl1.Size = New System.Drawing.Size(499, 304)
        Me.AppUserRegistryListControl1.TabIndex = 0
        Me.AppUserRegistryListControl1.ToolTip = Nothing
        Me.AppUserRegistryListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppUserRegistryListControl1.ToolTipTitle = Nothing
        Me.AppUserRegistryListControl1.UpdateMethod = BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'XtraTabPageAppUserToAppUserGroup
        '
        Me.XtraTabPageAppUserToAppUserGroup.Controls.Add(Me.AppUserToAppUserGroupCheckedListControl1)
        Me.XtraTabPageAppUserToAppUserGroup.Name = "XtraTabPageAppUserToAppUserGroup"
        Me.XtraTabPageAppUserToAppUserGroup.Size = New System.Drawing.Size(499, 304)
        Me.XtraTabPageAppUserToAppUserGroup.Text = "User Groups"
        '
        'AppUserToAppUserGroupCheckedListControl1
        '
        Me.AppUserToAppUserGroupCheckedListControl1.Caption = "App User Groups:"
        Me.AppUserToAppUserGroupCheckedListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AppUserToAppUserGroupCheckedListControl1.ForeignKeyObject = AppUserGroupCheckedListControl.ForeignKeyObjectIndex.AppUserToAppUserGroup
        Me.AppUserToAppUserGroupCheckedListControl1.HideButtons = True
        Me.AppUserToAppUserGroupCheckedListControl1.Location = New System.Drawing.Point(0, 0)
        Me.AppUserToAppUserGroupCheckedListControl1.Name = "AppUserToAppUserGroupCheckedListControl1"
        Me.AppUserToAppUserGroupCheckedListControl1.Size = New System.Drawing.Size(499, 304)
        Me.AppUserToAppUserGroupCheckedListControl1.TabIndex = 0
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(435, 93)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(136, 13)
        Me.LabelControl1.TabIndex = 17
        Me.LabelControl1.Text = "(Does not relate to security)"
        Me.LabelControl1.ToolTip = "Type is only a group indicator, use User Groups for Security."
        '
        'BtnUnlockUser
        '
        Me.BtnUnlockUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnUnlockUser.ImageOptions.Image = CType(resources.GetObject("BtnUnlockUser.ImageOptions.Image"), System.Drawing.Image)
        Me.BtnUnlockUser.Location = New System.Drawing.Point(273, 7)
        Me.BtnUnlockUser.Name = "BtnUnlockUser"
        Me.BtnUnlockUser.Size = New System.Drawing.Size(201, 23)
        Me.BtnUnlockUser.TabIndex = 18
        Me.BtnUnlockUser.Text = "This user is Locked, Click to Unlock"
        Me.BtnUnlockUser.Visible = False
        '
        'ChkAllowStatisticsAccess
        '
        Me.ChkAllowStatisticsAccess.Location = New System.Drawing.Point(569, 12)
        Me.ChkAllowStatisticsAccess.Name = "ChkAllowStatisticsAccess"
        Me.ChkAllowStatisticsAccess.Properties.Caption = "Allow Statistics Access"
        Me.ChkAllowStatisticsAccess.Size = New System.Drawing.Size(150, 20)
        Me.ChkAllowStatisticsAccess.TabIndex = 18
        '
        'ChkSupervisor
        '
        Me.ChkSupervisor.Location = New System.Drawing.Point(569, 39)
        Me.ChkSupervisor.Name = "ChkSupervisor"
        Me.ChkSupervisor.Properties.Caption = "Supervisor"
        Me.ChkSupervisor.Size = New System.Drawing.Size(150, 20)
        Me.ChkSupervisor.TabIndex = 19
        '
        'AppUserEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(720, 506)
        Me.Controls.Add(Me.ChkSupervisor)
        Me.Controls.Add(Me.ChkAllowStatisticsAccess)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.TxtAppUserName)
        Me.Controls.Add(Me.LblTxtAppUserNameCaption)
        Me.Controls.Add(Me.TxtLogonName)
        Me.Controls.Add(Me.LblTxtLogonNameCaption)
        Me.Controls.Add(Me.TxtPassword)
        Me.Controls.Add(Me.LblTxtPasswordCaption)
        Me.Controls.Add(Me.CmbAppUserTypeId)
        Me.Controls.Add(Me.LblCmbAppUserTypeIdCaption)
        Me.Controls.Add(Me.ChkIsProtected)
        Me.Controls.Add(Me.TxtEmailAddress)
        Me.Controls.Add(Me.LblTxtEmailAddressCaption)
        Me.Controls.Add(Me.ChkActivated)
        Me.Controls.Add(Me.ChkIsLDAPUser)
        Me.IconOptions.Icon = CType(resources.GetObject("AppUserEdit.IconOptions.Icon"), System.Drawing.Icon)
        Me.Name = "AppUserEdit"
        Me.SaveClosesForm = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "App User - Edit"
        Me.Controls.SetChildIndex(Me.ChkIsLDAPUser, 0)
        Me.Controls.SetChildIndex(Me.ChkActivated, 0)
        Me.Controls.SetChildIndex(Me.LblTxtEmailAddressCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtEmailAddress, 0)
        Me.Controls.SetChildIndex(Me.ChkIsProtected, 0)
        Me.Controls.SetChildIndex(Me.LblCmbAppUserTypeIdCaption, 0)
        Me.Controls.SetChildIndex(Me.CmbAppUserTypeId, 0)
        Me.Controls.SetChildIndex(Me.LblTxtPasswordCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtPassword, 0)
        Me.Controls.SetChildIndex(Me.LblTxtLogonNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtLogonName, 0)
        Me.Controls.SetChildIndex(Me.LblTxtAppUserNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtAppUserName, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.LabelControl1, 0)
        Me.Controls.SetChildIndex(Me.ChkAllowStatisticsAccess, 0)
        Me.Controls.SetChildIndex(Me.ChkSupervisor, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAppUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLogonName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserTypeId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsProtected.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtEmailAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsLDAPUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkActivated.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AppUserConnectionListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageAppUserRegistry.ResumeLayout(False)
        CType(Me.AppUserRegistryListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageAppUserToAppUserGroup.ResumeLayout(False)
        CType(Me.AppUserToAppUserGroupCheckedListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkAllowStatisticsAccess.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkSupervisor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtAppUserNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtAppUserName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtLogonNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtLogonName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtPasswordCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblCmbAppUserTypeIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserTypeId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ChkIsProtected As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LblTxtEmailAddressCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtEmailAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ChkIsLDAPUser As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ChkActivated As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AppUserConnectionListControl1 As AppUserConnectionListControl
    Friend WithEvents XtraTabPageAppUserRegistry As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AppUserRegistryListControl1 As AppUserRegistryListControl
    Friend WithEvents XtraTabPageAppUserToAppUserGroup As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AppUserToAppUserGroupCheckedListControl1 As AppUserGroupCheckedListControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Private WithEvents BtnUnlockUser As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ChkAllowStatisticsAccess As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ChkSupervisor As DevExpress.XtraEditors.CheckEdit
End Class
