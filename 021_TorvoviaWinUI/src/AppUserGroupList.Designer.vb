<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserGroupList
    Inherits Torvovia.WinUI.BaseForms.BaseListForm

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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppUserGroupList))
        Me.AppUserGroupListControl1 = New Torvovia.WinUI.AppUserGroupListControl()
        Me.XtraTabControlMain = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageUsers = New DevExpress.XtraTab.XtraTabPage()
        Me.AppUserToAppUserGroupListControl1 = New Torvovia.WinUI.AppUserToAppUserGroupListControl()
        Me.XtraTabPageSecurity = New DevExpress.XtraTab.XtraTabPage()
        Me.AppUserGroupToObjectSecurityGroupListControl1 = New Torvovia.WinUI.AppUserGroupToObjectSecurityGroupListControl()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AppUserGroupListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControlMain.SuspendLayout()
        Me.XtraTabPageUsers.SuspendLayout()
        CType(Me.AppUserToAppUserGroupListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageSecurity.SuspendLayout()
        CType(Me.AppUserGroupToObjectSecurityGroupListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 424)
        Me.PnlBottom.Size = New System.Drawing.Size(1080, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(897, 2)
        '
        'AppUserGroupListControl1
        '
        Me.AppUserGroupListControl1.AfterSortFocusFirstRow = True
        Me.AppUserGroupListControl1.Dock = System.Windows.Forms.DockStyle.Left
        Me.AppUserGroupListControl1.FilterGroupText = "List Filters"
        Me.AppUserGroupListControl1.GridEditable = False
        Me.AppUserGroupListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.AppUserGroupListControl1.GridLayoutKey = Nothing
        Me.AppUserGroupListControl1.GridUpdateInProgress = False
        Me.AppUserGroupListControl1.IgnoreObjectEvents = False
        Me.AppUserGroupListControl1.KeyFieldName = ""
        Me.AppUserGroupListControl1.LayoutRegistryKey = Nothing
        Me.AppUserGroupListControl1.LoadingImage = Nothing
        Me.AppUserGroupListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserGroupListControl1.Location = New System.Drawing.Point(0, 0)
        Me.AppUserGroupListControl1.Name = "AppUserGroupListControl1"
        Me.AppUserGroupListControl1.NewRowOnTop = False
        Me.AppUserGroupListControl1.ObjectChangedEventProcessing = False
        Me.AppUserGroupListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserGroupListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppUserGroupListControl1.ShowAutoFilterRow = False
        Me.AppUserGroupListControl1.ShowGroupByBox = False
        Me.AppUserGroupListControl1.Size = New System.Drawing.Size(586, 424)
        Me.AppUserGroupListControl1.TabIndex = 0
        Me.AppUserGroupListControl1.ToolTip = Nothing
        Me.AppUserGroupListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppUserGroupListControl1.ToolTipTitle = Nothing
        Me.AppUserGroupListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'XtraTabControlMain
        '
        Me.XtraTabControlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControlMain.Location = New System.Drawing.Point(586, 0)
        Me.XtraTabControlMain.Name = "XtraTabControlMain"
        Me.XtraTabControlMain.SelectedTabPage = Me.XtraTabPageUsers
        Me.XtraTabControlMain.Size = New System.Drawing.Size(494, 424)
        Me.XtraTabControlMain.TabIndex = 15
        Me.XtraTabControlMain.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageUsers, Me.XtraTabPageSecurity})
        '
        'XtraTabPageUsers
        '
        Me.XtraTabPageUsers.Controls.Add(Me.AppUserToAppUserGroupListControl1)
        Me.XtraTabPageUsers.Name = "XtraTabPageUsers"
        Me.XtraTabPageUsers.Size = New System.Drawing.Size(492, 399)
        Me.XtraTabPageUsers.Text = "Users"
        '
        'AppUserToAppUserGroupListControl1
        '
        Me.AppUserToAppUserGroupListControl1.AfterSortFocusFirstRow = True
        Me.AppUserToAppUserGroupListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AppUserToAppUserGroupListControl1.EditOnRecordDoubleClick = False
        Me.AppUserToAppUserGroupListControl1.FilterGroupText = "List Filters"
        Me.AppUserToAppUserGroupListControl1.GridEditable = False
        Me.AppUserToAppUserGroupListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.AppUserToAppUserGroupListControl1.GridLayoutKey = Nothing
        Me.AppUserToAppUserGroupListControl1.GridUpdateInProgress = False
        Me.AppUserToAppUserGroupListControl1.HideDeleted = False
        Me.AppUserToAppUserGroupListControl1.IgnoreObjectEvents = False
        Me.AppUserToAppUserGroupListControl1.KeyFieldName = ""
        Me.AppUserToAppUserGroupListControl1.LayoutRegistryKey = Nothing
        Me.AppUserToAppUserGroupListControl1.LoadingImage = CType(resources.GetObject("AppUserToAppUserGroupListControl1.LoadingImage"), System.Drawing.Image)
        Me.AppUserToAppUserGroupListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserToAppUserGroupListControl1.Location = New System.Drawing.Point(0, 0)
        Me.AppUserToAppUserGroupListControl1.Name = "AppUserToAppUserGroupListControl1"
        Me.AppUserToAppUserGroupListControl1.NewRowOnTop = False
        Me.AppUserToAppUserGroupListControl1.ObjectChangedEventProcessing = False
        Me.AppUserToAppUserGroupListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserToAppUserGroupListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppUserToAppUserGroupListControl1.ShowAutoFilterRow = False
        Me.AppUserToAppUserGroupListControl1.ShowEditButton = False
        Me.AppUserToAppUserGroupListControl1.ShowExportButton = False
        Me.AppUserToAppUserGroupListControl1.ShowFilters = False
        Me.AppUserToAppUserGroupListControl1.ShowGroupByBox = False
        Me.AppUserToAppUserGroupListControl1.ShowPrintButton = False
        Me.AppUserToAppUserGroupListControl1.ShowPrintPreviewButton = False
        Me.AppUserToAppUserGroupListControl1.Size = New System.Drawing.Size(492, 399)
        Me.AppUserToAppUserGroupListControl1.TabIndex = 0
        Me.AppUserToAppUserGroupListControl1.ToolTip = Nothing
        Me.AppUserToAppUserGroupListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppUserToAppUserGroupListControl1.ToolTipTitle = Nothing
        Me.AppUserToAppUserGroupListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'XtraTabPageSecurity
        '
        Me.XtraTabPageSecurity.Controls.Add(Me.AppUserGroupToObjectSecurityGroupListControl1)
        Me.XtraTabPageSecurity.Name = "XtraTabPageSecurity"
        Me.XtraTabPageSecurity.Size = New System.Drawing.Size(487, 399)
        Me.XtraTabPageSecurity.Text = "Security Groups"
        '
        'AppUserGroupToObjectSecurityGroupListControl1
        '
        Me.AppUserGroupToObjectSecurityGroupListControl1.AfterSortFocusFirstRow = True
        Me.AppUserGroupToObjectSecurityGroupListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AppUserGroupToObjectSecurityGroupListControl1.EditOnRecordDoubleClick = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.FilterGroupText = "List Filters"
        Me.AppUserGroupToObjectSecurityGroupListControl1.GridEditable = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.AppUserGroupToObjectSecurityGroupListControl1.GridLayoutKey = Nothing
        Me.AppUserGroupToObjectSecurityGroupListControl1.GridUpdateInProgress = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.HideDeleted = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.IgnoreObjectEvents = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.KeyFieldName = ""
        Me.AppUserGroupToObjectSecurityGroupListControl1.LayoutRegistryKey = Nothing
        Me.AppUserGroupToObjectSecurityGroupListControl1.LoadingImage = CType(resources.GetObject("AppUserGroupToObjectSecurityGroupListControl1.LoadingImage"), System.Drawing.Image)
        Me.AppUserGroupToObjectSecurityGroupListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserGroupToObjectSecurityGroupListControl1.Location = New System.Drawing.Point(0, 0)
        Me.AppUserGroupToObjectSecurityGroupListControl1.Name = "AppUserGroupToObjectSecurityGroupListControl1"
        Me.AppUserGroupToObjectSecurityGroupListControl1.NewRowOnTop = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.ObjectChangedEventProcessing = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserGroupToObjectSecurityGroupListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppUserGroupToObjectSecurityGroupListControl1.ShowAutoFilterRow = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.ShowEditButton = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.ShowExportButton = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.ShowFilters = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.ShowGroupByBox = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.ShowPrintButton = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.ShowPrintPreviewButton = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.Size = New System.Drawing.Size(487, 399)
        Me.AppUserGroupToObjectSecurityGroupListControl1.TabIndex = 0
        Me.AppUserGroupToObjectSecurityGroupListControl1.ToolTip = Nothing
        Me.AppUserGroupToObjectSecurityGroupListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppUserGroupToObjectSecurityGroupListControl1.ToolTipTitle = Nothing
        Me.AppUserGroupToObjectSecurityGroupListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Location = New System.Drawing.Point(586, 0)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.Size = New System.Drawing.Size(10, 424)
        Me.SplitterControl1.TabIndex = 16
        Me.SplitterControl1.TabStop = False
        '
        'AppUserGroupList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1080, 461)
        Me.Controls.Add(Me.SplitterControl1)
        Me.Controls.Add(Me.XtraTabControlMain)
        Me.Controls.Add(Me.AppUserGroupListControl1)
        Me.Name = "AppUserGroupList"
        Me.Text = "App User Group List"
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.Controls.SetChildIndex(Me.AppUserGroupListControl1, 0)
        Me.Controls.SetChildIndex(Me.SplitterControl1, 0)
        Me.Controls.SetChildIndex(Me.XtraTabControlMain, 0)
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AppUserGroupListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControlMain.ResumeLayout(False)
        Me.XtraTabPageUsers.ResumeLayout(False)
        CType(Me.AppUserToAppUserGroupListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageSecurity.ResumeLayout(False)
        CType(Me.AppUserGroupToObjectSecurityGroupListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AppUserGroupListControl1 As AppUserGroupListControl
    Friend WithEvents XtraTabControlMain As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageUsers As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageSecurity As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents AppUserToAppUserGroupListControl1 As AppUserToAppUserGroupListControl
    Friend WithEvents AppUserGroupToObjectSecurityGroupListControl1 As AppUserGroupToObjectSecurityGroupListControl
End Class
