<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PivotReportingTemplateListControl
    Inherits Torvovia.WinUI.BaseListControl

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the component designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer 
    'It can be modified using the Component Designer.  Do not modify it 
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colTitle = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colDescription = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colIsCustomQuery = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colAppUserIdName = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colAppUserId = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colConcurTimestamp = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colDisplayTypeId = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colMasterTemplateIdName = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colMasterTemplateId = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.CmbMasterTemplateId = New DevExpress.XtraEditors.LookUpEdit()
    Me.RGenLayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
    Me.RiLkpDisplayType = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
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
    CType(Me.CmbMasterTemplateId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RGenLayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RiLkpDisplayType, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'riDateEditNoNull
    '
    Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
    '
    'loadingGroup
    '
    Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", CType(9, Single), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.loadingGroup.AppearanceCaption.Options.UseFont = True
    '
    'gridList
    '
    Me.gridList.EmbeddedNavigator.Buttons.Append.Visible = False
    Me.gridList.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
    Me.gridList.EmbeddedNavigator.Buttons.Edit.Visible = False
    Me.gridList.EmbeddedNavigator.Buttons.EndEdit.Visible = False
    Me.gridList.EmbeddedNavigator.Buttons.Remove.Visible = False
    Me.gridList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateEditNoNull, Me.RiLkpDisplayType})
    '
    'gvList
    '
    Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
    Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colTitle, Me.colDescription, Me.colIsCustomQuery, Me.colAppUserIdName, Me.colAppUserId, Me.colConcurTimestamp, Me.colDisplayTypeId, Me.colMasterTemplateIdName, Me.colMasterTemplateId})
    Me.gvList.OptionsBehavior.Editable = False
    Me.gvList.OptionsView.ColumnAutoWidth = False
    Me.gvList.OptionsView.ShowAutoFilterRow = True
    '
    'colID
    '
    Me.colID.Caption = "ID"
    Me.colID.FieldName = "ID"
    Me.colID.Name = "colID"
    Me.colID.OptionsColumn.ReadOnly = True
    '
    'colTitle
    '
    Me.colTitle.Caption = "Title"
    Me.colTitle.FieldName = "Title"
    Me.colTitle.Name = "colTitle"
    Me.colTitle.OptionsColumn.AllowEdit = False
    Me.colTitle.Visible = True
    Me.colTitle.VisibleIndex = 0
    Me.colTitle.Width = 80
    '
    'colDescription
    '
    Me.colDescription.Caption = "Description"
    Me.colDescription.FieldName = "Description"
    Me.colDescription.Name = "colDescription"
    Me.colDescription.OptionsColumn.AllowEdit = False
    Me.colDescription.Visible = True
    Me.colDescription.VisibleIndex = 1
    Me.colDescription.Width = 80
    '
    'colIsCustomQuery
    '
    Me.colIsCustomQuery.Caption = "Is Custom Query"
    Me.colIsCustomQuery.FieldName = "Is Custom Query"
    Me.colIsCustomQuery.Name = "colIsCustomQuery"
    Me.colIsCustomQuery.OptionsColumn.AllowEdit = False
    Me.colIsCustomQuery.Visible = True
    Me.colIsCustomQuery.VisibleIndex = 2
    Me.colIsCustomQuery.Width = 80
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
    Me.colAppUserId.VisibleIndex = 3
    Me.colAppUserId.Width = 1000
    '
    'colConcurTimestamp
    '
    Me.colConcurTimestamp.Caption = "Concur Timestamp"
    Me.colConcurTimestamp.FieldName = "Concur Timestamp"
    Me.colConcurTimestamp.Name = "colConcurTimestamp"
    Me.colConcurTimestamp.OptionsColumn.AllowEdit = False
    Me.colConcurTimestamp.Width = 1000
    '
    'colDisplayTypeId
    '
    Me.colDisplayTypeId.Caption = "Display Type"
    Me.colDisplayTypeId.FieldName = "Display Type"
    Me.colDisplayTypeId.Name = "colDisplayTypeId"
    Me.colDisplayTypeId.OptionsColumn.AllowEdit = False
    Me.colDisplayTypeId.Visible = True
    Me.colDisplayTypeId.VisibleIndex = 4
    Me.colDisplayTypeId.Width = 1000
    '
    'colMasterTemplateIdName
    '
    Me.colMasterTemplateIdName.Caption = "Master Template"
    Me.colMasterTemplateIdName.FieldName = "PivotReportingTemplateId"
    Me.colMasterTemplateIdName.Name = "colMasterTemplateIdName"
    Me.colMasterTemplateIdName.OptionsColumn.AllowEdit = False
    Me.colMasterTemplateIdName.Width = 1000
    '
    'colMasterTemplateId
    '
    Me.colMasterTemplateId.Caption = "Master Template"
    Me.colMasterTemplateId.FieldName = "Master Template"
    Me.colMasterTemplateId.Name = "colMasterTemplateId"
    Me.colMasterTemplateId.OptionsColumn.AllowEdit = False
    Me.colMasterTemplateId.Visible = True
    Me.colMasterTemplateId.VisibleIndex = 5
    Me.colMasterTemplateId.Width = 1000
    '
    'CmbMasterTemplateId
    '
    Me.CmbMasterTemplateId.Location = New System.Drawing.Point(95, 28)
    Me.CmbMasterTemplateId.Name = "CmbMasterTemplateId"
    Me.CmbMasterTemplateId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.CmbMasterTemplateId.Properties.NullText = ""
    Me.CmbMasterTemplateId.Size = New System.Drawing.Size(97, 20)
    Me.CmbMasterTemplateId.TabIndex = 0
    '
    'RGenLayoutControlItem1
    '
    Me.RGenLayoutControlItem1.Control = Me.CmbMasterTemplateId
    Me.RGenLayoutControlItem1.CustomizationFormText = "Master Template"
    Me.RGenLayoutControlItem1.Location = New System.Drawing.Point(0, 0)
    Me.RGenLayoutControlItem1.MaxSize = New System.Drawing.Size(193, 32)
    Me.RGenLayoutControlItem1.MinSize = New System.Drawing.Size(193, 32)
    Me.RGenLayoutControlItem1.Name = "RGenLayoutControlItem1"
    Me.RGenLayoutControlItem1.Size = New System.Drawing.Size(559, 32)
    Me.RGenLayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
    Me.RGenLayoutControlItem1.Text = "Master Template"
    Me.RGenLayoutControlItem1.TextSize = New System.Drawing.Size(80, 13)
    Me.RGenLayoutControlItem1.TextToControlDistance = 5
    '
    'RiLkpDisplayType
    '
    Me.RiLkpDisplayType.AutoHeight = False
    Me.RiLkpDisplayType.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.RiLkpDisplayType.Name = "RiLkpDisplayType"
    Me.RiLkpDisplayType.NullText = ""
    '
    'PivotReportingTemplateListControl
    '
    Me.Appearance.BackColor = System.Drawing.SystemColors.Control
    Me.Appearance.Options.UseBackColor = True
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.Name = "PivotReportingTemplateListControl"
    CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.riDateEditNoNull.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
    Me.loadingGroup.ResumeLayout(False)
    CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupControlFilters.ResumeLayout(False)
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
    CType(Me.CmbMasterTemplateId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RGenLayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RiLkpDisplayType, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colTitle As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colDescription As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colIsCustomQuery As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colAppUserIdName As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colAppUserId As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colConcurTimestamp As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colDisplayTypeId As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colMasterTemplateIdName As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colMasterTemplateId As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents CmbMasterTemplateId As DevExpress.XtraEditors.LookUpEdit
  Friend WithEvents RGenLayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents RiLkpDisplayType As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
End Class
