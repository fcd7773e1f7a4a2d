<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserToAppUserGroupList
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppUserToAppUserGroupList))
        Me.AppUserToAppUserGroupListControl1 = New Torvovia.WinUI.AppUserToAppUserGroupListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AppUserToAppUserGroupListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 336)
        Me.PnlBottom.Size = New System.Drawing.Size(512, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(331, 0)
        '
        'AppUserToAppUserGroupListControl1
        '
        Me.AppUserToAppUserGroupListControl1.AllowCancelThreadedLoad = True
        Me.AppUserToAppUserGroupListControl1.AllowMultiSelect = False
        Me.AppUserToAppUserGroupListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AppUserToAppUserGroupListControl1.AutoRefreshOnFilterChanged = True
        Me.AppUserToAppUserGroupListControl1.ConfirmDelete = True
        Me.AppUserToAppUserGroupListControl1.EditOnRecordDoubleClick = True
        Me.AppUserToAppUserGroupListControl1.EnableAutoDataLoading = True
        Me.AppUserToAppUserGroupListControl1.FilterGroupText = "List Filters"
        Me.AppUserToAppUserGroupListControl1.IgnoreObjectEvents = False
        Me.AppUserToAppUserGroupListControl1.KeyFieldName = ""
        Me.AppUserToAppUserGroupListControl1.LayoutRegistryKey = Nothing
        Me.AppUserToAppUserGroupListControl1.LoadingImage = CType(resources.GetObject("AppUserToAppUserGroupListControl1.LoadingImage"), System.Drawing.Image)
        Me.AppUserToAppUserGroupListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserToAppUserGroupListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AppUserToAppUserGroupListControl1.Name = "AppUserToAppUserGroupListControl1"
        Me.AppUserToAppUserGroupListControl1.NewRowOnTop = False
        Me.AppUserToAppUserGroupListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserToAppUserGroupListControl1.ReadOnly = False
        Me.AppUserToAppUserGroupListControl1.ShowAddButton = True
        Me.AppUserToAppUserGroupListControl1.ShowAutoFilterRow = True
        Me.AppUserToAppUserGroupListControl1.ShowDeleteButton = True
        Me.AppUserToAppUserGroupListControl1.ShowEditButton = True
        Me.AppUserToAppUserGroupListControl1.ShowExportButton = True
        Me.AppUserToAppUserGroupListControl1.ShowFilters = True
        Me.AppUserToAppUserGroupListControl1.ShowGroupByBox = True
        Me.AppUserToAppUserGroupListControl1.ShowPrintButton = True
        Me.AppUserToAppUserGroupListControl1.ShowPrintPreviewButton = True
        Me.AppUserToAppUserGroupListControl1.ShowRecordNavigation = False
        Me.AppUserToAppUserGroupListControl1.ShowRefreshButton = True
        Me.AppUserToAppUserGroupListControl1.ShowSaveButton = False
        Me.AppUserToAppUserGroupListControl1.Size = New System.Drawing.Size(589, 335)
        Me.AppUserToAppUserGroupListControl1.TabIndex = 0
        Me.AppUserToAppUserGroupListControl1.UseThreadedDataLoad = False
        Me.AppUserToAppUserGroupListControl1.GridEditable = False
        '
        'AppUserToAppUserGroupList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(613, 388)
        Me.Controls.Add(Me.AppUserToAppUserGroupListControl1)
        Me.Name = "AppUserToAppUserGroupList"
        Me.Text = "App User To App User Group List"
        Me.Controls.SetChildIndex(Me.AppUserToAppUserGroupListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AppUserToAppUserGroupListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AppUserToAppUserGroupListControl1 As Torvovia.WinUI.AppUserToAppUserGroupListControl
End Class
