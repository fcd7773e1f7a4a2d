<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectSecurityListControl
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
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ObjectSecurityListControl))
        Me.colObjectSecurityId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObjectSecurityName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAssemblyName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colParentName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colParentTypeName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colChildName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colChildTypeName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colKeyName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colInheritingName = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlFilters.SuspendLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'riDateEditNoNull.CalendarTimeProperties
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = CType(resources.GetObject("btnEdit.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnPrint
        '
        Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        '
        'btnPreview
        '
        Me.btnPreview.ImageOptions.Image = CType(resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = CType(resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Size = New System.Drawing.Size(486, 25)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(388, 3)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 338)
        Me.GroupControlBottom.Size = New System.Drawing.Size(486, 39)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(268, 35)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(270, 2)
        Me.GroupControlPrintOrExport.Size = New System.Drawing.Size(214, 35)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        '
        'colObjectSecurityId
        '
        Me.colObjectSecurityId.Caption = "Id"
        Me.colObjectSecurityId.FieldName = "Id"
        Me.colObjectSecurityId.Name = "colObjectSecurityId"
        Me.colObjectSecurityId.OptionsColumn.ReadOnly = True
        '
        'colObjectSecurityName
        '
        Me.colObjectSecurityName.Caption = "Name"
        Me.colObjectSecurityName.FieldName = "Name"
        Me.colObjectSecurityName.Name = "colObjectSecurityName"
        Me.colObjectSecurityName.OptionsColumn.AllowEdit = False
        Me.colObjectSecurityName.Visible = True
        Me.colObjectSecurityName.VisibleIndex = 0
        Me.colObjectSecurityName.Width = 80
        '
        'colAssemblyName
        '
        Me.colAssemblyName.Caption = "Assembly Name"
        Me.colAssemblyName.FieldName = "Assembly Name"
        Me.colAssemblyName.Name = "colAssemblyName"
        Me.colAssemblyName.OptionsColumn.AllowEdit = False
        Me.colAssemblyName.Visible = True
        Me.colAssemblyName.VisibleIndex = 1
        Me.colAssemblyName.Width = 80
        '
        'colParentName
        '
        Me.colParentName.Caption = "Parent Name"
        Me.colParentName.FieldName = "Parent Name"
        Me.colParentName.Name = "colParentName"
        Me.colParentName.OptionsColumn.AllowEdit = False
        Me.colParentName.Visible = True
        Me.colParentName.VisibleIndex = 2
        Me.colParentName.Width = 80
        '
        'colParentTypeName
        '
        Me.colParentTypeName.Caption = "Parent Type Name"
        Me.colParentTypeName.FieldName = "Parent Type Name"
        Me.colParentTypeName.Name = "colParentTypeName"
        Me.colParentTypeName.OptionsColumn.AllowEdit = False
        Me.colParentTypeName.Visible = True
        Me.colParentTypeName.VisibleIndex = 3
        Me.colParentTypeName.Width = 80
        '
        'colChildName
        '
        Me.colChildName.Caption = "Child Name"
        Me.colChildName.FieldName = "Child Name"
        Me.colChildName.Name = "colChildName"
        Me.colChildName.OptionsColumn.AllowEdit = False
        Me.colChildName.Visible = True
        Me.colChildName.VisibleIndex = 4
        Me.colChildName.Width = 80
        '
        'colChildTypeName
        '
        Me.colChildTypeName.Caption = "Child Type Name"
        Me.colChildTypeName.FieldName = "Child Type Name"
        Me.colChildTypeName.Name = "colChildTypeName"
        Me.colChildTypeName.OptionsColumn.AllowEdit = False
        Me.colChildTypeName.Visible = True
        Me.colChildTypeName.VisibleIndex = 5
        Me.colChildTypeName.Width = 80
        '
        'colKeyName
        '
        Me.colKeyName.Caption = "Key Name"
        Me.colKeyName.FieldName = "Key Name"
        Me.colKeyName.Name = "colKeyName"
        Me.colKeyName.OptionsColumn.AllowEdit = False
        Me.colKeyName.Visible = True
        Me.colKeyName.VisibleIndex = 6
        Me.colKeyName.Width = 80
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 80
        '
        'colInheritingName
        '
        Me.colInheritingName.Caption = "Inheriting Name"
        Me.colInheritingName.FieldName = "Inheriting Name"
        Me.colInheritingName.Name = "colInheritingName"
        Me.colInheritingName.OptionsColumn.AllowEdit = False
        Me.colInheritingName.Visible = True
        Me.colInheritingName.VisibleIndex = 7
        Me.colInheritingName.Width = 80
        '
        'ObjectSecurityListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "ObjectSecurityListControl"
        Me.Size = New System.Drawing.Size(486, 377)
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingGroup.ResumeLayout(False)
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents colObjectSecurityId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObjectSecurityName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAssemblyName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colParentName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colParentTypeName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colChildName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colChildTypeName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colKeyName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInheritingName As DevExpress.XtraGrid.Columns.GridColumn

End Class
