<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LDAPSettingsControl
    Inherits BaseSettingsControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.LblLdapUserPathCaption = New DevExpress.XtraEditors.LabelControl()
        Me.BtnSyncUsers = New DevExpress.XtraEditors.SimpleButton()
        Me.MEdtResults = New DevExpress.XtraEditors.MemoEdit()
        Me.LblSynResults = New DevExpress.XtraEditors.LabelControl()
        Me.GrdADUsers = New DevExpress.XtraGrid.GridControl()
        Me.GrdVwADUsers = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PnlAdUsers = New DevExpress.XtraEditors.PanelControl()
        Me.BtnActDirGroupsRefresh = New DevExpress.XtraEditors.SimpleButton()
        Me.GrdADGroups = New DevExpress.XtraGrid.GridControl()
        Me.GrdVwADGroups = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PnlADGroups = New DevExpress.XtraEditors.PanelControl()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.PnlGeneral = New DevExpress.XtraEditors.PanelControl()
        Me.PnlSettings = New DevExpress.XtraEditors.PanelControl()
        Me.ChkUseSecure = New DevExpress.XtraEditors.CheckEdit()
        Me.TxLDAPDomainNameAndPort = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LblLDAPUserGroupdPathCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TrLstLookUpADUsers = New DevExpress.XtraEditors.TreeListLookUpEdit()
        Me.TreeList1 = New DevExpress.XtraTreeList.TreeList()
        Me.TrLstLookUpADGroups = New DevExpress.XtraEditors.TreeListLookUpEdit()
        Me.TreeListLookUpEdit1TreeList = New DevExpress.XtraTreeList.TreeList()
        Me.BtnTreeListRefresh = New DevExpress.XtraEditors.SimpleButton()
        Me.ChkLDAPAuthenticationEnabled = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.MEdtResults.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdADUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdVwADUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlAdUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlAdUsers.SuspendLayout()
        CType(Me.GrdADGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdVwADGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlADGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlADGroups.SuspendLayout()
        CType(Me.PnlGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlGeneral.SuspendLayout()
        CType(Me.PnlSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlSettings.SuspendLayout()
        CType(Me.ChkUseSecure.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxLDAPDomainNameAndPort.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrLstLookUpADUsers.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrLstLookUpADGroups.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TreeListLookUpEdit1TreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkLDAPAuthenticationEnabled.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblLdapUserPathCaption
        '
        Me.LblLdapUserPathCaption.Location = New System.Drawing.Point(14, 34)
        Me.LblLdapUserPathCaption.Name = "LblLdapUserPathCaption"
        Me.LblLdapUserPathCaption.Size = New System.Drawing.Size(96, 13)
        Me.LblLdapUserPathCaption.TabIndex = 3
        Me.LblLdapUserPathCaption.Text = "&User Path (optional)"
        '
        'BtnSyncUsers
        '
        Me.BtnSyncUsers.Location = New System.Drawing.Point(14, 104)
        Me.BtnSyncUsers.Name = "BtnSyncUsers"
        Me.BtnSyncUsers.Size = New System.Drawing.Size(75, 23)
        Me.BtnSyncUsers.TabIndex = 9
        Me.BtnSyncUsers.Text = "Sync Users"
        '
        'MEdtResults
        '
        Me.MEdtResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MEdtResults.Location = New System.Drawing.Point(105, 83)
        Me.MEdtResults.Name = "MEdtResults"
        Me.MEdtResults.Size = New System.Drawing.Size(877, 125)
        Me.MEdtResults.TabIndex = 8
        '
        'LblSynResults
        '
        Me.LblSynResults.Location = New System.Drawing.Point(14, 85)
        Me.LblSynResults.Name = "LblSynResults"
        Me.LblSynResults.Size = New System.Drawing.Size(65, 13)
        Me.LblSynResults.TabIndex = 7
        Me.LblSynResults.Text = "Sync Results:"
        '
        'GrdADUsers
        '
        Me.GrdADUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdADUsers.Location = New System.Drawing.Point(697, 2)
        Me.GrdADUsers.MainView = Me.GrdVwADUsers
        Me.GrdADUsers.Name = "GrdADUsers"
        Me.GrdADUsers.Size = New System.Drawing.Size(301, 301)
        Me.GrdADUsers.TabIndex = 1
        Me.GrdADUsers.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GrdVwADUsers})
        '
        'GrdVwADUsers
        '
        Me.GrdVwADUsers.GridControl = Me.GrdADUsers
        Me.GrdVwADUsers.Name = "GrdVwADUsers"
        Me.GrdVwADUsers.OptionsBehavior.Editable = False
        Me.GrdVwADUsers.OptionsCustomization.AllowGroup = False
        Me.GrdVwADUsers.OptionsView.ColumnAutoWidth = False
        Me.GrdVwADUsers.OptionsView.ShowGroupPanel = False
        Me.GrdVwADUsers.ViewCaption = "Selected Group Active Directory Users"
        '
        'PnlAdUsers
        '
        Me.PnlAdUsers.Controls.Add(Me.BtnActDirGroupsRefresh)
        Me.PnlAdUsers.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlAdUsers.Location = New System.Drawing.Point(2, 303)
        Me.PnlAdUsers.Name = "PnlAdUsers"
        Me.PnlAdUsers.Size = New System.Drawing.Size(996, 34)
        Me.PnlAdUsers.TabIndex = 2
        '
        'BtnActDirGroupsRefresh
        '
        Me.BtnActDirGroupsRefresh.Location = New System.Drawing.Point(5, 4)
        Me.BtnActDirGroupsRefresh.Name = "BtnActDirGroupsRefresh"
        Me.BtnActDirGroupsRefresh.Size = New System.Drawing.Size(75, 23)
        Me.BtnActDirGroupsRefresh.TabIndex = 0
        Me.BtnActDirGroupsRefresh.Text = "Refresh"
        '
        'GrdADGroups
        '
        Me.GrdADGroups.Dock = System.Windows.Forms.DockStyle.Left
        Me.GrdADGroups.Location = New System.Drawing.Point(2, 2)
        Me.GrdADGroups.MainView = Me.GrdVwADGroups
        Me.GrdADGroups.Name = "GrdADGroups"
        Me.GrdADGroups.Size = New System.Drawing.Size(685, 301)
        Me.GrdADGroups.TabIndex = 0
        Me.GrdADGroups.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GrdVwADGroups})
        '
        'GrdVwADGroups
        '
        Me.GrdVwADGroups.GridControl = Me.GrdADGroups
        Me.GrdVwADGroups.Name = "GrdVwADGroups"
        Me.GrdVwADGroups.OptionsBehavior.Editable = False
        Me.GrdVwADGroups.OptionsCustomization.AllowGroup = False
        Me.GrdVwADGroups.OptionsView.ColumnAutoWidth = False
        Me.GrdVwADGroups.OptionsView.ShowGroupPanel = False
        Me.GrdVwADGroups.ViewCaption = "Active Directory Groups"
        '
        'PnlADGroups
        '
        Me.PnlADGroups.Controls.Add(Me.GrdADUsers)
        Me.PnlADGroups.Controls.Add(Me.SplitterControl1)
        Me.PnlADGroups.Controls.Add(Me.GrdADGroups)
        Me.PnlADGroups.Controls.Add(Me.PnlAdUsers)
        Me.PnlADGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlADGroups.Location = New System.Drawing.Point(0, 249)
        Me.PnlADGroups.Name = "PnlADGroups"
        Me.PnlADGroups.Size = New System.Drawing.Size(1000, 339)
        Me.PnlADGroups.TabIndex = 6
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Location = New System.Drawing.Point(687, 2)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.Size = New System.Drawing.Size(10, 301)
        Me.SplitterControl1.TabIndex = 6
        Me.SplitterControl1.TabStop = False
        '
        'PnlGeneral
        '
        Me.PnlGeneral.Controls.Add(Me.PnlSettings)
        Me.PnlGeneral.Controls.Add(Me.ChkLDAPAuthenticationEnabled)
        Me.PnlGeneral.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlGeneral.Location = New System.Drawing.Point(0, 0)
        Me.PnlGeneral.Name = "PnlGeneral"
        Me.PnlGeneral.Size = New System.Drawing.Size(1000, 249)
        Me.PnlGeneral.TabIndex = 0
        '
        'PnlSettings
        '
        Me.PnlSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlSettings.Controls.Add(Me.LblLdapUserPathCaption)
        Me.PnlSettings.Controls.Add(Me.LblSynResults)
        Me.PnlSettings.Controls.Add(Me.ChkUseSecure)
        Me.PnlSettings.Controls.Add(Me.MEdtResults)
        Me.PnlSettings.Controls.Add(Me.TxLDAPDomainNameAndPort)
        Me.PnlSettings.Controls.Add(Me.BtnSyncUsers)
        Me.PnlSettings.Controls.Add(Me.LabelControl1)
        Me.PnlSettings.Controls.Add(Me.LblLDAPUserGroupdPathCaption)
        Me.PnlSettings.Controls.Add(Me.TrLstLookUpADUsers)
        Me.PnlSettings.Controls.Add(Me.TrLstLookUpADGroups)
        Me.PnlSettings.Controls.Add(Me.BtnTreeListRefresh)
        Me.PnlSettings.Enabled = False
        Me.PnlSettings.Location = New System.Drawing.Point(8, 31)
        Me.PnlSettings.Name = "PnlSettings"
        Me.PnlSettings.Size = New System.Drawing.Size(987, 213)
        Me.PnlSettings.TabIndex = 1
        '
        'ChkUseSecure
        '
        Me.ChkUseSecure.Location = New System.Drawing.Point(748, 5)
        Me.ChkUseSecure.Name = "ChkUseSecure"
        Me.ChkUseSecure.Properties.Caption = "Use Secure"
        Me.ChkUseSecure.Size = New System.Drawing.Size(75, 20)
        Me.ChkUseSecure.TabIndex = 2
        '
        'TxLDAPDomainNameAndPort
        '
        Me.TxLDAPDomainNameAndPort.Location = New System.Drawing.Point(178, 57)
        Me.TxLDAPDomainNameAndPort.Name = "TxLDAPDomainNameAndPort"
        Me.TxLDAPDomainNameAndPort.Size = New System.Drawing.Size(564, 20)
        Me.TxLDAPDomainNameAndPort.TabIndex = 6
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(14, 57)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(158, 13)
        Me.LabelControl1.TabIndex = 5
        Me.LabelControl1.Text = "Domain Name and Port (optional)"
        '
        'LblLDAPUserGroupdPathCaption
        '
        Me.LblLDAPUserGroupdPathCaption.Location = New System.Drawing.Point(14, 8)
        Me.LblLDAPUserGroupdPathCaption.Name = "LblLDAPUserGroupdPathCaption"
        Me.LblLDAPUserGroupdPathCaption.Size = New System.Drawing.Size(59, 13)
        Me.LblLDAPUserGroupdPathCaption.TabIndex = 0
        Me.LblLDAPUserGroupdPathCaption.Text = "&Groups Path"
        '
        'TrLstLookUpADUsers
        '
        Me.TrLstLookUpADUsers.EditValue = ""
        Me.TrLstLookUpADUsers.Location = New System.Drawing.Point(116, 31)
        Me.TrLstLookUpADUsers.Name = "TrLstLookUpADUsers"
        Me.TrLstLookUpADUsers.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TrLstLookUpADUsers.Properties.TreeList = Me.TreeList1
        Me.TrLstLookUpADUsers.Size = New System.Drawing.Size(626, 20)
        Me.TrLstLookUpADUsers.TabIndex = 4
        '
        'TreeList1
        '
        Me.TreeList1.Location = New System.Drawing.Point(144, -2)
        Me.TreeList1.Name = "TreeList1"
        Me.TreeList1.OptionsView.ShowIndentAsRowStyle = True
        Me.TreeList1.Size = New System.Drawing.Size(400, 200)
        Me.TreeList1.TabIndex = 0
        '
        'TrLstLookUpADGroups
        '
        Me.TrLstLookUpADGroups.EditValue = ""
        Me.TrLstLookUpADGroups.Location = New System.Drawing.Point(116, 5)
        Me.TrLstLookUpADGroups.Name = "TrLstLookUpADGroups"
        Me.TrLstLookUpADGroups.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TrLstLookUpADGroups.Properties.TreeList = Me.TreeListLookUpEdit1TreeList
        Me.TrLstLookUpADGroups.Size = New System.Drawing.Size(626, 20)
        Me.TrLstLookUpADGroups.TabIndex = 1
        '
        'TreeListLookUpEdit1TreeList
        '
        Me.TreeListLookUpEdit1TreeList.Location = New System.Drawing.Point(0, 0)
        Me.TreeListLookUpEdit1TreeList.Name = "TreeListLookUpEdit1TreeList"
        Me.TreeListLookUpEdit1TreeList.OptionsView.ShowIndentAsRowStyle = True
        Me.TreeListLookUpEdit1TreeList.Size = New System.Drawing.Size(400, 200)
        Me.TreeListLookUpEdit1TreeList.TabIndex = 0
        '
        'BtnTreeListRefresh
        '
        Me.BtnTreeListRefresh.Location = New System.Drawing.Point(748, 31)
        Me.BtnTreeListRefresh.Name = "BtnTreeListRefresh"
        Me.BtnTreeListRefresh.Size = New System.Drawing.Size(75, 23)
        Me.BtnTreeListRefresh.TabIndex = 10
        Me.BtnTreeListRefresh.Text = "Refresh"
        '
        'ChkLDAPAuthenticationEnabled
        '
        Me.ChkLDAPAuthenticationEnabled.Location = New System.Drawing.Point(8, 5)
        Me.ChkLDAPAuthenticationEnabled.Name = "ChkLDAPAuthenticationEnabled"
        Me.ChkLDAPAuthenticationEnabled.Properties.Caption = "LDAP Authentication Enabled"
        Me.ChkLDAPAuthenticationEnabled.Size = New System.Drawing.Size(164, 20)
        Me.ChkLDAPAuthenticationEnabled.TabIndex = 0
        Me.ChkLDAPAuthenticationEnabled.ToolTip = "LDAP Authentication"
        '
        'LDAPSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.PnlADGroups)
        Me.Controls.Add(Me.PnlGeneral)
        Me.Name = "LDAPSettingsControl"
        Me.Size = New System.Drawing.Size(1000, 588)
        CType(Me.MEdtResults.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdADUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdVwADUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlAdUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlAdUsers.ResumeLayout(False)
        CType(Me.GrdADGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdVwADGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlADGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlADGroups.ResumeLayout(False)
        CType(Me.PnlGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlGeneral.ResumeLayout(False)
        CType(Me.PnlSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlSettings.ResumeLayout(False)
        Me.PnlSettings.PerformLayout()
        CType(Me.ChkUseSecure.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxLDAPDomainNameAndPort.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrLstLookUpADUsers.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrLstLookUpADGroups.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TreeListLookUpEdit1TreeList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkLDAPAuthenticationEnabled.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblLdapUserPathCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnSyncUsers As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents MEdtResults As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblSynResults As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GrdADUsers As DevExpress.XtraGrid.GridControl
    Friend WithEvents GrdVwADUsers As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GrdADGroups As DevExpress.XtraGrid.GridControl
    Friend WithEvents GrdVwADGroups As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PnlAdUsers As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BtnActDirGroupsRefresh As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PnlADGroups As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents PnlGeneral As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LblLDAPUserGroupdPathCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TrLstLookUpADGroups As DevExpress.XtraEditors.TreeListLookUpEdit
    Friend WithEvents TreeListLookUpEdit1TreeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents BtnTreeListRefresh As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TrLstLookUpADUsers As DevExpress.XtraEditors.TreeListLookUpEdit
    Friend WithEvents TreeList1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TxLDAPDomainNameAndPort As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ChkUseSecure As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ChkLDAPAuthenticationEnabled As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PnlSettings As DevExpress.XtraEditors.PanelControl

End Class
