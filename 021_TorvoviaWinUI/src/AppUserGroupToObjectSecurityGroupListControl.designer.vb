Imports DevExpress.Utils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserGroupToObjectSecurityGroupListControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppUserGroupToObjectSecurityGroupListControl))
        Me.colAppUserGroupToObjectSecurityGroupId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserGroupIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserGroupId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObjectSecurityGroupIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObjectSecurityGroupId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbAppUserGroupIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbAppUserGroupId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbObjectSecurityGroupIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbObjectSecurityGroupId = New DevExpress.XtraEditors.LookUpEdit()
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
        CType(Me.CmbAppUserGroupId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'riDateEditNoNull.CalendarTimeProperties
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = CType(resources.GetObject("btnEdit.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnPrint
        '
        Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'btnPreview
        '
        Me.btnPreview.ImageOptions.Image = CType(resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = CType(resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Controls.Add(Me.CmbObjectSecurityGroupId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbObjectSecurityGroupIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserGroupId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserGroupIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(751, 77)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserGroupIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserGroupId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbObjectSecurityGroupIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbObjectSecurityGroupId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(919, 4)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 392)
        Me.GroupControlBottom.Size = New System.Drawing.Size(751, 37)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(533, 33)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(535, 2)
        Me.GroupControlPrintOrExport.Size = New System.Drawing.Size(214, 33)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'colAppUserGroupToObjectSecurityGroupId
        '
        Me.colAppUserGroupToObjectSecurityGroupId.Caption = "Id"
        Me.colAppUserGroupToObjectSecurityGroupId.FieldName = "Id"
        Me.colAppUserGroupToObjectSecurityGroupId.Name = "colAppUserGroupToObjectSecurityGroupId"
        Me.colAppUserGroupToObjectSecurityGroupId.OptionsColumn.ReadOnly = True
        '
        'colAppUserGroupIdName
        '
        Me.colAppUserGroupIdName.Caption = "User Group"
        Me.colAppUserGroupIdName.FieldName = "AppUserGroupId"
        Me.colAppUserGroupIdName.Name = "colAppUserGroupIdName"
        Me.colAppUserGroupIdName.OptionsColumn.AllowEdit = False
        Me.colAppUserGroupIdName.Width = 1000
        '
        'colAppUserGroupId
        '
        Me.colAppUserGroupId.Caption = "User Group"
        Me.colAppUserGroupId.FieldName = "User Group"
        Me.colAppUserGroupId.Name = "colAppUserGroupId"
        Me.colAppUserGroupId.OptionsColumn.AllowEdit = False
        Me.colAppUserGroupId.Visible = True
        Me.colAppUserGroupId.VisibleIndex = 0
        Me.colAppUserGroupId.Width = 1000
        '
        'colObjectSecurityGroupIdName
        '
        Me.colObjectSecurityGroupIdName.Caption = "Security Group"
        Me.colObjectSecurityGroupIdName.FieldName = "ObjectSecurityGroupId"
        Me.colObjectSecurityGroupIdName.Name = "colObjectSecurityGroupIdName"
        Me.colObjectSecurityGroupIdName.OptionsColumn.AllowEdit = False
        Me.colObjectSecurityGroupIdName.Width = 1000
        '
        'colObjectSecurityGroupId
        '
        Me.colObjectSecurityGroupId.Caption = "Security Group"
        Me.colObjectSecurityGroupId.FieldName = "Security Group"
        Me.colObjectSecurityGroupId.Name = "colObjectSecurityGroupId"
        Me.colObjectSecurityGroupId.OptionsColumn.AllowEdit = False
        Me.colObjectSecurityGroupId.Visible = True
        Me.colObjectSecurityGroupId.VisibleIndex = 1
        Me.colObjectSecurityGroupId.Width = 1000
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 1000
        '
        'LblCmbAppUserGroupIdCaption
        '
        Me.LblCmbAppUserGroupIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbAppUserGroupIdCaption.Name = "LblCmbAppUserGroupIdCaption"
        Me.LblCmbAppUserGroupIdCaption.Size = New System.Drawing.Size(54, 13)
        Me.LblCmbAppUserGroupIdCaption.TabIndex = 0
        Me.LblCmbAppUserGroupIdCaption.Text = "&User Group"
        '
        'CmbAppUserGroupId
        '
        Me.CmbAppUserGroupId.Location = New System.Drawing.Point(146, 25)
        Me.CmbAppUserGroupId.Name = "CmbAppUserGroupId"
        Me.CmbAppUserGroupId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserGroupId.Properties.NullText = ""
        Me.CmbAppUserGroupId.Size = New System.Drawing.Size(492, 20)
        Me.CmbAppUserGroupId.TabIndex = 1
        '
        'LblCmbObjectSecurityGroupIdCaption
        '
        Me.LblCmbObjectSecurityGroupIdCaption.Location = New System.Drawing.Point(16, 51)
        Me.LblCmbObjectSecurityGroupIdCaption.Name = "LblCmbObjectSecurityGroupIdCaption"
        Me.LblCmbObjectSecurityGroupIdCaption.Size = New System.Drawing.Size(71, 13)
        Me.LblCmbObjectSecurityGroupIdCaption.TabIndex = 2
        Me.LblCmbObjectSecurityGroupIdCaption.Text = "&Security Group"
        '
        'CmbObjectSecurityGroupId
        '
        Me.CmbObjectSecurityGroupId.Location = New System.Drawing.Point(146, 51)
        Me.CmbObjectSecurityGroupId.Name = "CmbObjectSecurityGroupId"
        Me.CmbObjectSecurityGroupId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbObjectSecurityGroupId.Properties.NullText = ""
        Me.CmbObjectSecurityGroupId.Size = New System.Drawing.Size(492, 20)
        Me.CmbObjectSecurityGroupId.TabIndex = 3
        '
        'AppUserGroupToObjectSecurityGroupListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "AppUserGroupToObjectSecurityGroupListControl"
        Me.Size = New System.Drawing.Size(751, 429)
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        Me.GroupControlFilters.PerformLayout()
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
        CType(Me.CmbAppUserGroupId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents colAppUserGroupToObjectSecurityGroupId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserGroupIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserGroupId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObjectSecurityGroupIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObjectSecurityGroupId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbAppUserGroupIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserGroupId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbObjectSecurityGroupIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbObjectSecurityGroupId As DevExpress.XtraEditors.LookUpEdit
End Class
