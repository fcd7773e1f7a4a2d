Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class ObjectSecurityMapListControl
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ObjectSecurityMapListControl))
        Me.colObjectSecurityMapId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObjectSecurityGroupIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObjectSecurityGroupId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObjectSecurityIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObjectSecurityId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPropertyName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbObjectSecurityGroupIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbObjectSecurityGroupId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblrsLookupCtlObjectSecurityIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.rsLookupCtlObjectSecurityId = New rsLookupControl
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
        CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rsLookupCtlObjectSecurityId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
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
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Controls.Add(Me.rsLookupCtlObjectSecurityId)
        Me.GroupControlFilters.Controls.Add(Me.LblrsLookupCtlObjectSecurityIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbObjectSecurityGroupId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbObjectSecurityGroupIdCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(751, 80)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbObjectSecurityGroupIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbObjectSecurityGroupId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblrsLookupCtlObjectSecurityIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.rsLookupCtlObjectSecurityId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(919, 4)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 389)
        Me.GroupControlBottom.Size = New System.Drawing.Size(751, 38)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(533, 34)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(535, 2)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        '
        'colObjectSecurityMapId
        '
        Me.colObjectSecurityMapId.Caption = "Id"
        Me.colObjectSecurityMapId.FieldName = "Id"
        Me.colObjectSecurityMapId.Name = "colObjectSecurityMapId"
        Me.colObjectSecurityMapId.OptionsColumn.ReadOnly = True
        '
        'colObjectSecurityGroupIdName
        '
        Me.colObjectSecurityGroupIdName.Caption = "Security Group"
        Me.colObjectSecurityGroupIdName.FieldName = "ObjectSecurityGroupId"
        Me.colObjectSecurityGroupIdName.Name = "colObjectSecurityGroupIdName"
        Me.colObjectSecurityGroupIdName.OptionsColumn.AllowEdit = False
        Me.colObjectSecurityGroupIdName.Width = 1000
        '
        'colObjectSecurityGroupId
        '
        Me.colObjectSecurityGroupId.Caption = "Security Group"
        Me.colObjectSecurityGroupId.FieldName = "Security Group"
        Me.colObjectSecurityGroupId.Name = "colObjectSecurityGroupId"
        Me.colObjectSecurityGroupId.OptionsColumn.AllowEdit = False
        Me.colObjectSecurityGroupId.Visible = True
        Me.colObjectSecurityGroupId.VisibleIndex = 0
        Me.colObjectSecurityGroupId.Width = 1000
        '
        'colObjectSecurityIdName
        '
        Me.colObjectSecurityIdName.Caption = "Security Item"
        Me.colObjectSecurityIdName.FieldName = "ObjectSecurityId"
        Me.colObjectSecurityIdName.Name = "colObjectSecurityIdName"
        Me.colObjectSecurityIdName.OptionsColumn.AllowEdit = False
        Me.colObjectSecurityIdName.Width = 2000
        '
        'colObjectSecurityId
        '
        Me.colObjectSecurityId.Caption = "Security Item"
        Me.colObjectSecurityId.FieldName = "Security Item"
        Me.colObjectSecurityId.Name = "colObjectSecurityId"
        Me.colObjectSecurityId.OptionsColumn.AllowEdit = False
        Me.colObjectSecurityId.Visible = True
        Me.colObjectSecurityId.VisibleIndex = 1
        Me.colObjectSecurityId.Width = 2000
        '
        'colPropertyName
        '
        Me.colPropertyName.Caption = "Property Name"
        Me.colPropertyName.FieldName = "Property Name"
        Me.colPropertyName.Name = "colPropertyName"
        Me.colPropertyName.OptionsColumn.AllowEdit = False
        Me.colPropertyName.Visible = True
        Me.colPropertyName.VisibleIndex = 2
        Me.colPropertyName.Width = 2000
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 2000
        '
        'LblCmbObjectSecurityGroupIdCaption
        '
        Me.LblCmbObjectSecurityGroupIdCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbObjectSecurityGroupIdCaption.Name = "LblCmbObjectSecurityGroupIdCaption"
        Me.LblCmbObjectSecurityGroupIdCaption.Size = New System.Drawing.Size(71, 13)
        Me.LblCmbObjectSecurityGroupIdCaption.TabIndex = 0
        Me.LblCmbObjectSecurityGroupIdCaption.Text = "&Security Group"
        '
        'CmbObjectSecurityGroupId
        '
        Me.CmbObjectSecurityGroupId.Location = New System.Drawing.Point(146, 25)
        Me.CmbObjectSecurityGroupId.Name = "CmbObjectSecurityGroupId"
        Me.CmbObjectSecurityGroupId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbObjectSecurityGroupId.Properties.NullText = ""
        Me.CmbObjectSecurityGroupId.Size = New System.Drawing.Size(492, 20)
        Me.CmbObjectSecurityGroupId.TabIndex = 1
        '
        'LblrsLookupCtlObjectSecurityIdCaption
        '
        Me.LblrsLookupCtlObjectSecurityIdCaption.Location = New System.Drawing.Point(0, 0)
        Me.LblrsLookupCtlObjectSecurityIdCaption.Name = "LblrsLookupCtlObjectSecurityIdCaption"
        Me.LblrsLookupCtlObjectSecurityIdCaption.Size = New System.Drawing.Size(0, 13)
        Me.LblrsLookupCtlObjectSecurityIdCaption.TabIndex = 2
        '
        'rsLookupCtlObjectSecurityId
        '
        Me.rsLookupCtlObjectSecurityId.AllowClear = False
        Me.rsLookupCtlObjectSecurityId.AllowFind = False
        Me.rsLookupCtlObjectSecurityId.AutoShowCompleteList = False
        Me.rsLookupCtlObjectSecurityId.BlankIfZero = True
        Me.rsLookupCtlObjectSecurityId.CaptionText = "S&ecurity Item"
        Me.rsLookupCtlObjectSecurityId.CaptionWidth = 67
        Me.rsLookupCtlObjectSecurityId.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.rsLookupCtlObjectSecurityId.ConnectionString = Nothing
        Me.rsLookupCtlObjectSecurityId.DisplayMember = ""
        Me.rsLookupCtlObjectSecurityId.DisplayText = ""
        Me.rsLookupCtlObjectSecurityId.FindMember = ""
        Me.rsLookupCtlObjectSecurityId.FindWidth = 0
        Me.rsLookupCtlObjectSecurityId.LeftPadding = 0
        Me.rsLookupCtlObjectSecurityId.Location = New System.Drawing.Point(16, 51)
        Me.rsLookupCtlObjectSecurityId.Margin = New System.Windows.Forms.Padding(0)
        Me.rsLookupCtlObjectSecurityId.Name = "rsLookupCtlObjectSecurityId"
        Me.rsLookupCtlObjectSecurityId.ShowCaption = False
        Me.rsLookupCtlObjectSecurityId.Size = New System.Drawing.Size(504, 23)
        Me.rsLookupCtlObjectSecurityId.TabIndex = 2
        Me.rsLookupCtlObjectSecurityId.TableName = ""
        Me.rsLookupCtlObjectSecurityId.ValueMember = ""
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        '
        'ObjectSecurityMapListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = GridLayoutPeserveOption.Off
        Me.Mode = Application.ListFormMode.Normal
        Me.Name = "ObjectSecurityMapListControl"
        Me.Size = New System.Drawing.Size(751, 427)
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        Me.GroupControlFilters.PerformLayout()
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
        CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rsLookupCtlObjectSecurityId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents colObjectSecurityMapId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObjectSecurityGroupIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObjectSecurityGroupId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObjectSecurityIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObjectSecurityId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPropertyName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbObjectSecurityGroupIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbObjectSecurityGroupId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblrsLookupCtlObjectSecurityIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rsLookupCtlObjectSecurityId As rsLookupControl
End Class
