<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class StatisticListControl
    Inherits Torvovia.WinUI.BaseListControl

    'Control overrides dispose to clean up the component list.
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
        Me.colTitle = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVersion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatisticType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colQuery = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDrillDownStatisticIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDrillDownStatisticId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbDrillDownStatisticIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbDrillDownStatisticId = New DevExpress.XtraEditors.LookUpEdit()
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
        CType(Me.CmbDrillDownStatisticId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(751, 25)
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.Controls.Add(Me.CmbDrillDownStatisticId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbDrillDownStatisticIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(751, 51)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 375)
        Me.GroupControlBottom.Size = New System.Drawing.Size(751, 28)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(544, 24)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(546, 2)
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.FieldName = "ID"
        Me.colID.Name = "colID"
        Me.colID.OptionsColumn.ReadOnly = True
        '
        'colTitle
        '
        Me.colTitle.Caption = "Title"
        Me.colTitle.FieldName = "Title"
        Me.colTitle.Name = "colTitle"
        Me.colTitle.OptionsColumn.AllowEdit = False
        Me.colTitle.Visible = True
        Me.colTitle.VisibleIndex = 0
        Me.colTitle.Width = 80
        '
        'colDescription
        '
        Me.colDescription.Caption = "Description"
        Me.colDescription.FieldName = "Description"
        Me.colDescription.Name = "colDescription"
        Me.colDescription.OptionsColumn.AllowEdit = False
        Me.colDescription.Visible = True
        Me.colDescription.VisibleIndex = 1
        Me.colDescription.Width = 80
        '
        'colVersion
        '
        Me.colVersion.Caption = "Version"
        Me.colVersion.FieldName = "Version"
        Me.colVersion.Name = "colVersion"
        Me.colVersion.OptionsColumn.AllowEdit = False
        Me.colVersion.Visible = True
        Me.colVersion.VisibleIndex = 2
        Me.colVersion.Width = 80
        '
        'colStatisticType
        '
        Me.colStatisticType.Caption = "Type"
        Me.colStatisticType.FieldName = "Type"
        Me.colStatisticType.Name = "colStatisticType"
        Me.colStatisticType.OptionsColumn.AllowEdit = False
        Me.colStatisticType.Visible = True
        Me.colStatisticType.VisibleIndex = 3
        Me.colStatisticType.Width = 80
        '
        'colQuery
        '
        Me.colQuery.Caption = "Query"
        Me.colQuery.FieldName = "Query"
        Me.colQuery.Name = "colQuery"
        Me.colQuery.OptionsColumn.AllowEdit = False
        Me.colQuery.Visible = True
        Me.colQuery.VisibleIndex = 4
        Me.colQuery.Width = 80
        '
        'colDrillDownStatisticIdName
        '
        Me.colDrillDownStatisticIdName.Caption = "Drill Down"
        Me.colDrillDownStatisticIdName.FieldName = "StatisticId"
        Me.colDrillDownStatisticIdName.Name = "colDrillDownStatisticIdName"
        Me.colDrillDownStatisticIdName.OptionsColumn.AllowEdit = False
        Me.colDrillDownStatisticIdName.Width = 1000
        '
        'colDrillDownStatisticId
        '
        Me.colDrillDownStatisticId.Caption = "Drill Down"
        Me.colDrillDownStatisticId.FieldName = "Drill Down"
        Me.colDrillDownStatisticId.Name = "colDrillDownStatisticId"
        Me.colDrillDownStatisticId.OptionsColumn.AllowEdit = False
        Me.colDrillDownStatisticId.Visible = True
        Me.colDrillDownStatisticId.VisibleIndex = 5
        Me.colDrillDownStatisticId.Width = 1000
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 1000
        '
        'LblCmbDrillDownStatisticIdCaption
        '
        Me.LblCmbDrillDownStatisticIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbDrillDownStatisticIdCaption.Name = "LblCmbDrillDownStatisticIdCaption"
        Me.LblCmbDrillDownStatisticIdCaption.Size = New System.Drawing.Size(47, 13)
        Me.LblCmbDrillDownStatisticIdCaption.TabIndex = 0
        Me.LblCmbDrillDownStatisticIdCaption.Text = "&Drill Down"
        '
        'CmbDrillDownStatisticId
        '
        Me.CmbDrillDownStatisticId.Location = New System.Drawing.Point(146, 25)
        Me.CmbDrillDownStatisticId.Name = "CmbDrillDownStatisticId"
        Me.CmbDrillDownStatisticId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbDrillDownStatisticId.Properties.NullText = ""
        Me.CmbDrillDownStatisticId.Size = New System.Drawing.Size(492, 20)
        Me.CmbDrillDownStatisticId.TabIndex = 1
        '
        'StatisticListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "StatisticListControl"
        Me.Size = New System.Drawing.Size(751, 403)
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
        CType(Me.CmbDrillDownStatisticId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTitle As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colVersion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatisticType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colQuery As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDrillDownStatisticIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDrillDownStatisticId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbDrillDownStatisticIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbDrillDownStatisticId As DevExpress.XtraEditors.LookUpEdit

End Class
