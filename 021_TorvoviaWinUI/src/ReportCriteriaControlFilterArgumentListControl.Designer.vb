#Region " Namespaces "
#End Region ' Namespaces

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class ReportCriteriaControlFilterArgumentListControl
    Inherits BaseListControl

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
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colReportCriteriaControlIDName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colReportCriteriaControlID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserIDName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserGroupIDName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colAppUserGroupID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colCriteriaName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colCriteriaDescription = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colDateLastModified = New DevExpress.XtraGrid.Columns.GridColumn
        Me.LblCmbReportCriteriaControlIDCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbReportCriteriaControlID = New DevExpress.XtraEditors.LookUpEdit
        Me.LblCmbAppUserIDCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbAppUserID = New DevExpress.XtraEditors.LookUpEdit
        Me.LblCmbAppUserGroupIDCaption = New DevExpress.XtraEditors.LabelControl
        Me.CmbAppUserGroupID = New DevExpress.XtraEditors.LookUpEdit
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
        CType(Me.CmbReportCriteriaControlID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserGroupID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCmbReportCriteriaControlIDCaption
        '
        Me.LblCmbReportCriteriaControlIDCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbReportCriteriaControlIDCaption.Name = "LblCmbReportCriteriaControlIDCaption"
        Me.LblCmbReportCriteriaControlIDCaption.Size = New System.Drawing.Size(54, 23)
        Me.LblCmbReportCriteriaControlIDCaption.TabIndex = 0
        Me.LblCmbReportCriteriaControlIDCaption.Text = "&Report"
        '
        'CmbReportCriteriaControlID
        '
        Me.CmbReportCriteriaControlID.Location = New System.Drawing.Point(152, 25)
        Me.CmbReportCriteriaControlID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbReportCriteriaControlID.Properties.NullText = ""
        Me.CmbReportCriteriaControlID.Name = "CmbReportCriteriaControlID"
        Me.CmbReportCriteriaControlID.Size = New System.Drawing.Size(492, 21)
        Me.CmbReportCriteriaControlID.TabIndex = 1
        Me.CmbReportCriteriaControlID.Text = ""
        '
        'LblCmbAppUserIDCaption
        '
        Me.LblCmbAppUserIDCaption.Location = New System.Drawing.Point(16, 51)
        Me.LblCmbAppUserIDCaption.Name = "LblCmbAppUserIDCaption"
        Me.LblCmbAppUserIDCaption.Size = New System.Drawing.Size(42, 23)
        Me.LblCmbAppUserIDCaption.TabIndex = 2
        Me.LblCmbAppUserIDCaption.Text = "&User"
        '
        'CmbAppUserID
        '
        Me.CmbAppUserID.Location = New System.Drawing.Point(152, 51)
        Me.CmbAppUserID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserID.Properties.NullText = ""
        Me.CmbAppUserID.Name = "CmbAppUserID"
        Me.CmbAppUserID.Size = New System.Drawing.Size(492, 21)
        Me.CmbAppUserID.TabIndex = 3
        Me.CmbAppUserID.Text = ""
        '
        'LblCmbAppUserGroupIDCaption
        '
        Me.LblCmbAppUserGroupIDCaption.Location = New System.Drawing.Point(16, 77)
        Me.LblCmbAppUserGroupIDCaption.Name = "LblCmbAppUserGroupIDCaption"
        Me.LblCmbAppUserGroupIDCaption.Size = New System.Drawing.Size(78, 23)
        Me.LblCmbAppUserGroupIDCaption.TabIndex = 4
        Me.LblCmbAppUserGroupIDCaption.Text = "U&ser Group"
        '
        'CmbAppUserGroupID
        '
        Me.CmbAppUserGroupID.Location = New System.Drawing.Point(152, 77)
        Me.CmbAppUserGroupID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserGroupID.Properties.NullText = ""
        Me.CmbAppUserGroupID.Name = "CmbAppUserGroupID"
        Me.CmbAppUserGroupID.Size = New System.Drawing.Size(312, 21)
        Me.CmbAppUserGroupID.TabIndex = 5
        Me.CmbAppUserGroupID.Text = ""
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(660, 4)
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
        Me.GroupControlFilters.Controls.Add(Me.LblCmbReportCriteriaControlIDCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbReportCriteriaControlID)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserIDCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserID)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserGroupIDCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbAppUserGroupID)
        Me.GroupControlFilters.Size = New System.Drawing.Size(757, 103)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbReportCriteriaControlIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbReportCriteriaControlID, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserID, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserGroupIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserGroupID, 0)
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
        'colReportCriteriaControlIDName
        '
        Me.colReportCriteriaControlIDName.Caption = "Report"
        Me.colReportCriteriaControlIDName.FieldName = "ReportCriteriaControlID"
        Me.colReportCriteriaControlIDName.Name = "colReportCriteriaControlIDName"
        Me.colReportCriteriaControlIDName.VisibleIndex = -1
        Me.colReportCriteriaControlIDName.Width = 1000
        Me.colReportCriteriaControlIDName.OptionsColumn.AllowEdit = False
        '
        'colReportCriteriaControlID
        '
        Me.colReportCriteriaControlID.Caption = "Report"
        Me.colReportCriteriaControlID.FieldName = "Report"
        Me.colReportCriteriaControlID.Name = "colReportCriteriaControlID"
        Me.colReportCriteriaControlID.VisibleIndex = 0
        Me.colReportCriteriaControlID.Width = 1000
        Me.colReportCriteriaControlID.OptionsColumn.AllowEdit = False
        '
        'colAppUserIDName
        '
        Me.colAppUserIDName.Caption = "User"
        Me.colAppUserIDName.FieldName = "AppUserId"
        Me.colAppUserIDName.Name = "colAppUserIDName"
        Me.colAppUserIDName.VisibleIndex = -1
        Me.colAppUserIDName.Width = 1000
        Me.colAppUserIDName.OptionsColumn.AllowEdit = False
        '
        'colAppUserID
        '
        Me.colAppUserID.Caption = "User"
        Me.colAppUserID.FieldName = "User"
        Me.colAppUserID.Name = "colAppUserID"
        Me.colAppUserID.VisibleIndex = 1
        Me.colAppUserID.Width = 1000
        Me.colAppUserID.OptionsColumn.AllowEdit = False
        '
        'colAppUserGroupIDName
        '
        Me.colAppUserGroupIDName.Caption = "User Group"
        Me.colAppUserGroupIDName.FieldName = "AppUserGroupId"
        Me.colAppUserGroupIDName.Name = "colAppUserGroupIDName"
        Me.colAppUserGroupIDName.VisibleIndex = -1
        Me.colAppUserGroupIDName.Width = 500
        Me.colAppUserGroupIDName.OptionsColumn.AllowEdit = False
        '
        'colAppUserGroupID
        '
        Me.colAppUserGroupID.Caption = "User Group"
        Me.colAppUserGroupID.FieldName = "User Group"
        Me.colAppUserGroupID.Name = "colAppUserGroupID"
        Me.colAppUserGroupID.VisibleIndex = 2
        Me.colAppUserGroupID.Width = 500
        Me.colAppUserGroupID.OptionsColumn.AllowEdit = False
        '
        'colCriteriaName
        '
        Me.colCriteriaName.Caption = "Criteria Name"
        Me.colCriteriaName.FieldName = "Criteria Name"
        Me.colCriteriaName.Name = "colCriteriaName"
        Me.colCriteriaName.VisibleIndex = 3
        Me.colCriteriaName.Width = 500
        Me.colCriteriaName.OptionsColumn.AllowEdit = False
        '
        'colCriteriaDescription
        '
        Me.colCriteriaDescription.Caption = "Description"
        Me.colCriteriaDescription.FieldName = "Description"
        Me.colCriteriaDescription.Name = "colCriteriaDescription"
        Me.colCriteriaDescription.VisibleIndex = 4
        Me.colCriteriaDescription.Width = 500
        Me.colCriteriaDescription.OptionsColumn.AllowEdit = False
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.VisibleIndex = 5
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
        'colDateLastModified
        '
        Me.colDateLastModified.Caption = "Date Last Modified"
        Me.colDateLastModified.FieldName = "Date Last Modified"
        Me.colDateLastModified.Name = "colDateLastModified"
        Me.colDateLastModified.VisibleIndex = 6
        Me.colDateLastModified.Width = 500
        Me.colDateLastModified.OptionsColumn.AllowEdit = False
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colReportCriteriaControlIDName, Me.colReportCriteriaControlID, Me.colAppUserIDName, Me.colAppUserID, Me.colAppUserGroupIDName, Me.colAppUserGroupID, Me.colCriteriaName, Me.colCriteriaDescription, Me.colDeletedDate, Me.colConcurTimeStamp, Me.colDateLastModified})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'ReportCriteriaControlFilterArgumentListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "ReportCriteriaControlFilterArgumentListControl"
        Me.Size = New System.Drawing.Size(757, 455)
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
        CType(Me.CmbReportCriteriaControlID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserGroupID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReportCriteriaControlIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReportCriteriaControlID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserGroupIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAppUserGroupID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCriteriaName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCriteriaDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDateLastModified As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbReportCriteriaControlIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbReportCriteriaControlID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserGroupIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserGroupID As DevExpress.XtraEditors.LookUpEdit
End Class
