Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Public Class StatisticBaseFilterListControl
    Inherits BaseListControl

    'Form overrides dispose to clean up the component list.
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
        Me.colFullTableName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFieldName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFilterSQLDataTypeIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFilterSQLDataTypeId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colUserCanSpecify = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLookUpTableName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLookUpValueFieldName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLookUpDisplayFieldName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbStatisticIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbStatisticId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbFilterSQLDataTypeIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbFilterSQLDataTypeId = New DevExpress.XtraEditors.LookUpEdit()
        Me.ChkUserCanSpecify = New DevExpress.XtraEditors.CheckEdit()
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
        CType(Me.CmbFilterSQLDataTypeId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkUserCanSpecify.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCmbStatisticIdCaption
        '
        Me.LblCmbStatisticIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbStatisticIdCaption.Name = "LblCmbStatisticIdCaption"
        Me.LblCmbStatisticIdCaption.Size = New System.Drawing.Size(143, 23)
        Me.LblCmbStatisticIdCaption.TabIndex = 0
        Me.LblCmbStatisticIdCaption.Text = "&Statistic"
        '
        'CmbStatisticId
        '
        Me.CmbStatisticId.Location = New System.Drawing.Point(175, 25)
        Me.CmbStatisticId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbStatisticId.Properties.NullText = ""
        Me.CmbStatisticId.Name = "CmbStatisticId"
        Me.CmbStatisticId.Size = New System.Drawing.Size(530, 21)
        Me.CmbStatisticId.TabIndex = 1
        Me.CmbStatisticId.Text = ""
        '
        'LblCmbFilterSQLDataTypeIdCaption
        '
        Me.LblCmbFilterSQLDataTypeIdCaption.Location = New System.Drawing.Point(16, 51)
        Me.LblCmbFilterSQLDataTypeIdCaption.Name = "LblCmbFilterSQLDataTypeIdCaption"
        Me.LblCmbFilterSQLDataTypeIdCaption.Size = New System.Drawing.Size(143, 23)
        Me.LblCmbFilterSQLDataTypeIdCaption.TabIndex = 2
        Me.LblCmbFilterSQLDataTypeIdCaption.Text = "&Filter SQLData Type"
        '
        'CmbFilterSQLDataTypeId
        '
        Me.CmbFilterSQLDataTypeId.Location = New System.Drawing.Point(175, 51)
        Me.CmbFilterSQLDataTypeId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbFilterSQLDataTypeId.Properties.NullText = ""
        Me.CmbFilterSQLDataTypeId.Name = "CmbFilterSQLDataTypeId"
        Me.CmbFilterSQLDataTypeId.Size = New System.Drawing.Size(333, 21)
        Me.CmbFilterSQLDataTypeId.TabIndex = 3
        Me.CmbFilterSQLDataTypeId.Text = ""
        '
        'ChkUserCanSpecify
        '
        Me.ChkUserCanSpecify.Location = New System.Drawing.Point(16, 77)
        Me.ChkUserCanSpecify.Name = "ChkUserCanSpecify"
        Me.ChkUserCanSpecify.Size = New System.Drawing.Size(106, 24)
        Me.ChkUserCanSpecify.TabIndex = 4
        Me.ChkUserCanSpecify.Text = "User Can Specify"
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(389, 4)
        '
        'riDateEditNoNull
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
        Me.GroupControlFilters.Controls.Add(Me.LblCmbFilterSQLDataTypeIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbFilterSQLDataTypeId)
        Me.GroupControlFilters.Controls.Add(Me.ChkUserCanSpecify)
        Me.GroupControlFilters.Size = New System.Drawing.Size(486, 102)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbStatisticIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbStatisticId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbFilterSQLDataTypeIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbFilterSQLDataTypeId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.ChkUserCanSpecify, 0)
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
        'colFullTableName
        '
        Me.colFullTableName.Caption = "Table Name"
        Me.colFullTableName.FieldName = "Table Name"
        Me.colFullTableName.Name = "colFullTableName"
        Me.colFullTableName.VisibleIndex = 1
        Me.colFullTableName.Width = 1000
        Me.colFullTableName.OptionsColumn.AllowEdit = False
        '
        'colFieldName
        '
        Me.colFieldName.Caption = "Field Name"
        Me.colFieldName.FieldName = "Field Name"
        Me.colFieldName.Name = "colFieldName"
        Me.colFieldName.VisibleIndex = 2
        Me.colFieldName.Width = 1000
        Me.colFieldName.OptionsColumn.AllowEdit = False
        '
        'colDescription
        '
        Me.colDescription.Caption = "Description"
        Me.colDescription.FieldName = "Description"
        Me.colDescription.Name = "colDescription"
        Me.colDescription.VisibleIndex = 3
        Me.colDescription.Width = 1000
        Me.colDescription.OptionsColumn.AllowEdit = False
        '
        'colFilterSQLDataTypeIdName
        '
        Me.colFilterSQLDataTypeIdName.Caption = "Filter SQLData Type"
        Me.colFilterSQLDataTypeIdName.FieldName = "FilterSQLDataTypeId"
        Me.colFilterSQLDataTypeIdName.Name = "colFilterSQLDataTypeIdName"
        Me.colFilterSQLDataTypeIdName.VisibleIndex = -1
        Me.colFilterSQLDataTypeIdName.Width = 500
        Me.colFilterSQLDataTypeIdName.OptionsColumn.AllowEdit = False
        '
        'colFilterSQLDataTypeId
        '
        Me.colFilterSQLDataTypeId.Caption = "Filter SQLData Type"
        Me.colFilterSQLDataTypeId.FieldName = "Filter SQLData Type"
        Me.colFilterSQLDataTypeId.Name = "colFilterSQLDataTypeId"
        Me.colFilterSQLDataTypeId.VisibleIndex = 4
        Me.colFilterSQLDataTypeId.Width = 500
        Me.colFilterSQLDataTypeId.OptionsColumn.AllowEdit = False
        '
        'colUserCanSpecify
        '
        Me.colUserCanSpecify.Caption = "User Can Specify"
        Me.colUserCanSpecify.FieldName = "User Can Specify"
        Me.colUserCanSpecify.Name = "colUserCanSpecify"
        Me.colUserCanSpecify.VisibleIndex = 5
        Me.colUserCanSpecify.Width = 500
        Me.colUserCanSpecify.OptionsColumn.AllowEdit = False
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.VisibleIndex = 6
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
        'colLookUpTableName
        '
        Me.colLookUpTableName.Caption = "Look Up Table Name"
        Me.colLookUpTableName.FieldName = "Look Up Table Name"
        Me.colLookUpTableName.Name = "colLookUpTableName"
        Me.colLookUpTableName.VisibleIndex = 7
        Me.colLookUpTableName.Width = 500
        Me.colLookUpTableName.OptionsColumn.AllowEdit = False
        '
        'colLookUpValueFieldName
        '
        Me.colLookUpValueFieldName.Caption = "Look Up Value Field Name"
        Me.colLookUpValueFieldName.FieldName = "Look Up Value Field Name"
        Me.colLookUpValueFieldName.Name = "colLookUpValueFieldName"
        Me.colLookUpValueFieldName.VisibleIndex = 8
        Me.colLookUpValueFieldName.Width = 500
        Me.colLookUpValueFieldName.OptionsColumn.AllowEdit = False
        '
        'colLookUpDisplayFieldName
        '
        Me.colLookUpDisplayFieldName.Caption = "Look Up Display Field Name"
        Me.colLookUpDisplayFieldName.FieldName = "Look Up Display Field Name"
        Me.colLookUpDisplayFieldName.Name = "colLookUpDisplayFieldName"
        Me.colLookUpDisplayFieldName.VisibleIndex = 9
        Me.colLookUpDisplayFieldName.Width = 500
        Me.colLookUpDisplayFieldName.OptionsColumn.AllowEdit = False
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colStatisticIdName, Me.colStatisticId, Me.colFullTableName, Me.colFieldName, Me.colDescription, Me.colFilterSQLDataTypeIdName, Me.colFilterSQLDataTypeId, Me.colUserCanSpecify, Me.colDeletedDate, Me.colConcurTimeStamp, Me.colLookUpTableName, Me.colLookUpValueFieldName, Me.colLookUpDisplayFieldName})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'StatisticBaseFilterListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "StatisticBaseFilterListControl"
        Me.Size = New System.Drawing.Size(486, 454)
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
        CType(Me.CmbFilterSQLDataTypeId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkUserCanSpecify.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents colID As GridColumn
    Friend WithEvents colStatisticIdName As GridColumn
    Friend WithEvents colStatisticId As GridColumn
    Friend WithEvents colFullTableName As GridColumn
    Friend WithEvents colFieldName As GridColumn
    Friend WithEvents colDescription As GridColumn
    Friend WithEvents colFilterSQLDataTypeIdName As GridColumn
    Friend WithEvents colFilterSQLDataTypeId As GridColumn
    Friend WithEvents colUserCanSpecify As GridColumn
    Friend WithEvents colDeletedDate As GridColumn
    Friend WithEvents colConcurTimeStamp As GridColumn
    Friend WithEvents colLookUpTableName As GridColumn
    Friend WithEvents colLookUpValueFieldName As GridColumn
    Friend WithEvents colLookUpDisplayFieldName As GridColumn
    Friend WithEvents LblCmbStatisticIdCaption As LabelControl
    Friend WithEvents CmbStatisticId As LookUpEdit
    Friend WithEvents LblCmbFilterSQLDataTypeIdCaption As LabelControl
    Friend WithEvents CmbFilterSQLDataTypeId As LookUpEdit
    Friend WithEvents ChkUserCanSpecify As CheckEdit
End Class
