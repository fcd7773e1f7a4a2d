Namespace Dapper.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TranslatableControlListControl
    Inherits BaseDapperListControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        'Unhook events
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TranslatableControlListControl))
        Me.colTranslatableControlID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colControlType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colChildControlsProperty = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTextProperty = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colEnabledProperty = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVisibleProperty = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colNameProperty = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colKeyValueMember = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colIsUserControl = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ChkIsUserControl = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlFilters.SuspendLayout()
        CType(Me.TxMaxRecordCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlDeletedAndMaxRecCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlDeletedAndMaxRecCount.SuspendLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsUserControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = CType(resources.GetObject("btnEdit.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnPrint
        '
        Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'btnPreview
        '
        Me.btnPreview.ImageOptions.Image = CType(resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = CType(resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
        '
        'AddRecordMenuItem
        '
        Me.AddRecordMenuItem.ImageOptions.Image = CType(resources.GetObject("AddRecordMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'EditRecordMenuItem
        '
        Me.EditRecordMenuItem.ImageOptions.Image = CType(resources.GetObject("EditRecordMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'DeleteRecordMenuItem
        '
        Me.DeleteRecordMenuItem.ImageOptions.Image = CType(resources.GetObject("DeleteRecordMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'barCheckItemHideDeleted
        '
        Me.barCheckItemHideDeleted.BindableChecked = False
        Me.barCheckItemHideDeleted.Checked = False
        '
        'PrintGridMenuItem
        '
        Me.PrintGridMenuItem.ImageOptions.Image = CType(resources.GetObject("PrintGridMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'PrintPreviewGridMenuItem
        '
        Me.PrintPreviewGridMenuItem.ImageOptions.Image = CType(resources.GetObject("PrintPreviewGridMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'ExportGridMenuItem
        '
        Me.ExportGridMenuItem.ImageOptions.Image = CType(resources.GetObject("ExportGridMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'RefreshDataMenuItem
        '
        Me.RefreshDataMenuItem.ImageOptions.Image = CType(resources.GetObject("RefreshDataMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'ResetLayoutMenuItem
        '
        Me.ResetLayoutMenuItem.ImageOptions.Image = CType(resources.GetObject("ResetLayoutMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(584, 2)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(582, 34)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 371)
        Me.GroupControlBottom.Size = New System.Drawing.Size(800, 38)
        '
        'gridList
        '
        Me.gridList.EmbeddedNavigator.Buttons.Append.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.gridList.Location = New System.Drawing.Point(0, 57)
        Me.gridList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateEditNoNull})
        Me.gridList.Size = New System.Drawing.Size(800, 314)
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colTranslatableControlID, Me.colControlType, Me.colChildControlsProperty, Me.colTextProperty, Me.colEnabledProperty, Me.colVisibleProperty, Me.colNameProperty, Me.colKeyValueMember, Me.colIsUserControl, Me.colConcurTimeStamp})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Controls.Add(Me.ChkIsUserControl)
        Me.GroupControlFilters.Size = New System.Drawing.Size(800, 57)
        '
        'PnlDeletedAndMaxRecCount
        '
        Me.PnlDeletedAndMaxRecCount.Location = New System.Drawing.Point(0, 57)
        Me.PnlDeletedAndMaxRecCount.Size = New System.Drawing.Size(800, 30)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.EditValue = False
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(670, 5)
        '
        'colTranslatableControlID
        '
        Me.colTranslatableControlID.Caption = "ID"
        Me.colTranslatableControlID.FieldName = "ID"
        Me.colTranslatableControlID.Name = "colTranslatableControlID"
        Me.colTranslatableControlID.OptionsColumn.ReadOnly = True
        '
        'colControlType
        '
        Me.colControlType.Caption = "Control Type"
        Me.colControlType.FieldName = "Control Type"
        Me.colControlType.Name = "colControlType"
        Me.colControlType.OptionsColumn.AllowEdit = False
        Me.colControlType.Visible = True
        Me.colControlType.VisibleIndex = 0
        Me.colControlType.Width = 80
        '
        'colChildControlsProperty
        '
        Me.colChildControlsProperty.Caption = "Child Controls Property"
        Me.colChildControlsProperty.FieldName = "Child Controls Property"
        Me.colChildControlsProperty.Name = "colChildControlsProperty"
        Me.colChildControlsProperty.OptionsColumn.AllowEdit = False
        Me.colChildControlsProperty.Visible = True
        Me.colChildControlsProperty.VisibleIndex = 1
        Me.colChildControlsProperty.Width = 80
        '
        'colTextProperty
        '
        Me.colTextProperty.Caption = "Text Property"
        Me.colTextProperty.FieldName = "Text Property"
        Me.colTextProperty.Name = "colTextProperty"
        Me.colTextProperty.OptionsColumn.AllowEdit = False
        Me.colTextProperty.Visible = True
        Me.colTextProperty.VisibleIndex = 2
        Me.colTextProperty.Width = 80
        '
        'colEnabledProperty
        '
        Me.colEnabledProperty.Caption = "Enabled Property"
        Me.colEnabledProperty.FieldName = "Enabled Property"
        Me.colEnabledProperty.Name = "colEnabledProperty"
        Me.colEnabledProperty.OptionsColumn.AllowEdit = False
        Me.colEnabledProperty.Visible = True
        Me.colEnabledProperty.VisibleIndex = 3
        Me.colEnabledProperty.Width = 80
        '
        'colVisibleProperty
        '
        Me.colVisibleProperty.Caption = "Visible Property"
        Me.colVisibleProperty.FieldName = "Visible Property"
        Me.colVisibleProperty.Name = "colVisibleProperty"
        Me.colVisibleProperty.OptionsColumn.AllowEdit = False
        Me.colVisibleProperty.Visible = True
        Me.colVisibleProperty.VisibleIndex = 4
        Me.colVisibleProperty.Width = 80
        '
        'colNameProperty
        '
        Me.colNameProperty.Caption = "Name Property"
        Me.colNameProperty.FieldName = "Name Property"
        Me.colNameProperty.Name = "colNameProperty"
        Me.colNameProperty.OptionsColumn.AllowEdit = False
        Me.colNameProperty.Visible = True
        Me.colNameProperty.VisibleIndex = 5
        Me.colNameProperty.Width = 80
        '
        'colKeyValueMember
        '
        Me.colKeyValueMember.Caption = "Key Value Member"
        Me.colKeyValueMember.FieldName = "Key Value Member"
        Me.colKeyValueMember.Name = "colKeyValueMember"
        Me.colKeyValueMember.OptionsColumn.AllowEdit = False
        Me.colKeyValueMember.Visible = True
        Me.colKeyValueMember.VisibleIndex = 6
        Me.colKeyValueMember.Width = 80
        '
        'colIsUserControl
        '
        Me.colIsUserControl.Caption = "Is User Control"
        Me.colIsUserControl.FieldName = "Is User Control"
        Me.colIsUserControl.Name = "colIsUserControl"
        Me.colIsUserControl.OptionsColumn.AllowEdit = False
        Me.colIsUserControl.Visible = True
        Me.colIsUserControl.VisibleIndex = 7
        Me.colIsUserControl.Width = 80
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 80
        '
        'ChkIsUserControl
        '
        Me.ChkIsUserControl.EditValue = Nothing
        Me.ChkIsUserControl.Location = New System.Drawing.Point(32, 27)
        Me.ChkIsUserControl.Name = "ChkIsUserControl"
        Me.ChkIsUserControl.Properties.AllowGrayed = True
        Me.ChkIsUserControl.Properties.Caption = "&Is User Control"
        Me.ChkIsUserControl.Size = New System.Drawing.Size(96, 20)
        Me.ChkIsUserControl.TabIndex = 0
        '
        'TranslatableControlListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.HideDeleted = False
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "TranslatableControlListControl"
        Me.ShowDeletedDateControls = False
        Me.ShowDeletedOrMaxRecPanel = False
        Me.ShowMaxRecordCount = False
        Me.Size = New System.Drawing.Size(800, 409)
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingGroup.ResumeLayout(False)
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        CType(Me.TxMaxRecordCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlDeletedAndMaxRecCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlDeletedAndMaxRecCount.ResumeLayout(False)
        Me.PnlDeletedAndMaxRecCount.PerformLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsUserControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents colTranslatableControlID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colControlType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colChildControlsProperty As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTextProperty As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEnabledProperty As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colVisibleProperty As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colNameProperty As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colKeyValueMember As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colIsUserControl As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ChkIsUserControl As DevExpress.XtraEditors.CheckEdit

End Class
End Namespace
