<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class AppUserRegistryListControl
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
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserIdName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserId = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colBranchName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colKeyName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colKeyValue = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colXMLValue = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn
        Me.LblCmbAppUserIdCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit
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
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCmbAppUserIdCaption
        '
        Me.LblCmbAppUserIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbAppUserIdCaption.Name = "LblCmbAppUserIdCaption"
        Me.LblCmbAppUserIdCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblCmbAppUserIdCaption.TabIndex = 0
        Me.LblCmbAppUserIdCaption.Text = "&App User"
        '
        'CmbAppUserId
        '
        Me.CmbAppUserId.Location = New System.Drawing.Point(144, 25)
        Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserId.Properties.NullText = ""
        Me.CmbAppUserId.Name = "CmbAppUserId"
        Me.CmbAppUserId.Size = New System.Drawing.Size(530, 21)
        Me.CmbAppUserId.TabIndex = 1
        Me.CmbAppUserId.Text = ""
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(389, 4)
        '
        'riDateEditNoNull.VistaTimeProperties
        '
        Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserId)
        Me.GroupControlFilters.Size = New System.Drawing.Size(486, 51)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserId, 0)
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
        'colAppUserIdName
        '
        Me.colAppUserIdName.Caption = "App User"
        Me.colAppUserIdName.FieldName = "AppUserId"
        Me.colAppUserIdName.Name = "colAppUserIdName"
        Me.colAppUserIdName.VisibleIndex = -1
        Me.colAppUserIdName.Width = 1000
        Me.colAppUserIdName.OptionsColumn.AllowEdit = False
        '
        'colAppUserId
        '
        Me.colAppUserId.Caption = "App User"
        Me.colAppUserId.FieldName = "App User"
        Me.colAppUserId.Name = "colAppUserId"
        Me.colAppUserId.VisibleIndex = 0
        Me.colAppUserId.Width = 1000
        Me.colAppUserId.OptionsColumn.AllowEdit = False
        '
        'colBranchName
        '
        Me.colBranchName.Caption = "Branch Name"
        Me.colBranchName.FieldName = "Branch Name"
        Me.colBranchName.Name = "colBranchName"
        Me.colBranchName.VisibleIndex = 1
        Me.colBranchName.Width = 1000
        Me.colBranchName.OptionsColumn.AllowEdit = False
        '
        'colKeyName
        '
        Me.colKeyName.Caption = "Key Name"
        Me.colKeyName.FieldName = "Key Name"
        Me.colKeyName.Name = "colKeyName"
        Me.colKeyName.VisibleIndex = 2
        Me.colKeyName.Width = 1000
        Me.colKeyName.OptionsColumn.AllowEdit = False
        '
        'colKeyValue
        '
        Me.colKeyValue.Caption = "Key Value"
        Me.colKeyValue.FieldName = "Key Value"
        Me.colKeyValue.Name = "colKeyValue"
        Me.colKeyValue.VisibleIndex = 3
        Me.colKeyValue.Width = 1000
        Me.colKeyValue.OptionsColumn.AllowEdit = False
        '
        'colXMLValue
        '
        Me.colXMLValue.Caption = "XMLValue"
        Me.colXMLValue.FieldName = "XMLValue"
        Me.colXMLValue.Name = "colXMLValue"
        Me.colXMLValue.VisibleIndex = 4
        Me.colXMLValue.Width = 1000
        Me.colXMLValue.OptionsColumn.AllowEdit = False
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
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colAppUserIdName, Me.colAppUserId, Me.colBranchName, Me.colKeyName, Me.colKeyValue, Me.colXMLValue, Me.colConcurTimeStamp})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'AppUserRegistryListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "AppUserRegistryListControl"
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
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBranchName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colKeyName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colKeyValue As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colXMLValue As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit

End Class
