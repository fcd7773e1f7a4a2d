<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class LayoutRegistryListControl
    Inherits BaseListControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        objObjectEvents = Nothing

        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserIDName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLayoutBranchName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLayoutKey = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLayoutName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colIsPrivate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colIsLockedToUser = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLastUpdatedByAppUserIDName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLastUpdatedByAppUserID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colCreatedDateTime = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbAppUserIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbAppUserID = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlFilters.SuspendLayout()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCmbAppUserIDCaption
        '
        Me.LblCmbAppUserIDCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbAppUserIDCaption.Name = "LblCmbAppUserIDCaption"
        Me.LblCmbAppUserIDCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblCmbAppUserIDCaption.TabIndex = 0
        Me.LblCmbAppUserIDCaption.Text = "&App User"
        '
        'CmbAppUserID
        '
        Me.CmbAppUserID.Location = New System.Drawing.Point(144, 25)
        Me.CmbAppUserID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserID.Properties.NullText = ""
        Me.CmbAppUserID.Name = "CmbAppUserID"
        Me.CmbAppUserID.Size = New System.Drawing.Size(530, 21)
        Me.CmbAppUserID.TabIndex = 1
        Me.CmbAppUserID.Text = ""
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(389, 4)
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserIDCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserID)
        Me.GroupControlFilters.Size = New System.Drawing.Size(486, 51)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserID, 0)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(279, 24)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(281, 2)
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.FieldName = "ID"
        Me.colID.Name = "colID"
        Me.colID.Visible = False
        Me.colID.VisibleIndex = -1
        Me.colID.OptionsColumn.ReadOnly = True
        '
        'colAppUserIDName
        '
        Me.colAppUserIDName.Caption = "App User"
        Me.colAppUserIDName.FieldName = "AppUserId"
        Me.colAppUserIDName.Name = "colAppUserIDName"
        Me.colAppUserIDName.VisibleIndex = -1
        Me.colAppUserIDName.Width = 1000
        Me.colAppUserIDName.OptionsColumn.AllowEdit = False
        '
        'colAppUserID
        '
        Me.colAppUserID.Caption = "App User"
        Me.colAppUserID.FieldName = "App User"
        Me.colAppUserID.Name = "colAppUserID"
        Me.colAppUserID.VisibleIndex = 0
        Me.colAppUserID.Width = 1000
        Me.colAppUserID.OptionsColumn.AllowEdit = False
        '
        'colLayoutBranchName
        '
        Me.colLayoutBranchName.Caption = "Branch"
        Me.colLayoutBranchName.FieldName = "Branch"
        Me.colLayoutBranchName.Name = "colLayoutBranchName"
        Me.colLayoutBranchName.VisibleIndex = 1
        Me.colLayoutBranchName.Width = 1000
        Me.colLayoutBranchName.OptionsColumn.AllowEdit = False
        '
        'colLayoutKey
        '
        Me.colLayoutKey.Caption = "Key"
        Me.colLayoutKey.FieldName = "Key"
        Me.colLayoutKey.Name = "colLayoutKey"
        Me.colLayoutKey.VisibleIndex = 2
        Me.colLayoutKey.Width = 1000
        Me.colLayoutKey.OptionsColumn.AllowEdit = False
        '
        'colLayoutName
        '
        Me.colLayoutName.Caption = "Layout Name"
        Me.colLayoutName.FieldName = "Layout Name"
        Me.colLayoutName.Name = "colLayoutName"
        Me.colLayoutName.VisibleIndex = 3
        Me.colLayoutName.Width = 1000
        Me.colLayoutName.OptionsColumn.AllowEdit = False
        '
        'colIsPrivate
        '
        Me.colIsPrivate.Caption = "Is Private"
        Me.colIsPrivate.FieldName = "Is Private"
        Me.colIsPrivate.Name = "colIsPrivate"
        Me.colIsPrivate.VisibleIndex = 4
        Me.colIsPrivate.Width = 1000
        Me.colIsPrivate.OptionsColumn.AllowEdit = False
        '
        'colIsLockedToUser
        '
        Me.colIsLockedToUser.Caption = "Is Locked To User"
        Me.colIsLockedToUser.FieldName = "Is Locked To User"
        Me.colIsLockedToUser.Name = "colIsLockedToUser"
        Me.colIsLockedToUser.VisibleIndex = 5
        Me.colIsLockedToUser.Width = 1000
        Me.colIsLockedToUser.OptionsColumn.AllowEdit = False
        '
        'colLastUpdatedByAppUserIDName
        '
        Me.colLastUpdatedByAppUserIDName.Caption = "Updated By"
        Me.colLastUpdatedByAppUserIDName.FieldName = "LastUpdatedByAppUserID"
        Me.colLastUpdatedByAppUserIDName.Name = "colLastUpdatedByAppUserIDName"
        Me.colLastUpdatedByAppUserIDName.VisibleIndex = -1
        Me.colLastUpdatedByAppUserIDName.Width = 1000
        Me.colLastUpdatedByAppUserIDName.OptionsColumn.AllowEdit = False
        '
        'colLastUpdatedByAppUserID
        '
        Me.colLastUpdatedByAppUserID.Caption = "Updated By"
        Me.colLastUpdatedByAppUserID.FieldName = "Updated By"
        Me.colLastUpdatedByAppUserID.Name = "colLastUpdatedByAppUserID"
        Me.colLastUpdatedByAppUserID.VisibleIndex = 6
        Me.colLastUpdatedByAppUserID.Width = 1000
        Me.colLastUpdatedByAppUserID.OptionsColumn.AllowEdit = False
        '
        'colCreatedDateTime
        '
        Me.colCreatedDateTime.Caption = "Created Date Time"
        Me.colCreatedDateTime.FieldName = "Created Date Time"
        Me.colCreatedDateTime.Name = "colCreatedDateTime"
        Me.colCreatedDateTime.VisibleIndex = 7
        Me.colCreatedDateTime.Width = 1000
        Me.colCreatedDateTime.OptionsColumn.AllowEdit = False
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.VisibleIndex = -1
        Me.colConcurTimeStamp.Width = 1000
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colAppUserIDName, Me.colAppUserID, Me.colLayoutBranchName, Me.colLayoutKey, Me.colLayoutName, Me.colIsPrivate, Me.colIsLockedToUser, Me.colLastUpdatedByAppUserIDName, Me.colLastUpdatedByAppUserID, Me.colCreatedDateTime, Me.colConcurTimeStamp})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'LayoutRegistryListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "LayoutRegistryListControl"
        Me.Size = New System.Drawing.Size(486, 403)
        Me.ReadOnly = False
        Me.ShowFilters = True
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingGroup.ResumeLayout(False)
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        Me.GroupControlFilters.PerformLayout()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLayoutBranchName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLayoutKey As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLayoutName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colIsPrivate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colIsLockedToUser As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLastUpdatedByAppUserIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLastUpdatedByAppUserID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCreatedDateTime As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbAppUserIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserID As DevExpress.XtraEditors.LookUpEdit
End Class
