<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class AppUserConnectionListControl
    Inherits Torvovia.WinUI.BaseListControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppUserConnectionListControl))
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserIDName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colInformation = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colCreatedDateTime = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colLastActivity = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserConnectionActionIDName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserConnectionActionID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn
        Me.LblCmbAppUserIDCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbAppUserID = New DevExpress.XtraEditors.LookUpEdit
        Me.LblCmbAppUserConnectionActionIDCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbAppUserConnectionActionID = New DevExpress.XtraEditors.LookUpEdit
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlFilters.SuspendLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserConnectionActionID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = CType(resources.GetObject("btnEdit.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnPrint
        '
        Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        '
        'btnPreview
        '
        Me.btnPreview.ImageOptions.Image = CType(resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = CType(resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserID)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserIDCaption)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserConnectionActionIDCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserConnectionActionID)
        Me.GroupControlFilters.GroupStyle = DevExpress.Utils.GroupStyle.Light
        Me.GroupControlFilters.Size = New System.Drawing.Size(751, 84)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserConnectionActionID, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserConnectionActionIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserID, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(1309, 3)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(535, 2)
        Me.GroupControlPrintOrExport.Size = New System.Drawing.Size(214, 30)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControlMaintainButtons.Appearance.Options.UseBackColor = True
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(533, 30)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 369)
        Me.GroupControlBottom.Size = New System.Drawing.Size(751, 34)
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.FieldName = "ID"
        Me.colID.Name = "colID"
        Me.colID.OptionsColumn.ReadOnly = True
        '
        'colAppUserIDName
        '
        Me.colAppUserIDName.Caption = "App User"
        Me.colAppUserIDName.FieldName = "AppUserId"
        Me.colAppUserIDName.Name = "colAppUserIDName"
        Me.colAppUserIDName.OptionsColumn.AllowEdit = False
        Me.colAppUserIDName.Width = 1000
        '
        'colAppUserID
        '
        Me.colAppUserID.Caption = "App User"
        Me.colAppUserID.FieldName = "App User"
        Me.colAppUserID.Name = "colAppUserID"
        Me.colAppUserID.OptionsColumn.AllowEdit = False
        Me.colAppUserID.Visible = True
        Me.colAppUserID.VisibleIndex = 0
        Me.colAppUserID.Width = 1000
        '
        'colInformation
        '
        Me.colInformation.Caption = "Information"
        Me.colInformation.FieldName = "Information"
        Me.colInformation.Name = "colInformation"
        Me.colInformation.OptionsColumn.AllowEdit = False
        Me.colInformation.Visible = True
        Me.colInformation.VisibleIndex = 1
        Me.colInformation.Width = 1000
        '
        'colCreatedDateTime
        '
        Me.colCreatedDateTime.Caption = "Created Date Time"
        Me.colCreatedDateTime.FieldName = "Created Date Time"
        Me.colCreatedDateTime.Name = "colCreatedDateTime"
        Me.colCreatedDateTime.OptionsColumn.AllowEdit = False
        Me.colCreatedDateTime.Visible = True
        Me.colCreatedDateTime.VisibleIndex = 2
        Me.colCreatedDateTime.Width = 1000
        '
        'colLastActivity
        '
        Me.colLastActivity.Caption = "Last Activity"
        Me.colLastActivity.FieldName = "Last Activity"
        Me.colLastActivity.Name = "colLastActivity"
        Me.colLastActivity.OptionsColumn.AllowEdit = False
        Me.colLastActivity.Visible = True
        Me.colLastActivity.VisibleIndex = 3
        Me.colLastActivity.Width = 1000
        '
        'colAppUserConnectionActionIDName
        '
        Me.colAppUserConnectionActionIDName.Caption = "Action"
        Me.colAppUserConnectionActionIDName.FieldName = "AppUserConnectionActionID"
        Me.colAppUserConnectionActionIDName.Name = "colAppUserConnectionActionIDName"
        Me.colAppUserConnectionActionIDName.OptionsColumn.AllowEdit = False
        Me.colAppUserConnectionActionIDName.Width = 1000
        '
        'colAppUserConnectionActionID
        '
        Me.colAppUserConnectionActionID.Caption = "Action"
        Me.colAppUserConnectionActionID.FieldName = "Action"
        Me.colAppUserConnectionActionID.Name = "colAppUserConnectionActionID"
        Me.colAppUserConnectionActionID.OptionsColumn.AllowEdit = False
        Me.colAppUserConnectionActionID.Visible = True
        Me.colAppUserConnectionActionID.VisibleIndex = 4
        Me.colAppUserConnectionActionID.Width = 1000
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 1000
        '
        'LblCmbAppUserIDCaption
        '
        Me.LblCmbAppUserIDCaption.Location = New System.Drawing.Point(18, 29)
        Me.LblCmbAppUserIDCaption.Name = "LblCmbAppUserIDCaption"
        Me.LblCmbAppUserIDCaption.Size = New System.Drawing.Size(44, 13)
        Me.LblCmbAppUserIDCaption.TabIndex = 0
        Me.LblCmbAppUserIDCaption.Text = "&App User"
        '
        'CmbAppUserID
        '
        Me.CmbAppUserID.Location = New System.Drawing.Point(150, 30)
        Me.CmbAppUserID.Name = "CmbAppUserID"
        Me.CmbAppUserID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.CmbAppUserID.Properties.NullText = ""
        Me.CmbAppUserID.Size = New System.Drawing.Size(331, 20)
        Me.CmbAppUserID.TabIndex = 1
        '
        'LblCmbAppUserConnectionActionIDCaption
        '
        Me.LblCmbAppUserConnectionActionIDCaption.Location = New System.Drawing.Point(18, 55)
        Me.LblCmbAppUserConnectionActionIDCaption.Name = "LblCmbAppUserConnectionActionIDCaption"
        Me.LblCmbAppUserConnectionActionIDCaption.Size = New System.Drawing.Size(30, 13)
        Me.LblCmbAppUserConnectionActionIDCaption.TabIndex = 2
        Me.LblCmbAppUserConnectionActionIDCaption.Text = "A&ction"
        '
        'CmbAppUserConnectionActionID
        '
        Me.CmbAppUserConnectionActionID.Location = New System.Drawing.Point(148, 56)
        Me.CmbAppUserConnectionActionID.Name = "CmbAppUserConnectionActionID"
        Me.CmbAppUserConnectionActionID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.CmbAppUserConnectionActionID.Properties.NullText = ""
        Me.CmbAppUserConnectionActionID.Size = New System.Drawing.Size(333, 20)
        Me.CmbAppUserConnectionActionID.TabIndex = 3
        '
        'AppUserConnectionListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "AppUserConnectionListControl"
        Me.Size = New System.Drawing.Size(751, 403)
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        Me.GroupControlFilters.PerformLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingGroup.ResumeLayout(False)
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserConnectionActionID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInformation As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCreatedDateTime As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLastActivity As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserConnectionActionIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserConnectionActionID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbAppUserIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserConnectionActionIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserConnectionActionID As DevExpress.XtraEditors.LookUpEdit
End Class
