<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.ComponentModel.ToolboxItem(False)>
Partial Class AuditListControl
    Inherits BaseListControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuditListControl))
        Me.colAuditId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObjectType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAuditActionIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAuditActionId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colEventDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObjectState = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeviceName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbAuditActionIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbAuditActionId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit()
        Me.SimpleButtonDeleteAll = New DevExpress.XtraEditors.SimpleButton()
        Me.rsDtrEventDate = New Torvovia.WinUI.rsDateRangeControl()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlFilters.SuspendLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.CmbAuditActionId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rsDtrEventDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = CType(resources.GetObject("btnEdit.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnPrint
        '
        Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = CType(2, DevExpress.XtraEditors.ImageLocation)
        '
        'btnPreview
        '
        Me.btnPreview.ImageOptions.Image = CType(resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPreview.ImageOptions.Location = CType(2, DevExpress.XtraEditors.ImageLocation)
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = CType(resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Controls.Add(Me.rsDtrEventDate)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbAuditActionId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAuditActionIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(772, 157)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAuditActionIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAuditActionId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.rsDtrEventDate, 0)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(843, 4)
        Me.CheckEditHideDeleted.Size = New System.Drawing.Size(93, 20)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.Location = New System.Drawing.Point(252, 155)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(556, 2)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = CType(2, DevExpress.XtraEditors.ImageLocation)
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Controls.Add(Me.SimpleButtonDeleteAll)
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(554, 34)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.SimpleButtonDeleteAll, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnSave, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnAdd, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnEdit, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnDelete, 0)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 473)
        Me.GroupControlBottom.Size = New System.Drawing.Size(772, 38)
        '
        'colAuditId
        '
        Me.colAuditId.Caption = "Id"
        Me.colAuditId.FieldName = "Id"
        Me.colAuditId.Name = "colAuditId"
        Me.colAuditId.OptionsColumn.ReadOnly = True
        '
        'colObjectType
        '
        Me.colObjectType.Caption = "Object Type"
        Me.colObjectType.FieldName = "Object Type"
        Me.colObjectType.Name = "colObjectType"
        Me.colObjectType.OptionsColumn.AllowEdit = False
        Me.colObjectType.Visible = True
        Me.colObjectType.VisibleIndex = 0
        Me.colObjectType.Width = 80
        '
        'colAuditActionIdName
        '
        Me.colAuditActionIdName.Caption = "Action"
        Me.colAuditActionIdName.FieldName = "AuditActionId"
        Me.colAuditActionIdName.Name = "colAuditActionIdName"
        Me.colAuditActionIdName.OptionsColumn.AllowEdit = False
        Me.colAuditActionIdName.Width = 500
        '
        'colAuditActionId
        '
        Me.colAuditActionId.Caption = "Action"
        Me.colAuditActionId.FieldName = "Action"
        Me.colAuditActionId.Name = "colAuditActionId"
        Me.colAuditActionId.OptionsColumn.AllowEdit = False
        Me.colAuditActionId.Visible = True
        Me.colAuditActionId.VisibleIndex = 1
        Me.colAuditActionId.Width = 500
        '
        'colEventDate
        '
        Me.colEventDate.Caption = "Event Date"
        Me.colEventDate.FieldName = "Event Date"
        Me.colEventDate.Name = "colEventDate"
        Me.colEventDate.OptionsColumn.AllowEdit = False
        Me.colEventDate.Visible = True
        Me.colEventDate.VisibleIndex = 2
        Me.colEventDate.Width = 500
        '
        'colObjectState
        '
        Me.colObjectState.Caption = "Object State"
        Me.colObjectState.FieldName = "Object State"
        Me.colObjectState.Name = "colObjectState"
        Me.colObjectState.OptionsColumn.AllowEdit = False
        Me.colObjectState.Visible = True
        Me.colObjectState.VisibleIndex = 3
        Me.colObjectState.Width = 500
        '
        'colAppUserIdName
        '
        Me.colAppUserIdName.Caption = "App User"
        Me.colAppUserIdName.FieldName = "AppUserId"
        Me.colAppUserIdName.Name = "colAppUserIdName"
        Me.colAppUserIdName.OptionsColumn.AllowEdit = False
        Me.colAppUserIdName.Width = 1000
        '
        'colAppUserId
        '
        Me.colAppUserId.Caption = "App User"
        Me.colAppUserId.FieldName = "App User"
        Me.colAppUserId.Name = "colAppUserId"
        Me.colAppUserId.OptionsColumn.AllowEdit = False
        Me.colAppUserId.Visible = True
        Me.colAppUserId.VisibleIndex = 4
        Me.colAppUserId.Width = 1000
        '
        'colDeviceName
        '
        Me.colDeviceName.Caption = "Device Name"
        Me.colDeviceName.FieldName = "Device Name"
        Me.colDeviceName.Name = "colDeviceName"
        Me.colDeviceName.OptionsColumn.AllowEdit = False
        Me.colDeviceName.Visible = True
        Me.colDeviceName.VisibleIndex = 5
        Me.colDeviceName.Width = 1000
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 1000
        '
        'LblCmbAuditActionIdCaption
        '
        Me.LblCmbAuditActionIdCaption.Location = New System.Drawing.Point(14, 37)
        Me.LblCmbAuditActionIdCaption.Name = "LblCmbAuditActionIdCaption"
        Me.LblCmbAuditActionIdCaption.Size = New System.Drawing.Size(30, 13)
        Me.LblCmbAuditActionIdCaption.TabIndex = 0
        Me.LblCmbAuditActionIdCaption.Text = "&Action"
        '
        'CmbAuditActionId
        '
        Me.CmbAuditActionId.Location = New System.Drawing.Point(144, 37)
        Me.CmbAuditActionId.Name = "CmbAuditActionId"
        Me.CmbAuditActionId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Clear)})
        Me.CmbAuditActionId.Properties.NullText = ""
        Me.CmbAuditActionId.Size = New System.Drawing.Size(278, 20)
        Me.CmbAuditActionId.TabIndex = 1
        '
        'LblCmbAppUserIdCaption
        '
        Me.LblCmbAppUserIdCaption.Location = New System.Drawing.Point(14, 63)
        Me.LblCmbAppUserIdCaption.Name = "LblCmbAppUserIdCaption"
        Me.LblCmbAppUserIdCaption.Size = New System.Drawing.Size(44, 13)
        Me.LblCmbAppUserIdCaption.TabIndex = 2
        Me.LblCmbAppUserIdCaption.Text = "A&pp User"
        '
        'CmbAppUserId
        '
        Me.CmbAppUserId.Location = New System.Drawing.Point(144, 63)
        Me.CmbAppUserId.Name = "CmbAppUserId"
        Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Clear)})
        Me.CmbAppUserId.Properties.NullText = ""
        Me.CmbAppUserId.Size = New System.Drawing.Size(278, 20)
        Me.CmbAppUserId.TabIndex = 3
        '
        'SimpleButtonDeleteAll
        '
        Me.SimpleButtonDeleteAll.Location = New System.Drawing.Point(345, 1)
        Me.SimpleButtonDeleteAll.Name = "SimpleButtonDeleteAll"
        Me.SimpleButtonDeleteAll.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonDeleteAll.TabIndex = 11
        Me.SimpleButtonDeleteAll.Text = "Delete All"
        '
        'rsDtrEventDate
        '
        Me.rsDtrEventDate.CaptionText = "Event Date"
        Me.rsDtrEventDate.FromTimeChecked = False
        Me.rsDtrEventDate.LeftPadding = 3
        Me.rsDtrEventDate.Location = New System.Drawing.Point(460, 37)
        Me.rsDtrEventDate.Name = "rsDtrEventDate"
        Me.rsDtrEventDate.Padding = New System.Windows.Forms.Padding(4, 0, 4, 4)
        Me.rsDtrEventDate.ShowIso = False
        Me.rsDtrEventDate.ShowTimes = False
        Me.rsDtrEventDate.Size = New System.Drawing.Size(223, 115)
        Me.rsDtrEventDate.TabIndex = 12
        Me.rsDtrEventDate.ToTimeChecked = False
        '
        'AuditListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "AuditListControl"
        Me.Size = New System.Drawing.Size(772, 511)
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
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.CmbAuditActionId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rsDtrEventDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents colAuditId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObjectType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAuditActionIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAuditActionId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEventDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObjectState As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeviceName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbAuditActionIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAuditActionId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents SimpleButtonDeleteAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents rsDtrEventDate As rsDateRangeControl
End Class
