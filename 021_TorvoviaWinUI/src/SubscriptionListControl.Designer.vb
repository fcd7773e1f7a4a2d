<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SubscriptionListControl
    Inherits BaseListControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSubscriptionName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSubscriptionTypeIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSubscriptionTypeId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLogEnabled = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbSubscriptionTypeIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbSubscriptionTypeId = New DevExpress.XtraEditors.LookUpEdit()
        Me.SimpleButtonRunNow = New DevExpress.XtraEditors.SimpleButton()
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
        CType(Me.CmbSubscriptionTypeId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(343, 7)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(753, 4)
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.Location = New System.Drawing.Point(375, 114)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.Controls.Add(Me.CmbSubscriptionTypeId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbSubscriptionTypeIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(850, 51)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbSubscriptionTypeIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbSubscriptionTypeId, 0)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 369)
        Me.GroupControlBottom.Size = New System.Drawing.Size(850, 34)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Controls.Add(Me.SimpleButtonRunNow)
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(636, 34)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnSave, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnAdd, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnEdit, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.SimpleButtonRunNow, 0)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(636, 0)
        '
        'gridList
        '
        Me.gridList.EmbeddedNavigator.Buttons.Append.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.gridList.Location = New System.Drawing.Point(0, 51)
        Me.gridList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateEditNoNull})
        Me.gridList.Size = New System.Drawing.Size(850, 318)
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colSubscriptionName, Me.colSubscriptionTypeIdName, Me.colSubscriptionTypeId, Me.colLogEnabled, Me.colDeletedDate, Me.colConcurTimeStamp})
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
        'colSubscriptionName
        '
        Me.colSubscriptionName.Caption = "Name"
        Me.colSubscriptionName.FieldName = "Name"
        Me.colSubscriptionName.Name = "colSubscriptionName"
        Me.colSubscriptionName.OptionsColumn.AllowEdit = False
        Me.colSubscriptionName.Visible = True
        Me.colSubscriptionName.VisibleIndex = 0
        Me.colSubscriptionName.Width = 80
        '
        'colSubscriptionTypeIdName
        '
        Me.colSubscriptionTypeIdName.Caption = "Type"
        Me.colSubscriptionTypeIdName.FieldName = "SubscriptionTypeId"
        Me.colSubscriptionTypeIdName.Name = "colSubscriptionTypeIdName"
        Me.colSubscriptionTypeIdName.OptionsColumn.AllowEdit = False
        Me.colSubscriptionTypeIdName.Width = 500
        '
        'colSubscriptionTypeId
        '
        Me.colSubscriptionTypeId.Caption = "Type"
        Me.colSubscriptionTypeId.FieldName = "Type"
        Me.colSubscriptionTypeId.Name = "colSubscriptionTypeId"
        Me.colSubscriptionTypeId.OptionsColumn.AllowEdit = False
        Me.colSubscriptionTypeId.Visible = True
        Me.colSubscriptionTypeId.VisibleIndex = 1
        Me.colSubscriptionTypeId.Width = 500
        '
        'colLogEnabled
        '
        Me.colLogEnabled.Caption = "Log Enabled"
        Me.colLogEnabled.FieldName = "Log Enabled"
        Me.colLogEnabled.Name = "colLogEnabled"
        Me.colLogEnabled.OptionsColumn.AllowEdit = False
        Me.colLogEnabled.Visible = True
        Me.colLogEnabled.VisibleIndex = 2
        Me.colLogEnabled.Width = 500
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.OptionsColumn.AllowEdit = False
        Me.colDeletedDate.Visible = True
        Me.colDeletedDate.VisibleIndex = 3
        Me.colDeletedDate.Width = 500
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 500
        '
        'LblCmbSubscriptionTypeIdCaption
        '
        Me.LblCmbSubscriptionTypeIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbSubscriptionTypeIdCaption.Name = "LblCmbSubscriptionTypeIdCaption"
        Me.LblCmbSubscriptionTypeIdCaption.Size = New System.Drawing.Size(24, 13)
        Me.LblCmbSubscriptionTypeIdCaption.TabIndex = 0
        Me.LblCmbSubscriptionTypeIdCaption.Text = "&Type"
        '
        'CmbSubscriptionTypeId
        '
        Me.CmbSubscriptionTypeId.Location = New System.Drawing.Point(144, 25)
        Me.CmbSubscriptionTypeId.Name = "CmbSubscriptionTypeId"
        Me.CmbSubscriptionTypeId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSubscriptionTypeId.Properties.NullText = ""
        Me.CmbSubscriptionTypeId.Size = New System.Drawing.Size(333, 20)
        Me.CmbSubscriptionTypeId.TabIndex = 1
        '
        'SimpleButtonRunNow
        '
        Me.SimpleButtonRunNow.Location = New System.Drawing.Point(262, 6)
        Me.SimpleButtonRunNow.Name = "SimpleButtonRunNow"
        Me.SimpleButtonRunNow.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonRunNow.TabIndex = 12
        Me.SimpleButtonRunNow.Text = "Run Now"
        '
        'SubscriptionListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "SubscriptionListControl"
        Me.Size = New System.Drawing.Size(850, 403)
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
        CType(Me.CmbSubscriptionTypeId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSubscriptionName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSubscriptionTypeIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSubscriptionTypeId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLogEnabled As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbSubscriptionTypeIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbSubscriptionTypeId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents SimpleButtonRunNow As DevExpress.XtraEditors.SimpleButton

End Class
