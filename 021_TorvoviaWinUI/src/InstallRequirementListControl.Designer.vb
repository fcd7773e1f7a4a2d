<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(True)> _
Partial Class InstallRequirementListControl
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
        Me.colInstallRequirementName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colInstallRequirementDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colInstallRequirementStep = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colInstallRequirementNavigation = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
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
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(389, 4)
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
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
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 343)
        Me.GroupControlBottom.Size = New System.Drawing.Size(486, 34)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(272, 34)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(272, 0)
        '
        'gridList
        '
        Me.gridList.EmbeddedNavigator.Buttons.Append.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.gridList.Location = New System.Drawing.Point(0, 25)
        Me.gridList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateEditNoNull})
        Me.gridList.Size = New System.Drawing.Size(486, 318)
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colInstallRequirementName, Me.colInstallRequirementDescription, Me.colInstallRequirementStep, Me.colInstallRequirementNavigation, Me.colDeletedDate, Me.colConcurTimeStamp})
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
        'colInstallRequirementName
        '
        Me.colInstallRequirementName.Caption = "Name"
        Me.colInstallRequirementName.FieldName = "Name"
        Me.colInstallRequirementName.Name = "colInstallRequirementName"
        Me.colInstallRequirementName.OptionsColumn.AllowEdit = False
        Me.colInstallRequirementName.Visible = True
        Me.colInstallRequirementName.VisibleIndex = 0
        Me.colInstallRequirementName.Width = 80
        '
        'colInstallRequirementDescription
        '
        Me.colInstallRequirementDescription.Caption = "Description"
        Me.colInstallRequirementDescription.FieldName = "Description"
        Me.colInstallRequirementDescription.Name = "colInstallRequirementDescription"
        Me.colInstallRequirementDescription.OptionsColumn.AllowEdit = False
        Me.colInstallRequirementDescription.Visible = True
        Me.colInstallRequirementDescription.VisibleIndex = 1
        Me.colInstallRequirementDescription.Width = 80
        '
        'colInstallRequirementStep
        '
        Me.colInstallRequirementStep.Caption = "Step"
        Me.colInstallRequirementStep.FieldName = "Step"
        Me.colInstallRequirementStep.Name = "colInstallRequirementStep"
        Me.colInstallRequirementStep.OptionsColumn.AllowEdit = False
        Me.colInstallRequirementStep.Visible = True
        Me.colInstallRequirementStep.VisibleIndex = 2
        Me.colInstallRequirementStep.Width = 80
        '
        'colInstallRequirementNavigation
        '
        Me.colInstallRequirementNavigation.Caption = "Navigation"
        Me.colInstallRequirementNavigation.FieldName = "Navigation"
        Me.colInstallRequirementNavigation.Name = "colInstallRequirementNavigation"
        Me.colInstallRequirementNavigation.OptionsColumn.AllowEdit = False
        Me.colInstallRequirementNavigation.Visible = True
        Me.colInstallRequirementNavigation.VisibleIndex = 3
        Me.colInstallRequirementNavigation.Width = 80
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.OptionsColumn.AllowEdit = False
        Me.colDeletedDate.Visible = True
        Me.colDeletedDate.VisibleIndex = 4
        Me.colDeletedDate.Width = 80
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 80
        '
        'InstallRequirementListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "InstallRequirementListControl"
        Me.Size = New System.Drawing.Size(486, 377)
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
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInstallRequirementName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInstallRequirementDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInstallRequirementStep As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInstallRequirementNavigation As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
End Class
