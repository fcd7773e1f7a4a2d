<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Public Class StatisticCanvasLayoutToPanelListControl
    Inherits Torvovia.WinUI.BaseListControl

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        objObjectEvents = Nothing
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPanelName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatisticIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatisticId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatisticCanvasLayoutIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatisticCanvasLayoutId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPinned = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbStatisticIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbStatisticId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbStatisticCanvasLayoutIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbStatisticCanvasLayoutId = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbStatisticId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbStatisticCanvasLayoutId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(600, 4)
        '
        'riDateEditNoNull.CalendarTimeProperties
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.Location = New System.Drawing.Point(298, 114)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.Controls.Add(Me.CmbStatisticCanvasLayoutId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbStatisticCanvasLayoutIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbStatisticId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbStatisticIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(697, 77)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbStatisticIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbStatisticId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbStatisticCanvasLayoutIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbStatisticCanvasLayoutId, 0)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 395)
        Me.GroupControlBottom.Size = New System.Drawing.Size(697, 34)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(483, 34)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(483, 0)
        '
        'gvList.Appearance.FocusedRow
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        '
        'gvList
        '
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colPanelName, Me.colStatisticIdName, Me.colStatisticId, Me.colStatisticCanvasLayoutIdName, Me.colStatisticCanvasLayoutId, Me.colPinned, Me.colConcurTimeStamp})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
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
        Me.gridList.Location = New System.Drawing.Point(0, 77)
        Me.gridList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateEditNoNull})
        Me.gridList.Size = New System.Drawing.Size(697, 318)
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.FieldName = "ID"
        Me.colID.Name = "colID"
        Me.colID.OptionsColumn.ReadOnly = True
        '
        'colPanelName
        '
        Me.colPanelName.Caption = "Panel Name"
        Me.colPanelName.FieldName = "Panel Name"
        Me.colPanelName.Name = "colPanelName"
        Me.colPanelName.OptionsColumn.AllowEdit = False
        Me.colPanelName.Visible = True
        Me.colPanelName.VisibleIndex = 0
        Me.colPanelName.Width = 80
        '
        'colStatisticIdName
        '
        Me.colStatisticIdName.Caption = "Statistic"
        Me.colStatisticIdName.FieldName = "StatisticId"
        Me.colStatisticIdName.Name = "colStatisticIdName"
        Me.colStatisticIdName.OptionsColumn.AllowEdit = False
        Me.colStatisticIdName.Width = 1000
        '
        'colStatisticId
        '
        Me.colStatisticId.Caption = "Statistic"
        Me.colStatisticId.FieldName = "Statistic"
        Me.colStatisticId.Name = "colStatisticId"
        Me.colStatisticId.OptionsColumn.AllowEdit = False
        Me.colStatisticId.Visible = True
        Me.colStatisticId.VisibleIndex = 1
        Me.colStatisticId.Width = 1000
        '
        'colStatisticCanvasLayoutIdName
        '
        Me.colStatisticCanvasLayoutIdName.Caption = "Statistic Canvas Layout"
        Me.colStatisticCanvasLayoutIdName.FieldName = "StatisticCanvasLayoutId"
        Me.colStatisticCanvasLayoutIdName.Name = "colStatisticCanvasLayoutIdName"
        Me.colStatisticCanvasLayoutIdName.OptionsColumn.AllowEdit = False
        Me.colStatisticCanvasLayoutIdName.Width = 100
        '
        'colStatisticCanvasLayoutId
        '
        Me.colStatisticCanvasLayoutId.Caption = "Statistic Canvas Layout"
        Me.colStatisticCanvasLayoutId.FieldName = "Statistic Canvas Layout"
        Me.colStatisticCanvasLayoutId.Name = "colStatisticCanvasLayoutId"
        Me.colStatisticCanvasLayoutId.OptionsColumn.AllowEdit = False
        Me.colStatisticCanvasLayoutId.Visible = True
        Me.colStatisticCanvasLayoutId.VisibleIndex = 2
        Me.colStatisticCanvasLayoutId.Width = 100
        '
        'colPinned
        '
        Me.colPinned.Caption = "Pinned"
        Me.colPinned.FieldName = "Pinned"
        Me.colPinned.Name = "colPinned"
        Me.colPinned.OptionsColumn.AllowEdit = False
        Me.colPinned.Visible = True
        Me.colPinned.VisibleIndex = 3
        Me.colPinned.Width = 100
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 100
        '
        'LblCmbStatisticIdCaption
        '
        Me.LblCmbStatisticIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbStatisticIdCaption.Name = "LblCmbStatisticIdCaption"
        Me.LblCmbStatisticIdCaption.Size = New System.Drawing.Size(38, 13)
        Me.LblCmbStatisticIdCaption.TabIndex = 0
        Me.LblCmbStatisticIdCaption.Text = "&Statistic"
        '
        'CmbStatisticId
        '
        Me.CmbStatisticId.Location = New System.Drawing.Point(151, 25)
        Me.CmbStatisticId.Name = "CmbStatisticId"
        Me.CmbStatisticId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbStatisticId.Properties.NullText = ""
        Me.CmbStatisticId.Size = New System.Drawing.Size(530, 20)
        Me.CmbStatisticId.TabIndex = 1
        '
        'LblCmbStatisticCanvasLayoutIdCaption
        '
        Me.LblCmbStatisticCanvasLayoutIdCaption.Location = New System.Drawing.Point(16, 51)
        Me.LblCmbStatisticCanvasLayoutIdCaption.Name = "LblCmbStatisticCanvasLayoutIdCaption"
        Me.LblCmbStatisticCanvasLayoutIdCaption.Size = New System.Drawing.Size(113, 13)
        Me.LblCmbStatisticCanvasLayoutIdCaption.TabIndex = 2
        Me.LblCmbStatisticCanvasLayoutIdCaption.Text = "S&tatistic Canvas Layout"
        '
        'CmbStatisticCanvasLayoutId
        '
        Me.CmbStatisticCanvasLayoutId.Location = New System.Drawing.Point(151, 51)
        Me.CmbStatisticCanvasLayoutId.Name = "CmbStatisticCanvasLayoutId"
        Me.CmbStatisticCanvasLayoutId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbStatisticCanvasLayoutId.Properties.NullText = ""
        Me.CmbStatisticCanvasLayoutId.Size = New System.Drawing.Size(160, 20)
        Me.CmbStatisticCanvasLayoutId.TabIndex = 3
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "StatisticCanvasLayoutToPanelListControl"
        Me.Size = New System.Drawing.Size(697, 429)
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbStatisticId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbStatisticCanvasLayoutId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPanelName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatisticIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatisticId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatisticCanvasLayoutIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatisticCanvasLayoutId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPinned As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbStatisticIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbStatisticId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbStatisticCanvasLayoutIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbStatisticCanvasLayoutId As DevExpress.XtraEditors.LookUpEdit

End Class
