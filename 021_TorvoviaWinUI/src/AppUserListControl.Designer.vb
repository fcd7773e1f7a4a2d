<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class AppUserListControl
    Inherits Torvovia.WinUI.BaseListControl

    'Control overrides dispose to clean up the component list.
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
        Me.colAppUserId = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colLogonName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserTypeIdName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserTypeId = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colEmailAddress = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colActivationGuid = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colActivated = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn
        Me.LblCmbAppUserTypeIdCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbAppUserTypeId = New DevExpress.XtraEditors.LookUpEdit
        Me.ChkActivated = New DevExpress.XtraEditors.CheckEdit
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
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserTypeId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkActivated.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(468, 3)
        '
        'riDateEditNoNull.VistaTimeProperties
        '
        Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.Location = New System.Drawing.Point(206, 114)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.Controls.Add(Me.ChkActivated)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserTypeId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserTypeIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(566, 76)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserTypeIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserTypeId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.ChkActivated, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 394)
        Me.GroupControlBottom.Size = New System.Drawing.Size(566, 34)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(352, 34)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(352, 0)
        '
        'gridList.EmbeddedNavigator
        '
        Me.gridList.EmbeddedNavigator.Buttons.Append.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.gridList.Location = New System.Drawing.Point(0, 76)
        '
        'gridList.RepositoryItems
        '
        Me.gridList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateEditNoNull})
        Me.gridList.Size = New System.Drawing.Size(566, 318)
        '
        'gvList.Appearance
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'colAppUserId
        '
        Me.colAppUserId.Caption = "Id"
        Me.colAppUserId.FieldName = "Id"
        Me.colAppUserId.Name = "colAppUserId"
        Me.colAppUserId.OptionsColumn.ReadOnly = True
        '
        'colAppUserName
        '
        Me.colAppUserName.Caption = "Name"
        Me.colAppUserName.FieldName = "Name"
        Me.colAppUserName.Name = "colAppUserName"
        Me.colAppUserName.OptionsColumn.AllowEdit = False
        Me.colAppUserName.Visible = True
        Me.colAppUserName.VisibleIndex = 0
        Me.colAppUserName.Width = 80
        '
        'colLogonName
        '
        Me.colLogonName.Caption = "Logon Name"
        Me.colLogonName.FieldName = "Logon Name"
        Me.colLogonName.Name = "colLogonName"
        Me.colLogonName.OptionsColumn.AllowEdit = False
        Me.colLogonName.Visible = True
        Me.colLogonName.VisibleIndex = 1
        Me.colLogonName.Width = 80
        '
        'colAppUserTypeIdName
        '
        Me.colAppUserTypeIdName.Caption = "Type"
        Me.colAppUserTypeIdName.FieldName = "AppUserTypeId"
        Me.colAppUserTypeIdName.Name = "colAppUserTypeIdName"
        Me.colAppUserTypeIdName.OptionsColumn.AllowEdit = False
        Me.colAppUserTypeIdName.Width = 500
        '
        'colAppUserTypeId
        '
        Me.colAppUserTypeId.Caption = "Type"
        Me.colAppUserTypeId.FieldName = "Type"
        Me.colAppUserTypeId.Name = "colAppUserTypeId"
        Me.colAppUserTypeId.OptionsColumn.AllowEdit = False
        Me.colAppUserTypeId.Visible = True
        Me.colAppUserTypeId.VisibleIndex = 2
        Me.colAppUserTypeId.Width = 500
        '
        'colEmailAddress
        '
        Me.colEmailAddress.Caption = "Email Address"
        Me.colEmailAddress.FieldName = "Email Address"
        Me.colEmailAddress.Name = "colEmailAddress"
        Me.colEmailAddress.OptionsColumn.AllowEdit = False
        Me.colEmailAddress.Visible = True
        Me.colEmailAddress.VisibleIndex = 3
        Me.colEmailAddress.Width = 500
        '
        'colActivationGuid
        '
        Me.colActivationGuid.Caption = "Activation"
        Me.colActivationGuid.FieldName = "Activation"
        Me.colActivationGuid.Name = "colActivationGuid"
        Me.colActivationGuid.OptionsColumn.AllowEdit = False
        Me.colActivationGuid.Visible = True
        Me.colActivationGuid.VisibleIndex = 4
        Me.colActivationGuid.Width = 500
        '
        'colActivated
        '
        Me.colActivated.Caption = "Activated"
        Me.colActivated.FieldName = "Activated"
        Me.colActivated.Name = "colActivated"
        Me.colActivated.OptionsColumn.AllowEdit = False
        Me.colActivated.Visible = True
        Me.colActivated.VisibleIndex = 5
        Me.colActivated.Width = 500
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 500
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.OptionsColumn.AllowEdit = False
        Me.colDeletedDate.Visible = True
        Me.colDeletedDate.VisibleIndex = 6
        Me.colDeletedDate.Width = 500
        '
        'LblCmbAppUserTypeIdCaption
        '
        Me.LblCmbAppUserTypeIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbAppUserTypeIdCaption.Name = "LblCmbAppUserTypeIdCaption"
        Me.LblCmbAppUserTypeIdCaption.Size = New System.Drawing.Size(24, 13)
        Me.LblCmbAppUserTypeIdCaption.TabIndex = 0
        Me.LblCmbAppUserTypeIdCaption.Text = "&Type"
        '
        'CmbAppUserTypeId
        '
        Me.CmbAppUserTypeId.Location = New System.Drawing.Point(116, 25)
        Me.CmbAppUserTypeId.Name = "CmbAppUserTypeId"
        Me.CmbAppUserTypeId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserTypeId.Properties.NullText = ""
        Me.CmbAppUserTypeId.Size = New System.Drawing.Size(312, 20)
        Me.CmbAppUserTypeId.TabIndex = 1
        '
        'ChkActivated
        '
        Me.ChkActivated.EditValue = Nothing
        Me.ChkActivated.Location = New System.Drawing.Point(116, 51)
        Me.ChkActivated.Name = "ChkActivated"
        Me.ChkActivated.Properties.AllowGrayed = True
        Me.ChkActivated.Properties.Caption = "Activated"
        Me.ChkActivated.Size = New System.Drawing.Size(84, 19)
        Me.ChkActivated.TabIndex = 2
        '
        'AppUserListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "AppUserListControl"
        Me.Size = New System.Drawing.Size(566, 428)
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
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserTypeId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkActivated.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colAppUserId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLogonName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserTypeIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserTypeId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEmailAddress As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colActivationGuid As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colActivated As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbAppUserTypeIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserTypeId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ChkActivated As DevExpress.XtraEditors.CheckEdit

End Class
