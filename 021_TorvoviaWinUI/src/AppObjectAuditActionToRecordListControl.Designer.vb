<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AppObjectAuditActionToRecordListControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppObjectAuditActionToRecordListControl))
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppObjectName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAuditActionIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAuditActionId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbAuditActionIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbAuditActionId = New DevExpress.XtraEditors.LookUpEdit()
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
        CType(Me.CmbAuditActionId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.GroupControlFilters.Controls.Add(Me.CmbAuditActionId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAuditActionIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(571, 51)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAuditActionIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAuditActionId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(473, 3)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 364)
        Me.GroupControlBottom.Size = New System.Drawing.Size(571, 39)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(353, 35)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(355, 2)
        Me.GroupControlPrintOrExport.Size = New System.Drawing.Size(214, 35)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.FieldName = "ID"
        Me.colID.Name = "colID"
        Me.colID.OptionsColumn.ReadOnly = True
        '
        'colAppObjectName
        '
        Me.colAppObjectName.Caption = "App Object Name"
        Me.colAppObjectName.FieldName = "App Object Name"
        Me.colAppObjectName.Name = "colAppObjectName"
        Me.colAppObjectName.OptionsColumn.AllowEdit = False
        Me.colAppObjectName.Visible = True
        Me.colAppObjectName.VisibleIndex = 0
        Me.colAppObjectName.Width = 80
        '
        'colAuditActionIdName
        '
        Me.colAuditActionIdName.Caption = "Audit Action"
        Me.colAuditActionIdName.FieldName = "AuditActionId"
        Me.colAuditActionIdName.Name = "colAuditActionIdName"
        Me.colAuditActionIdName.OptionsColumn.AllowEdit = False
        Me.colAuditActionIdName.Width = 500
        '
        'colAuditActionId
        '
        Me.colAuditActionId.Caption = "Audit Action"
        Me.colAuditActionId.FieldName = "Audit Action"
        Me.colAuditActionId.Name = "colAuditActionId"
        Me.colAuditActionId.OptionsColumn.AllowEdit = False
        Me.colAuditActionId.Visible = True
        Me.colAuditActionId.VisibleIndex = 1
        Me.colAuditActionId.Width = 500
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 500
        '
        'LblCmbAuditActionIdCaption
        '
        Me.LblCmbAuditActionIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbAuditActionIdCaption.Name = "LblCmbAuditActionIdCaption"
        Me.LblCmbAuditActionIdCaption.Size = New System.Drawing.Size(58, 13)
        Me.LblCmbAuditActionIdCaption.TabIndex = 0
        Me.LblCmbAuditActionIdCaption.Text = "&Audit Action"
        '
        'CmbAuditActionId
        '
        Me.CmbAuditActionId.Location = New System.Drawing.Point(146, 25)
        Me.CmbAuditActionId.Name = "CmbAuditActionId"
        Me.CmbAuditActionId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAuditActionId.Properties.NullText = ""
        Me.CmbAuditActionId.Size = New System.Drawing.Size(312, 20)
        Me.CmbAuditActionId.TabIndex = 1
        '
        'AppObjectAuditActionToRecordListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Application.ListFormMode.Normal
        Me.Name = "AppObjectAuditActionToRecordListControl"
        Me.Size = New System.Drawing.Size(571, 403)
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
        CType(Me.CmbAuditActionId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppObjectName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAuditActionIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAuditActionId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbAuditActionIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAuditActionId As DevExpress.XtraEditors.LookUpEdit
End Class
