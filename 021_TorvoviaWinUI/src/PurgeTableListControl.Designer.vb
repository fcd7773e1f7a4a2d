<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class PurgeTableListControl
    Inherits BaseListControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer. Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colPurgeTableName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colPurgeTableTypeIDName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colPurgeTableTypeID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colSortOrder = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn
        Me.LblCmbPurgeTableTypeIDCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbPurgeTableTypeID = New DevExpress.XtraEditors.LookUpEdit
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
        CType(Me.CmbPurgeTableTypeID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCmbPurgeTableTypeIDCaption
        '
        Me.LblCmbPurgeTableTypeIDCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbPurgeTableTypeIDCaption.Name = "LblCmbPurgeTableTypeIDCaption"
        Me.LblCmbPurgeTableTypeIDCaption.Size = New System.Drawing.Size(42, 23)
        Me.LblCmbPurgeTableTypeIDCaption.TabIndex = 0
        Me.LblCmbPurgeTableTypeIDCaption.Text = "&Type"
        '
        'CmbPurgeTableTypeID
        '
        Me.CmbPurgeTableTypeID.Location = New System.Drawing.Point(146, 25)
        Me.CmbPurgeTableTypeID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbPurgeTableTypeID.Properties.NullText = ""
        Me.CmbPurgeTableTypeID.Name = "CmbPurgeTableTypeID"
        Me.CmbPurgeTableTypeID.Size = New System.Drawing.Size(312, 21)
        Me.CmbPurgeTableTypeID.TabIndex = 1
        Me.CmbPurgeTableTypeID.Text = ""
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(474, 4)
        '
        'riDateEditNoNull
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
        Me.GroupControlFilters.Controls.Add(Me.LblCmbPurgeTableTypeIDCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbPurgeTableTypeID)
        Me.GroupControlFilters.Size = New System.Drawing.Size(571, 51)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbPurgeTableTypeIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbPurgeTableTypeID, 0)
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
        'colPurgeTableName
        '
        Me.colPurgeTableName.Caption = "Name"
        Me.colPurgeTableName.FieldName = "Name"
        Me.colPurgeTableName.Name = "colPurgeTableName"
        Me.colPurgeTableName.VisibleIndex = 0
        Me.colPurgeTableName.Width = 80
        Me.colPurgeTableName.OptionsColumn.AllowEdit = False
        '
        'colPurgeTableTypeIDName
        '
        Me.colPurgeTableTypeIDName.Caption = "Type"
        Me.colPurgeTableTypeIDName.FieldName = "PurgeTableTypeID"
        Me.colPurgeTableTypeIDName.Name = "colPurgeTableTypeIDName"
        Me.colPurgeTableTypeIDName.VisibleIndex = -1
        Me.colPurgeTableTypeIDName.Width = 500
        Me.colPurgeTableTypeIDName.OptionsColumn.AllowEdit = False
        '
        'colPurgeTableTypeID
        '
        Me.colPurgeTableTypeID.Caption = "Type"
        Me.colPurgeTableTypeID.FieldName = "Type"
        Me.colPurgeTableTypeID.Name = "colPurgeTableTypeID"
        Me.colPurgeTableTypeID.VisibleIndex = 1
        Me.colPurgeTableTypeID.Width = 500
        Me.colPurgeTableTypeID.OptionsColumn.AllowEdit = False
        '
        'colSortOrder
        '
        Me.colSortOrder.Caption = "Sort Order"
        Me.colSortOrder.FieldName = "Sort Order"
        Me.colSortOrder.Name = "colSortOrder"
        Me.colSortOrder.VisibleIndex = 2
        Me.colSortOrder.Width = 500
        Me.colSortOrder.OptionsColumn.AllowEdit = False
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.VisibleIndex = 3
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
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colPurgeTableName, Me.colPurgeTableTypeIDName, Me.colPurgeTableTypeID, Me.colSortOrder, Me.colDeletedDate, Me.colConcurTimeStamp})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'PurgeTableListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "PurgeTableListControl"
        Me.Size = New System.Drawing.Size(571, 403)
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
        CType(Me.CmbPurgeTableTypeID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPurgeTableName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPurgeTableTypeIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPurgeTableTypeID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSortOrder As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbPurgeTableTypeIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbPurgeTableTypeID As DevExpress.XtraEditors.LookUpEdit

End Class
