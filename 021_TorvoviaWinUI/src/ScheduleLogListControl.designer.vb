<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class ScheduleLogListControl
    Inherits Torvovia.WinUI.BaseListControl

    'Component overrides dispose to clean up component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer.
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer.
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDated = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSubscriptionName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colScheduleProcessIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colScheduleProcessId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colScheduleLogImportanceIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colScheduleLogImportanceId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colWorkStationName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colApplicationName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colInformation = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbScheduleProcessIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbScheduleProcessId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbScheduleLogImportanceIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbScheduleLogImportanceId = New DevExpress.XtraEditors.LookUpEdit()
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
        CType(Me.CmbScheduleProcessId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbScheduleLogImportanceId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(608, 4)
        '
        'riDateEditNoNull.VistaTimeProperties
        '
        Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.Location = New System.Drawing.Point(302, 114)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.Controls.Add(Me.CmbScheduleLogImportanceId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbScheduleLogImportanceIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbScheduleProcessId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbScheduleProcessIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(705, 77)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbScheduleProcessIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbScheduleProcessId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbScheduleLogImportanceIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbScheduleLogImportanceId, 0)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 395)
        Me.GroupControlBottom.Size = New System.Drawing.Size(705, 34)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(491, 34)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(491, 0)
        '
        'gridList.EmbeddedNavigator.Buttons.Append
        '
        Me.gridList.EmbeddedNavigator.Buttons.Append.Visible = False
        '
        'gridList.EmbeddedNavigator.Buttons.CancelEdit
        '
        Me.gridList.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        '
        'gridList.EmbeddedNavigator.Buttons.Edit
        '
        Me.gridList.EmbeddedNavigator.Buttons.Edit.Visible = False
        '
        'gridList.EmbeddedNavigator.Buttons.EndEdit
        '
        Me.gridList.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        '
        'gridList.EmbeddedNavigator.Buttons.Remove
        '
        Me.gridList.EmbeddedNavigator.Buttons.Remove.Visible = False
        '
        'gridList
        '
        Me.gridList.Location = New System.Drawing.Point(0, 77)
        Me.gridList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateEditNoNull})
        Me.gridList.Size = New System.Drawing.Size(705, 318)
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colDated, Me.colSubscriptionName, Me.colScheduleProcessIdName, Me.colScheduleProcessId, Me.colScheduleLogImportanceIdName, Me.colScheduleLogImportanceId, Me.colWorkStationName, Me.colApplicationName, Me.colInformation, Me.colDeletedDate, Me.colConcurTimeStamp})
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
        'colDated
        '
        Me.colDated.Caption = "Dated"
        Me.colDated.FieldName = "Dated"
        Me.colDated.Name = "colDated"
        Me.colDated.OptionsColumn.AllowEdit = False
        Me.colDated.Visible = True
        Me.colDated.VisibleIndex = 0
        Me.colDated.Width = 80
        '
        'colSubscriptionName
        '
        Me.colSubscriptionName.Caption = "Subscription Name"
        Me.colSubscriptionName.FieldName = "Subscription Name"
        Me.colSubscriptionName.Name = "colSubscriptionName"
        Me.colSubscriptionName.OptionsColumn.AllowEdit = False
        Me.colSubscriptionName.Visible = True
        Me.colSubscriptionName.VisibleIndex = 1
        Me.colSubscriptionName.Width = 80
        '
        'colScheduleProcessIdName
        '
        Me.colScheduleProcessIdName.Caption = "Schedule Process"
        Me.colScheduleProcessIdName.FieldName = "ScheduleProcessId"
        Me.colScheduleProcessIdName.Name = "colScheduleProcessIdName"
        Me.colScheduleProcessIdName.OptionsColumn.AllowEdit = False
        Me.colScheduleProcessIdName.Width = 1000
        '
        'colScheduleProcessId
        '
        Me.colScheduleProcessId.Caption = "Schedule Process"
        Me.colScheduleProcessId.FieldName = "Schedule Process"
        Me.colScheduleProcessId.Name = "colScheduleProcessId"
        Me.colScheduleProcessId.OptionsColumn.AllowEdit = False
        Me.colScheduleProcessId.Visible = True
        Me.colScheduleProcessId.VisibleIndex = 2
        Me.colScheduleProcessId.Width = 1000
        '
        'colScheduleLogImportanceIdName
        '
        Me.colScheduleLogImportanceIdName.Caption = "Importance"
        Me.colScheduleLogImportanceIdName.FieldName = "ScheduleLogImportanceId"
        Me.colScheduleLogImportanceIdName.Name = "colScheduleLogImportanceIdName"
        Me.colScheduleLogImportanceIdName.OptionsColumn.AllowEdit = False
        Me.colScheduleLogImportanceIdName.Width = 500
        '
        'colScheduleLogImportanceId
        '
        Me.colScheduleLogImportanceId.Caption = "Importance"
        Me.colScheduleLogImportanceId.FieldName = "Importance"
        Me.colScheduleLogImportanceId.Name = "colScheduleLogImportanceId"
        Me.colScheduleLogImportanceId.OptionsColumn.AllowEdit = False
        Me.colScheduleLogImportanceId.Visible = True
        Me.colScheduleLogImportanceId.VisibleIndex = 3
        Me.colScheduleLogImportanceId.Width = 500
        '
        'colWorkStationName
        '
        Me.colWorkStationName.Caption = "Work Station Name"
        Me.colWorkStationName.FieldName = "Work Station Name"
        Me.colWorkStationName.Name = "colWorkStationName"
        Me.colWorkStationName.OptionsColumn.AllowEdit = False
        Me.colWorkStationName.Visible = True
        Me.colWorkStationName.VisibleIndex = 4
        Me.colWorkStationName.Width = 500
        '
        'colApplicationName
        '
        Me.colApplicationName.Caption = "Application Name"
        Me.colApplicationName.FieldName = "Application Name"
        Me.colApplicationName.Name = "colApplicationName"
        Me.colApplicationName.OptionsColumn.AllowEdit = False
        Me.colApplicationName.Visible = True
        Me.colApplicationName.VisibleIndex = 5
        Me.colApplicationName.Width = 500
        '
        'colInformation
        '
        Me.colInformation.Caption = "Information"
        Me.colInformation.FieldName = "Information"
        Me.colInformation.Name = "colInformation"
        Me.colInformation.OptionsColumn.AllowEdit = False
        Me.colInformation.Visible = True
        Me.colInformation.VisibleIndex = 6
        Me.colInformation.Width = 500
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.OptionsColumn.AllowEdit = False
        Me.colDeletedDate.Visible = True
        Me.colDeletedDate.VisibleIndex = 7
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
        'LblCmbScheduleProcessIdCaption
        '
        Me.LblCmbScheduleProcessIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbScheduleProcessIdCaption.Name = "LblCmbScheduleProcessIdCaption"
        Me.LblCmbScheduleProcessIdCaption.Size = New System.Drawing.Size(83, 13)
        Me.LblCmbScheduleProcessIdCaption.TabIndex = 0
        Me.LblCmbScheduleProcessIdCaption.Text = "&Schedule Process"
        '
        'CmbScheduleProcessId
        '
        Me.CmbScheduleProcessId.Location = New System.Drawing.Point(144, 25)
        Me.CmbScheduleProcessId.Name = "CmbScheduleProcessId"
        Me.CmbScheduleProcessId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbScheduleProcessId.Properties.NullText = ""
        Me.CmbScheduleProcessId.Size = New System.Drawing.Size(333, 20)
        Me.CmbScheduleProcessId.TabIndex = 1
        '
        'LblCmbScheduleLogImportanceIdCaption
        '
        Me.LblCmbScheduleLogImportanceIdCaption.Location = New System.Drawing.Point(16, 51)
        Me.LblCmbScheduleLogImportanceIdCaption.Name = "LblCmbScheduleLogImportanceIdCaption"
        Me.LblCmbScheduleLogImportanceIdCaption.Size = New System.Drawing.Size(55, 13)
        Me.LblCmbScheduleLogImportanceIdCaption.TabIndex = 2
        Me.LblCmbScheduleLogImportanceIdCaption.Text = "&Importance"
        '
        'CmbScheduleLogImportanceId
        '
        Me.CmbScheduleLogImportanceId.Location = New System.Drawing.Point(144, 51)
        Me.CmbScheduleLogImportanceId.Name = "CmbScheduleLogImportanceId"
        Me.CmbScheduleLogImportanceId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbScheduleLogImportanceId.Properties.NullText = ""
        Me.CmbScheduleLogImportanceId.Size = New System.Drawing.Size(333, 20)
        Me.CmbScheduleLogImportanceId.TabIndex = 3
        '
        'ScheduleLogListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.[Off]
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "ScheduleLogListControl"
        Me.Size = New System.Drawing.Size(705, 429)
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
        CType(Me.CmbScheduleProcessId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbScheduleLogImportanceId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDated As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSubscriptionName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colScheduleProcessIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colScheduleProcessId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colScheduleLogImportanceIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colScheduleLogImportanceId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colWorkStationName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colApplicationName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInformation As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbScheduleProcessIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbScheduleProcessId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbScheduleLogImportanceIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbScheduleLogImportanceId As DevExpress.XtraEditors.LookUpEdit
End Class
