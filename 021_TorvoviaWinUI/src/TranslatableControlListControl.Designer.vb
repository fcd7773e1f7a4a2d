<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class TranslatableControlListControl
    Inherits BaseListControl

    'Control overrides dispose to clean up the component list.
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
        Me.colControlType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colChildControlsProperty = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTextProperty = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colEnabledProperty = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVisibleProperty = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colKeyValueMember = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colNameProperty = New DevExpress.XtraGrid.Columns.GridColumn()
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
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(389, 4)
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
        Me.GroupControlFilters.Size = New System.Drawing.Size(486, 25)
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
        'colControlType
        '
        Me.colControlType.Caption = "Control Type"
        Me.colControlType.FieldName = "Control Type"
        Me.colControlType.Name = "colControlType"
        Me.colControlType.VisibleIndex = 0
        Me.colControlType.Width = 80
        Me.colControlType.OptionsColumn.AllowEdit = False
        '
        'colChildControlsProperty
        '
        Me.colChildControlsProperty.Caption = "Child Controls Property"
        Me.colChildControlsProperty.FieldName = "Child Controls Property"
        Me.colChildControlsProperty.Name = "colChildControlsProperty"
        Me.colChildControlsProperty.VisibleIndex = 1
        Me.colChildControlsProperty.Width = 80
        Me.colChildControlsProperty.OptionsColumn.AllowEdit = False
        '
        'colTextProperty
        '
        Me.colTextProperty.Caption = "Text Property"
        Me.colTextProperty.FieldName = "Text Property"
        Me.colTextProperty.Name = "colTextProperty"
        Me.colTextProperty.VisibleIndex = 2
        Me.colTextProperty.Width = 80
        Me.colTextProperty.OptionsColumn.AllowEdit = False
        '
        'colEnabledProperty
        '
        Me.colEnabledProperty.Caption = "Enabled Property"
        Me.colEnabledProperty.FieldName = "Enabled Property"
        Me.colEnabledProperty.Name = "colEnabledProperty"
        Me.colEnabledProperty.VisibleIndex = 3
        Me.colEnabledProperty.Width = 80
        Me.colEnabledProperty.OptionsColumn.AllowEdit = False
        '
        'colVisibleProperty
        '
        Me.colVisibleProperty.Caption = "Visible Property"
        Me.colVisibleProperty.FieldName = "Visible Property"
        Me.colVisibleProperty.Name = "colVisibleProperty"
        Me.colVisibleProperty.VisibleIndex = 4
        Me.colVisibleProperty.Width = 80
        Me.colVisibleProperty.OptionsColumn.AllowEdit = False
        '
        'colKeyValueMember
        '
        Me.colKeyValueMember.Caption = "Key Value Member"
        Me.colKeyValueMember.FieldName = "Key Value Member"
        Me.colKeyValueMember.Name = "colKeyValueMember"
        Me.colKeyValueMember.VisibleIndex = 5
        Me.colKeyValueMember.Width = 80
        Me.colKeyValueMember.OptionsColumn.AllowEdit = False
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.VisibleIndex = -1
        Me.colConcurTimeStamp.Width = 80
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        '
        'colNameProperty
        '
        Me.colNameProperty.Caption = "Name Property"
        Me.colNameProperty.FieldName = "Name Property"
        Me.colNameProperty.Name = "colNameProperty"
        Me.colNameProperty.VisibleIndex = 6
        Me.colNameProperty.Width = 80
        Me.colNameProperty.OptionsColumn.AllowEdit = False
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colControlType, Me.colChildControlsProperty, Me.colTextProperty, Me.colEnabledProperty, Me.colVisibleProperty, Me.colKeyValueMember, Me.colConcurTimeStamp, Me.colNameProperty})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'TranslatableControlListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "TranslatableControlListControl"
        Me.Size = New System.Drawing.Size(486, 377)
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
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colControlType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colChildControlsProperty As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTextProperty As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEnabledProperty As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colVisibleProperty As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colKeyValueMember As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colNameProperty As DevExpress.XtraGrid.Columns.GridColumn

End Class
