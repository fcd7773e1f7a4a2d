<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class StatisticFilterListControl
    Inherits Torvovia.WinUI.BaseListControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        objObjectEvents = Nothing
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
        Me.colStatisticIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatisticId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatisticBaseFilterIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatisticBaseFilterId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFilterOperatorIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFilterOperatorId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colValue = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAppUserId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbStatisticIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbStatisticId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbStatisticBaseFilterIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbStatisticBaseFilterId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbFilterOperatorIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbFilterOperatorId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit()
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
        CType(Me.CmbStatisticId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbStatisticBaseFilterId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbFilterOperatorId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCmbStatisticIdCaption
        '
        Me.LblCmbStatisticIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbStatisticIdCaption.Name = "LblCmbStatisticIdCaption"
        Me.LblCmbStatisticIdCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblCmbStatisticIdCaption.TabIndex = 0
        Me.LblCmbStatisticIdCaption.Text = "&Statistic"
        '
        'CmbStatisticId
        '
        Me.CmbStatisticId.Location = New System.Drawing.Point(144, 25)
        Me.CmbStatisticId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbStatisticId.Properties.NullText = ""
        Me.CmbStatisticId.Name = "CmbStatisticId"
        Me.CmbStatisticId.Size = New System.Drawing.Size(530, 21)
        Me.CmbStatisticId.TabIndex = 1
        Me.CmbStatisticId.Text = ""
        '
        'LblCmbStatisticBaseFilterIdCaption
        '
        Me.LblCmbStatisticBaseFilterIdCaption.Location = New System.Drawing.Point(16, 51)
        Me.LblCmbStatisticBaseFilterIdCaption.Name = "LblCmbStatisticBaseFilterIdCaption"
        Me.LblCmbStatisticBaseFilterIdCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblCmbStatisticBaseFilterIdCaption.TabIndex = 2
        Me.LblCmbStatisticBaseFilterIdCaption.Text = "S&tatistic Base Filter"
        '
        'CmbStatisticBaseFilterId
        '
        Me.CmbStatisticBaseFilterId.Location = New System.Drawing.Point(144, 51)
        Me.CmbStatisticBaseFilterId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbStatisticBaseFilterId.Properties.NullText = ""
        Me.CmbStatisticBaseFilterId.Name = "CmbStatisticBaseFilterId"
        Me.CmbStatisticBaseFilterId.Size = New System.Drawing.Size(333, 21)
        Me.CmbStatisticBaseFilterId.TabIndex = 3
        Me.CmbStatisticBaseFilterId.Text = ""
        '
        'LblCmbFilterOperatorIdCaption
        '
        Me.LblCmbFilterOperatorIdCaption.Location = New System.Drawing.Point(16, 77)
        Me.LblCmbFilterOperatorIdCaption.Name = "LblCmbFilterOperatorIdCaption"
        Me.LblCmbFilterOperatorIdCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblCmbFilterOperatorIdCaption.TabIndex = 4
        Me.LblCmbFilterOperatorIdCaption.Text = "&Filter Operator"
        '
        'CmbFilterOperatorId
        '
        Me.CmbFilterOperatorId.Location = New System.Drawing.Point(144, 77)
        Me.CmbFilterOperatorId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbFilterOperatorId.Properties.NullText = ""
        Me.CmbFilterOperatorId.Name = "CmbFilterOperatorId"
        Me.CmbFilterOperatorId.Size = New System.Drawing.Size(333, 21)
        Me.CmbFilterOperatorId.TabIndex = 5
        Me.CmbFilterOperatorId.Text = ""
        '
        'LblCmbAppUserIdCaption
        '
        Me.LblCmbAppUserIdCaption.Location = New System.Drawing.Point(16, 103)
        Me.LblCmbAppUserIdCaption.Name = "LblCmbAppUserIdCaption"
        Me.LblCmbAppUserIdCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblCmbAppUserIdCaption.TabIndex = 6
        Me.LblCmbAppUserIdCaption.Text = "&App User"
        '
        'CmbAppUserId
        '
        Me.CmbAppUserId.Location = New System.Drawing.Point(144, 103)
        Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserId.Properties.NullText = ""
        Me.CmbAppUserId.Name = "CmbAppUserId"
        Me.CmbAppUserId.Size = New System.Drawing.Size(530, 21)
        Me.CmbAppUserId.TabIndex = 7
        Me.CmbAppUserId.Text = ""
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(389, 4)
        '
        'riDateEditNoNull.VistaTimeProperties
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
        Me.GroupControlFilters.Controls.Add(Me.LblCmbStatisticIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbStatisticId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbStatisticBaseFilterIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbStatisticBaseFilterId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbFilterOperatorIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbFilterOperatorId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserId)
        Me.GroupControlFilters.Size = New System.Drawing.Size(486, 129)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbStatisticIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbStatisticId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbStatisticBaseFilterIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbStatisticBaseFilterId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbFilterOperatorIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbFilterOperatorId, 0)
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
        'colStatisticIdName
        '
        Me.colStatisticIdName.Caption = "Statistic"
        Me.colStatisticIdName.FieldName = "StatisticId"
        Me.colStatisticIdName.Name = "colStatisticIdName"
        Me.colStatisticIdName.VisibleIndex = -1
        Me.colStatisticIdName.Width = 1000
        Me.colStatisticIdName.OptionsColumn.AllowEdit = False
        '
        'colStatisticId
        '
        Me.colStatisticId.Caption = "Statistic"
        Me.colStatisticId.FieldName = "Statistic"
        Me.colStatisticId.Name = "colStatisticId"
        Me.colStatisticId.VisibleIndex = 0
        Me.colStatisticId.Width = 1000
        Me.colStatisticId.OptionsColumn.AllowEdit = False
        '
        'colStatisticBaseFilterIdName
        '
        Me.colStatisticBaseFilterIdName.Caption = "Statistic Base Filter"
        Me.colStatisticBaseFilterIdName.FieldName = "StatisticBaseFilterId"
        Me.colStatisticBaseFilterIdName.Name = "colStatisticBaseFilterIdName"
        Me.colStatisticBaseFilterIdName.VisibleIndex = -1
        Me.colStatisticBaseFilterIdName.Width = 500
        Me.colStatisticBaseFilterIdName.OptionsColumn.AllowEdit = False
        '
        'colStatisticBaseFilterId
        '
        Me.colStatisticBaseFilterId.Caption = "Statistic Base Filter"
        Me.colStatisticBaseFilterId.FieldName = "Statistic Base Filter"
        Me.colStatisticBaseFilterId.Name = "colStatisticBaseFilterId"
        Me.colStatisticBaseFilterId.VisibleIndex = 1
        Me.colStatisticBaseFilterId.Width = 500
        Me.colStatisticBaseFilterId.OptionsColumn.AllowEdit = False
        '
        'colFilterOperatorIdName
        '
        Me.colFilterOperatorIdName.Caption = "Filter Operator"
        Me.colFilterOperatorIdName.FieldName = "FilterOperatorId"
        Me.colFilterOperatorIdName.Name = "colFilterOperatorIdName"
        Me.colFilterOperatorIdName.VisibleIndex = -1
        Me.colFilterOperatorIdName.Width = 500
        Me.colFilterOperatorIdName.OptionsColumn.AllowEdit = False
        '
        'colFilterOperatorId
        '
        Me.colFilterOperatorId.Caption = "Filter Operator"
        Me.colFilterOperatorId.FieldName = "Filter Operator"
        Me.colFilterOperatorId.Name = "colFilterOperatorId"
        Me.colFilterOperatorId.VisibleIndex = 2
        Me.colFilterOperatorId.Width = 500
        Me.colFilterOperatorId.OptionsColumn.AllowEdit = False
        '
        'colValue
        '
        Me.colValue.Caption = "Value"
        Me.colValue.FieldName = "Value"
        Me.colValue.Name = "colValue"
        Me.colValue.VisibleIndex = 3
        Me.colValue.Width = 500
        Me.colValue.OptionsColumn.AllowEdit = False
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.VisibleIndex = 4
        Me.colDeletedDate.Width = 500
        Me.colDeletedDate.OptionsColumn.AllowEdit = False
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.VisibleIndex = -1
        Me.colConcurTimeStamp.Width = 500
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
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
        Me.colAppUserId.VisibleIndex = 5
        Me.colAppUserId.Width = 1000
        Me.colAppUserId.OptionsColumn.AllowEdit = False
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colStatisticIdName, Me.colStatisticId, Me.colStatisticBaseFilterIdName, Me.colStatisticBaseFilterId, Me.colFilterOperatorIdName, Me.colFilterOperatorId, Me.colValue, Me.colDeletedDate, Me.colConcurTimeStamp, Me.colAppUserIdName, Me.colAppUserId})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'StatisticFilterListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "StatisticFilterListControl"
        Me.Size = New System.Drawing.Size(486, 481)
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
        CType(Me.CmbStatisticId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbStatisticBaseFilterId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbFilterOperatorId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatisticIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatisticId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatisticBaseFilterIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatisticBaseFilterId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFilterOperatorIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFilterOperatorId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colValue As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbStatisticIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbStatisticId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbStatisticBaseFilterIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbStatisticBaseFilterId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbFilterOperatorIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbFilterOperatorId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit

End Class
