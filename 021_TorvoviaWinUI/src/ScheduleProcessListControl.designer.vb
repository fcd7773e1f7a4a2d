<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItemAttribute(False)> _
Partial Class ScheduleProcessListControl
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
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSubscriptionIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSubscriptionId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colScheduleTimeIntervalIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colScheduleTimeIntervalId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colIntervalLength = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colProcessEnabled = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStartDateTime = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colNextDue = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colExpiryDateTime = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLastRun = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colCreatedByAppUserIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colCreatedByAppUserId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbSubscriptionIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbSubscriptionId = New DevExpress.XtraEditors.LookUpEdit()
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
        CType(Me.CmbSubscriptionId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(343, 6)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(700, 4)
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.Location = New System.Drawing.Point(348, 114)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.Controls.Add(Me.CmbSubscriptionId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbSubscriptionIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(797, 51)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbSubscriptionIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbSubscriptionId, 0)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 369)
        Me.GroupControlBottom.Size = New System.Drawing.Size(797, 34)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Controls.Add(Me.SimpleButtonRunNow)
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(583, 34)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnSave, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnAdd, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnEdit, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.SimpleButtonRunNow, 0)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(583, 0)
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
        Me.gridList.Size = New System.Drawing.Size(797, 318)
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colSubscriptionIdName, Me.colSubscriptionId, Me.colScheduleTimeIntervalIdName, Me.colScheduleTimeIntervalId, Me.colIntervalLength, Me.colProcessEnabled, Me.colStartDateTime, Me.colNextDue, Me.colExpiryDateTime, Me.colLastRun, Me.colCreatedByAppUserIdName, Me.colCreatedByAppUserId, Me.colDeletedDate, Me.colConcurTimeStamp})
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
        'colSubscriptionIdName
        '
        Me.colSubscriptionIdName.Caption = "Subscription"
        Me.colSubscriptionIdName.FieldName = "SubscriptionId"
        Me.colSubscriptionIdName.Name = "colSubscriptionIdName"
        Me.colSubscriptionIdName.OptionsColumn.AllowEdit = False
        Me.colSubscriptionIdName.Width = 1000
        '
        'colSubscriptionId
        '
        Me.colSubscriptionId.Caption = "Subscription"
        Me.colSubscriptionId.FieldName = "Subscription"
        Me.colSubscriptionId.Name = "colSubscriptionId"
        Me.colSubscriptionId.OptionsColumn.AllowEdit = False
        Me.colSubscriptionId.Visible = True
        Me.colSubscriptionId.VisibleIndex = 0
        Me.colSubscriptionId.Width = 1000
        '
        'colScheduleTimeIntervalIdName
        '
        Me.colScheduleTimeIntervalIdName.Caption = "Schedule Time Interval"
        Me.colScheduleTimeIntervalIdName.FieldName = "ScheduleTimeIntervalId"
        Me.colScheduleTimeIntervalIdName.Name = "colScheduleTimeIntervalIdName"
        Me.colScheduleTimeIntervalIdName.OptionsColumn.AllowEdit = False
        Me.colScheduleTimeIntervalIdName.Width = 500
        '
        'colScheduleTimeIntervalId
        '
        Me.colScheduleTimeIntervalId.Caption = "Schedule Time Interval"
        Me.colScheduleTimeIntervalId.FieldName = "Schedule Time Interval"
        Me.colScheduleTimeIntervalId.Name = "colScheduleTimeIntervalId"
        Me.colScheduleTimeIntervalId.OptionsColumn.AllowEdit = False
        Me.colScheduleTimeIntervalId.Visible = True
        Me.colScheduleTimeIntervalId.VisibleIndex = 1
        Me.colScheduleTimeIntervalId.Width = 500
        '
        'colIntervalLength
        '
        Me.colIntervalLength.Caption = "Interval Length"
        Me.colIntervalLength.FieldName = "Interval Length"
        Me.colIntervalLength.Name = "colIntervalLength"
        Me.colIntervalLength.OptionsColumn.AllowEdit = False
        Me.colIntervalLength.Visible = True
        Me.colIntervalLength.VisibleIndex = 2
        Me.colIntervalLength.Width = 500
        '
        'colProcessEnabled
        '
        Me.colProcessEnabled.Caption = "Process Enabled"
        Me.colProcessEnabled.FieldName = "Process Enabled"
        Me.colProcessEnabled.Name = "colProcessEnabled"
        Me.colProcessEnabled.OptionsColumn.AllowEdit = False
        Me.colProcessEnabled.Visible = True
        Me.colProcessEnabled.VisibleIndex = 3
        Me.colProcessEnabled.Width = 500
        '
        'colStartDateTime
        '
        Me.colStartDateTime.Caption = "Start Date Time"
        Me.colStartDateTime.FieldName = "Start Date Time"
        Me.colStartDateTime.Name = "colStartDateTime"
        Me.colStartDateTime.OptionsColumn.AllowEdit = False
        Me.colStartDateTime.Visible = True
        Me.colStartDateTime.VisibleIndex = 4
        Me.colStartDateTime.Width = 500
        '
        'colNextDue
        '
        Me.colNextDue.Caption = "Next Due"
        Me.colNextDue.FieldName = "Next Due"
        Me.colNextDue.Name = "colNextDue"
        Me.colNextDue.OptionsColumn.AllowEdit = False
        Me.colNextDue.Visible = True
        Me.colNextDue.VisibleIndex = 5
        Me.colNextDue.Width = 500
        '
        'colExpiryDateTime
        '
        Me.colExpiryDateTime.Caption = "Expiry Date Time"
        Me.colExpiryDateTime.FieldName = "Expiry Date Time"
        Me.colExpiryDateTime.Name = "colExpiryDateTime"
        Me.colExpiryDateTime.OptionsColumn.AllowEdit = False
        Me.colExpiryDateTime.Visible = True
        Me.colExpiryDateTime.VisibleIndex = 6
        Me.colExpiryDateTime.Width = 500
        '
        'colLastRun
        '
        Me.colLastRun.Caption = "Last Run"
        Me.colLastRun.FieldName = "Last Run"
        Me.colLastRun.Name = "colLastRun"
        Me.colLastRun.OptionsColumn.AllowEdit = False
        Me.colLastRun.Visible = True
        Me.colLastRun.VisibleIndex = 7
        Me.colLastRun.Width = 500
        '
        'colCreatedByAppUserIdName
        '
        Me.colCreatedByAppUserIdName.Caption = "Created By App User"
        Me.colCreatedByAppUserIdName.FieldName = "AppUserId"
        Me.colCreatedByAppUserIdName.Name = "colCreatedByAppUserIdName"
        Me.colCreatedByAppUserIdName.OptionsColumn.AllowEdit = False
        Me.colCreatedByAppUserIdName.Width = 1000
        '
        'colCreatedByAppUserId
        '
        Me.colCreatedByAppUserId.Caption = "Created By App User"
        Me.colCreatedByAppUserId.FieldName = "Created By App User"
        Me.colCreatedByAppUserId.Name = "colCreatedByAppUserId"
        Me.colCreatedByAppUserId.OptionsColumn.AllowEdit = False
        Me.colCreatedByAppUserId.Visible = True
        Me.colCreatedByAppUserId.VisibleIndex = 8
        Me.colCreatedByAppUserId.Width = 1000
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.OptionsColumn.AllowEdit = False
        Me.colDeletedDate.Visible = True
        Me.colDeletedDate.VisibleIndex = 9
        Me.colDeletedDate.Width = 1000
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 1000
        '
        'LblCmbSubscriptionIdCaption
        '
        Me.LblCmbSubscriptionIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbSubscriptionIdCaption.Name = "LblCmbSubscriptionIdCaption"
        Me.LblCmbSubscriptionIdCaption.Size = New System.Drawing.Size(58, 13)
        Me.LblCmbSubscriptionIdCaption.TabIndex = 0
        Me.LblCmbSubscriptionIdCaption.Text = "&Subscription"
        '
        'CmbSubscriptionId
        '
        Me.CmbSubscriptionId.Location = New System.Drawing.Point(169, 25)
        Me.CmbSubscriptionId.Name = "CmbSubscriptionId"
        Me.CmbSubscriptionId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSubscriptionId.Properties.NullText = ""
        Me.CmbSubscriptionId.Size = New System.Drawing.Size(530, 20)
        Me.CmbSubscriptionId.TabIndex = 1
        '
        'SimpleButtonRunNow
        '
        Me.SimpleButtonRunNow.Location = New System.Drawing.Point(262, 6)
        Me.SimpleButtonRunNow.Name = "SimpleButtonRunNow"
        Me.SimpleButtonRunNow.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonRunNow.TabIndex = 11
        Me.SimpleButtonRunNow.Text = "Run Now"
        '
        'ScheduleProcessListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = GridLayoutPeserveOption.Off
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "ScheduleProcessListControl"
        Me.Size = New System.Drawing.Size(797, 403)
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
        CType(Me.CmbSubscriptionId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSubscriptionIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSubscriptionId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colScheduleTimeIntervalIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colScheduleTimeIntervalId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colIntervalLength As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colProcessEnabled As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStartDateTime As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colNextDue As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colExpiryDateTime As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLastRun As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCreatedByAppUserIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCreatedByAppUserId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbSubscriptionIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbSubscriptionId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents SimpleButtonRunNow As DevExpress.XtraEditors.SimpleButton

End Class
