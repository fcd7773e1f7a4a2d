<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class AppRegistryListControl
    Inherits BaseListControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppRegistryListControl))
        Me.colAppRegistryID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppRegistryBranchName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riTxtAppRegistryBranchName = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.colKeyName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riTxtKeyName = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.colKeyValue = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riTxtKeyValue = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlFilters.SuspendLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTxtAppRegistryBranchName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTxtKeyName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTxtKeyValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(8, 4)
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = CType(resources.GetObject("btnEdit.ImageOptions.Image"), System.Drawing.Image)
        Me.btnEdit.Location = New System.Drawing.Point(90, 3)
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(3, 3)
        '
        'btnPrint
        '
        Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnPrint.Location = New System.Drawing.Point(131, 4)
        '
        'btnPreview
        '
        Me.btnPreview.ImageOptions.Image = CType(resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnPreview.Location = New System.Drawing.Point(174, 4)
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = CType(resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(175, 3)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Size = New System.Drawing.Size(717, 25)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(619, 3)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.Location = New System.Drawing.Point(308, 127)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 369)
        Me.GroupControlBottom.Size = New System.Drawing.Size(717, 34)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(499, 30)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(262, 3)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(501, 2)
        Me.GroupControlPrintOrExport.Size = New System.Drawing.Size(214, 30)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnRefresh.Location = New System.Drawing.Point(90, 4)
        '
        'colAppRegistryID
        '
        Me.colAppRegistryID.Caption = "ID"
        Me.colAppRegistryID.FieldName = "ID"
        Me.colAppRegistryID.Name = "colAppRegistryID"
        Me.colAppRegistryID.OptionsColumn.ReadOnly = True
        '
        'colAppRegistryBranchName
        '
        Me.colAppRegistryBranchName.Caption = "Branch Name"
        Me.colAppRegistryBranchName.ColumnEdit = Me.riTxtAppRegistryBranchName
        Me.colAppRegistryBranchName.FieldName = "Branch Name"
        Me.colAppRegistryBranchName.Name = "colAppRegistryBranchName"
        Me.colAppRegistryBranchName.Visible = True
        Me.colAppRegistryBranchName.VisibleIndex = 0
        Me.colAppRegistryBranchName.Width = 80
        '
        'riTxtAppRegistryBranchName
        '
        Me.riTxtAppRegistryBranchName.AutoHeight = False
        Me.riTxtAppRegistryBranchName.MaxLength = 100
        Me.riTxtAppRegistryBranchName.Name = "riTxtAppRegistryBranchName"
        '
        'colKeyName
        '
        Me.colKeyName.Caption = "Key Name"
        Me.colKeyName.ColumnEdit = Me.riTxtKeyName
        Me.colKeyName.FieldName = "Key Name"
        Me.colKeyName.Name = "colKeyName"
        Me.colKeyName.Visible = True
        Me.colKeyName.VisibleIndex = 1
        Me.colKeyName.Width = 80
        '
        'riTxtKeyName
        '
        Me.riTxtKeyName.AutoHeight = False
        Me.riTxtKeyName.MaxLength = 100
        Me.riTxtKeyName.Name = "riTxtKeyName"
        '
        'colKeyValue
        '
        Me.colKeyValue.Caption = "Key Value"
        Me.colKeyValue.ColumnEdit = Me.riTxtKeyValue
        Me.colKeyValue.FieldName = "Key Value"
        Me.colKeyValue.Name = "colKeyValue"
        Me.colKeyValue.Visible = True
        Me.colKeyValue.VisibleIndex = 2
        Me.colKeyValue.Width = 80
        '
        'riTxtKeyValue
        '
        Me.riTxtKeyValue.AutoHeight = False
        Me.riTxtKeyValue.MaxLength = 100
        Me.riTxtKeyValue.Name = "riTxtKeyValue"
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 80
        '
        'AppRegistryListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Application.ListFormMode.Normal
        Me.Name = "AppRegistryListControl"
        Me.Size = New System.Drawing.Size(717, 403)
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingGroup.ResumeLayout(False)
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTxtAppRegistryBranchName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTxtKeyName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTxtKeyValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents colAppRegistryID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppRegistryBranchName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colKeyName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colKeyValue As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents riTxtAppRegistryBranchName As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents riTxtKeyName As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents riTxtKeyValue As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
End Class
