<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)>
Partial Class MinAppLogListControl
    Inherits BaseDapperListControl

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component list Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Dim _resources As System.ComponentModel.ComponentResourceManager
        _resources = New System.ComponentModel.ComponentResourceManager(GetType(AppLogListControl))
        Me.LayoutCtrlEdit = New DevExpress.XtraLayout.LayoutControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppLogType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colCreatedDateTime = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppLogKey = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colExecutionTimeSeconds = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colIsFlagged = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserIDName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbAppUserIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbAppUserID = New DevExpress.XtraEditors.LookUpEdit()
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
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = CType(_resources.GetObject("btnEdit.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = CType(_resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnPrint
        '
        Me.btnPrint.ImageOptions.Image = CType(_resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'btnPreview
        '
        Me.btnPreview.ImageOptions.Image = CType(_resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = CType(_resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(_resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserID)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserIDCaption)
        Me.GroupControlFilters.Controls.Add(Me.LayoutCtrlEdit)
        Me.GroupControlFilters.Size = New System.Drawing.Size(717, 51)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LayoutCtrlEdit, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserID, 0)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(872, 4)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 365)
        Me.GroupControlBottom.Size = New System.Drawing.Size(717, 38)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(499, 34)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(_resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(501, 2)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(_resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'LayoutCtrlEdit
        '
        Me.LayoutCtrlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutCtrlEdit.Location = New System.Drawing.Point(2, 23)
        Me.LayoutCtrlEdit.Name = "LayoutCtrlEdit"
        Me.LayoutCtrlEdit.Root = Me.Root
        Me.LayoutCtrlEdit.Size = New System.Drawing.Size(713, 26)
        Me.LayoutCtrlEdit.TabIndex = 0
        Me.LayoutCtrlEdit.Text = "LayoutControl1"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(713, 26)
        Me.Root.TextVisible = False
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.FieldName = "ID"
        Me.colID.Name = "colID"
        Me.colID.OptionsColumn.ReadOnly = True
        '
        'colAppLogType
        '
        Me.colAppLogType.Caption = "Type"
        Me.colAppLogType.FieldName = "Type"
        Me.colAppLogType.Name = "colAppLogType"
        Me.colAppLogType.OptionsColumn.AllowEdit = False
        Me.colAppLogType.Visible = True
        Me.colAppLogType.VisibleIndex = 0
        Me.colAppLogType.Width = 80
        '
        'colCreatedDateTime
        '
        Me.colCreatedDateTime.Caption = "Created Date Time"
        Me.colCreatedDateTime.FieldName = "Created Date Time"
        Me.colCreatedDateTime.Name = "colCreatedDateTime"
        Me.colCreatedDateTime.OptionsColumn.AllowEdit = False
        Me.colCreatedDateTime.Visible = True
        Me.colCreatedDateTime.VisibleIndex = 1
        Me.colCreatedDateTime.Width = 80
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 80
        '
        'colAppLogKey
        '
        Me.colAppLogKey.Caption = "Key"
        Me.colAppLogKey.FieldName = "Key"
        Me.colAppLogKey.Name = "colAppLogKey"
        Me.colAppLogKey.OptionsColumn.AllowEdit = False
        Me.colAppLogKey.Visible = True
        Me.colAppLogKey.VisibleIndex = 2
        Me.colAppLogKey.Width = 80
        '
        'colExecutionTimeSeconds
        '
        Me.colExecutionTimeSeconds.Caption = "Execution Time Seconds"
        Me.colExecutionTimeSeconds.FieldName = "Execution Time Seconds"
        Me.colExecutionTimeSeconds.Name = "colExecutionTimeSeconds"
        Me.colExecutionTimeSeconds.OptionsColumn.AllowEdit = False
        Me.colExecutionTimeSeconds.Visible = True
        Me.colExecutionTimeSeconds.VisibleIndex = 3
        Me.colExecutionTimeSeconds.Width = 80
        '
        'colIsFlagged
        '
        Me.colIsFlagged.Caption = "Is Flagged"
        Me.colIsFlagged.FieldName = "Is Flagged"
        Me.colIsFlagged.Name = "colIsFlagged"
        Me.colIsFlagged.OptionsColumn.AllowEdit = False
        Me.colIsFlagged.Visible = True
        Me.colIsFlagged.VisibleIndex = 4
        Me.colIsFlagged.Width = 80
        '
        'colAppUserIDName
        '
        Me.colAppUserIDName.Caption = "User"
        Me.colAppUserIDName.FieldName = "AppUserId"
        Me.colAppUserIDName.Name = "colAppUserIDName"
        Me.colAppUserIDName.OptionsColumn.AllowEdit = False
        Me.colAppUserIDName.Width = 1000
        '
        'colAppUserID
        '
        Me.colAppUserID.Caption = "User"
        Me.colAppUserID.FieldName = "User"
        Me.colAppUserID.Name = "colAppUserID"
        Me.colAppUserID.OptionsColumn.AllowEdit = False
        Me.colAppUserID.Visible = True
        Me.colAppUserID.VisibleIndex = 5
        Me.colAppUserID.Width = 1000
        '
        'LblCmbAppUserIDCaption
        '
        Me.LblCmbAppUserIDCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbAppUserIDCaption.Name = "LblCmbAppUserIDCaption"
        Me.LblCmbAppUserIDCaption.Size = New System.Drawing.Size(22, 13)
        Me.LblCmbAppUserIDCaption.TabIndex = 0
        Me.LblCmbAppUserIDCaption.Text = "&User"
        '
        'CmbAppUserID
        '
        Me.CmbAppUserID.Location = New System.Drawing.Point(112, 25)
        Me.CmbAppUserID.Name = "CmbAppUserID"
        Me.CmbAppUserID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserID.Properties.NullText = ""
        Me.CmbAppUserID.Size = New System.Drawing.Size(492, 20)
        Me.CmbAppUserID.TabIndex = 1
        '
        'MinAppLogListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.[Normal]
        Me.Name = "AppLogListControl"
        Me.Size = New System.Drawing.Size(717, 403)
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
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LayoutCtrlEdit As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppLogType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCreatedDateTime As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppLogKey As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colExecutionTimeSeconds As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colIsFlagged As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbAppUserIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserID As DevExpress.XtraEditors.LookUpEdit
End Class
