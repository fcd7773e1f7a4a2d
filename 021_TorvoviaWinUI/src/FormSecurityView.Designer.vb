<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSecurityView
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSecurityView))
        Me.PanelControlTop = New DevExpress.XtraEditors.PanelControl()
        Me.CheckEditApplyToForm = New DevExpress.XtraEditors.CheckEdit()
        Me.SimpleButtonClearForSelectedGroup = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonAddGroup = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.CmbObjectSecurityGroupId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControlTag = New DevExpress.XtraEditors.LabelControl()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecuritySetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecuritySetExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecuritySetImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrVwMain = New DevExpress.XtraTreeList.TreeList()
        Me.IDColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.NameColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumnDisabled = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumnHidden = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.components = New System.ComponentModel.Container()
        Me.ImageListTreeList = New System.Windows.Forms.ImageList(Me.components)
        Me.RepositoryItemCheckEditDisabled = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEditHidden = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemTextNoEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.PanelControlBottom = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonUserGroups = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonObjectSecurityGroups = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonObjectSecurityMap = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonObjectSecurityList = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PanelControlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlTop.SuspendLayout()
        CType(Me.CheckEditApplyToForm.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.TrVwMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEditDisabled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEditHidden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextNoEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelControlTop
        '
        Me.PanelControlTop.Controls.Add(Me.CheckEditApplyToForm)
        Me.PanelControlTop.Controls.Add(Me.SimpleButtonClearForSelectedGroup)
        Me.PanelControlTop.Controls.Add(Me.SimpleButtonAddGroup)
        Me.PanelControlTop.Controls.Add(Me.LabelControl1)
        Me.PanelControlTop.Controls.Add(Me.CmbObjectSecurityGroupId)
        Me.PanelControlTop.Controls.Add(Me.LabelControlTag)
        Me.PanelControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControlTop.Location = New System.Drawing.Point(0, 24)
        Me.PanelControlTop.Name = "PanelControlTop"
        Me.PanelControlTop.Size = New System.Drawing.Size(752, 63)
        Me.PanelControlTop.TabIndex = 1
        '
        'CheckEditApplyToForm
        '
        Me.CheckEditApplyToForm.Location = New System.Drawing.Point(433, 34)
        Me.CheckEditApplyToForm.Name = "CheckEditApplyToForm"
        Me.CheckEditApplyToForm.Properties.Caption = "Apply security to Form"
        Me.CheckEditApplyToForm.Size = New System.Drawing.Size(141, 19)
        Me.CheckEditApplyToForm.TabIndex = 7
        '
        'SimpleButtonClearForSelectedGroup
        '
        Me.SimpleButtonClearForSelectedGroup.Location = New System.Drawing.Point(514, 3)
        Me.SimpleButtonClearForSelectedGroup.Name = "SimpleButtonClearForSelectedGroup"
        Me.SimpleButtonClearForSelectedGroup.Size = New System.Drawing.Size(143, 23)
        Me.SimpleButtonClearForSelectedGroup.TabIndex = 6
        Me.SimpleButtonClearForSelectedGroup.Text = "Clear for Selected Group"
        '
        'SimpleButtonAddGroup
        '
        Me.SimpleButtonAddGroup.Location = New System.Drawing.Point(433, 3)
        Me.SimpleButtonAddGroup.Name = "SimpleButtonAddGroup"
        Me.SimpleButtonAddGroup.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonAddGroup.TabIndex = 5
        Me.SimpleButtonAddGroup.Text = "Add Group..."
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(13, 6)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(71, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Security Group"
        '
        'CmbObjectSecurityGroupId
        '
        Me.CmbObjectSecurityGroupId.Location = New System.Drawing.Point(93, 3)
        Me.CmbObjectSecurityGroupId.Name = "CmbObjectSecurityGroupId"
        Me.CmbObjectSecurityGroupId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbObjectSecurityGroupId.Properties.NullText = ""
        Me.CmbObjectSecurityGroupId.Size = New System.Drawing.Size(334, 20)
        Me.CmbObjectSecurityGroupId.TabIndex = 1
        '
        'LabelControlTag
        '
        Me.LabelControlTag.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControlTag.Location = New System.Drawing.Point(12, 29)
        Me.LabelControlTag.Name = "LabelControlTag"
        Me.LabelControlTag.Size = New System.Drawing.Size(415, 29)
        Me.LabelControlTag.TabIndex = 2
        Me.LabelControlTag.Text = "Selected Node Text"
        Me.LabelControlTag.UseMnemonic = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SecuritySetToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(752, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'SecuritySetToolStripMenuItem
        '
        Me.SecuritySetToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SecuritySetExportToolStripMenuItem, Me.SecuritySetImportToolStripMenuItem})
        Me.SecuritySetToolStripMenuItem.Name = "SecuritySetToolStripMenuItem"
        Me.SecuritySetToolStripMenuItem.Size = New System.Drawing.Size(80, 20)
        Me.SecuritySetToolStripMenuItem.Text = "Security Set"
        '
        'SecuritySetExportToolStripMenuItem
        '
        Me.SecuritySetExportToolStripMenuItem.Name = "SecuritySetExportToolStripMenuItem"
        Me.SecuritySetExportToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.SecuritySetExportToolStripMenuItem.Text = "Export"
        '
        'SecuritySetImportToolStripMenuItem
        '
        Me.SecuritySetImportToolStripMenuItem.Name = "SecuritySetImportToolStripMenuItem"
        Me.SecuritySetImportToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.SecuritySetImportToolStripMenuItem.Text = "Import"
        '
        'TrVwMain
        '
        Me.TrVwMain.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.IDColumn, Me.NameColumn, Me.TreeListColumnDisabled, Me.TreeListColumnHidden})
        Me.TrVwMain.ColumnsImageList = Me.ImageListTreeList
        Me.TrVwMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrVwMain.KeyFieldName = ""
        Me.TrVwMain.Location = New System.Drawing.Point(0, 87)
        Me.TrVwMain.Name = "TrVwMain"
        Me.TrVwMain.OptionsBehavior.EnableFiltering = True
        Me.TrVwMain.OptionsFilter.FilterMode = DevExpress.XtraTreeList.FilterMode.Smart
        Me.TrVwMain.OptionsFind.AllowFindPanel = True
        Me.TrVwMain.OptionsFind.AlwaysVisible = True
        Me.TrVwMain.OptionsView.AutoWidth = False
        Me.TrVwMain.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEditDisabled, Me.RepositoryItemCheckEditHidden, Me.RepositoryItemTextNoEdit})
        Me.TrVwMain.SelectImageList = Me.ImageListTreeList
        Me.TrVwMain.Size = New System.Drawing.Size(752, 416)
        Me.TrVwMain.TabIndex = 2
        '
        'IDColumn
        '
        Me.IDColumn.Caption = "TreeListColumn1"
        Me.IDColumn.FieldName = "IDColumn"
        Me.IDColumn.Name = "IDColumn"
        '
        'NameColumn
        '
        Me.NameColumn.Caption = "Name"
        Me.NameColumn.FieldName = "NameColumn"
        Me.NameColumn.MinWidth = 33
        Me.NameColumn.Name = "NameColumn"
        Me.NameColumn.OptionsColumn.AllowEdit = False
        Me.NameColumn.OptionsColumn.ReadOnly = True
        Me.NameColumn.Visible = True
        Me.NameColumn.VisibleIndex = 0
        Me.NameColumn.Width = 303
        '
        'TreeListColumnDisabled
        '
        Me.TreeListColumnDisabled.Caption = "Disabled"
        Me.TreeListColumnDisabled.FieldName = "Disabled"
        Me.TreeListColumnDisabled.Name = "TreeListColumnDisabled"
        Me.TreeListColumnDisabled.Visible = True
        Me.TreeListColumnDisabled.VisibleIndex = 1
        '
        'TreeListColumnHidden
        '
        Me.TreeListColumnHidden.Caption = "Hidden"
        Me.TreeListColumnHidden.FieldName = "Hidden"
        Me.TreeListColumnHidden.Name = "TreeListColumnHidden"
        Me.TreeListColumnHidden.Visible = True
        Me.TreeListColumnHidden.VisibleIndex = 2
        '
        'ImageListTreeList
        '
        Me.ImageListTreeList.ImageStream = CType(resources.GetObject("ImageListTreeList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTreeList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTreeList.Images.SetKeyName(0, "smlTreeListBlank.ico")
        Me.ImageListTreeList.Images.SetKeyName(1, "smlDisabled.ico")
        Me.ImageListTreeList.Images.SetKeyName(2, "smlHidden.ico")
        '
        'RepositoryItemCheckEditDisabled
        '
        Me.RepositoryItemCheckEditDisabled.AutoHeight = False
        Me.RepositoryItemCheckEditDisabled.Name = "RepositoryItemCheckEditDisabled"
        '
        'RepositoryItemCheckEditHidden
        '
        Me.RepositoryItemCheckEditHidden.AutoHeight = False
        Me.RepositoryItemCheckEditHidden.Name = "RepositoryItemCheckEditHidden"
        '
        'RepositoryItemTextNoEdit
        '
        Me.RepositoryItemTextNoEdit.AutoHeight = False
        Me.RepositoryItemTextNoEdit.Name = "RepositoryItemTextNoEdit"
        Me.RepositoryItemTextNoEdit.ReadOnly = True
        '
        'PanelControlBottom
        '
        Me.PanelControlBottom.Controls.Add(Me.SimpleButtonUserGroups)
        Me.PanelControlBottom.Controls.Add(Me.SimpleButtonObjectSecurityGroups)
        Me.PanelControlBottom.Controls.Add(Me.SimpleButtonObjectSecurityMap)
        Me.PanelControlBottom.Controls.Add(Me.SimpleButtonObjectSecurityList)
        Me.PanelControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControlBottom.Location = New System.Drawing.Point(0, 503)
        Me.PanelControlBottom.Name = "PanelControlBottom"
        Me.PanelControlBottom.Size = New System.Drawing.Size(752, 44)
        Me.PanelControlBottom.TabIndex = 3
        '
        'SimpleButtonUserGroups
        '
        Me.SimpleButtonUserGroups.Location = New System.Drawing.Point(390, 5)
        Me.SimpleButtonUserGroups.Name = "SimpleButtonUserGroups"
        Me.SimpleButtonUserGroups.Size = New System.Drawing.Size(120, 23)
        Me.SimpleButtonUserGroups.TabIndex = 3
        Me.SimpleButtonUserGroups.Text = "User Groups..."
        '
        'SimpleButtonObjectSecurityGroups
        '
        Me.SimpleButtonObjectSecurityGroups.Location = New System.Drawing.Point(264, 5)
        Me.SimpleButtonObjectSecurityGroups.Name = "SimpleButtonObjectSecurityGroups"
        Me.SimpleButtonObjectSecurityGroups.Size = New System.Drawing.Size(120, 23)
        Me.SimpleButtonObjectSecurityGroups.TabIndex = 2
        Me.SimpleButtonObjectSecurityGroups.Text = "Security Groups..."
        '
        'SimpleButtonObjectSecurityMap
        '
        Me.SimpleButtonObjectSecurityMap.Location = New System.Drawing.Point(138, 5)
        Me.SimpleButtonObjectSecurityMap.Name = "SimpleButtonObjectSecurityMap"
        Me.SimpleButtonObjectSecurityMap.Size = New System.Drawing.Size(120, 23)
        Me.SimpleButtonObjectSecurityMap.TabIndex = 1
        Me.SimpleButtonObjectSecurityMap.Text = "Mapping..."
        '
        'SimpleButtonObjectSecurityList
        '
        Me.SimpleButtonObjectSecurityList.Location = New System.Drawing.Point(12, 5)
        Me.SimpleButtonObjectSecurityList.Name = "SimpleButtonObjectSecurityList"
        Me.SimpleButtonObjectSecurityList.Size = New System.Drawing.Size(120, 23)
        Me.SimpleButtonObjectSecurityList.TabIndex = 0
        Me.SimpleButtonObjectSecurityList.Text = "Item List..."
        '
        'FormSecurityView
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(752, 547)
        Me.Controls.Add(Me.TrVwMain)
        Me.Controls.Add(Me.PanelControlBottom)
        Me.Controls.Add(Me.PanelControlTop)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormSecurityView"
        Me.Text = "Form Security View"
        CType(Me.PanelControlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlTop.ResumeLayout(False)
        Me.PanelControlTop.PerformLayout()
        CType(Me.CheckEditApplyToForm.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.TrVwMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEditDisabled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEditHidden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextNoEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelControlTop As DevExpress.XtraEditors.PanelControl
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecuritySetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecuritySetExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecuritySetImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelControlTag As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TrVwMain As DevExpress.XtraTreeList.TreeList
    Friend WithEvents PanelControlBottom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents NameColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents SimpleButtonObjectSecurityList As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonObjectSecurityMap As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonObjectSecurityGroups As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonUserGroups As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents IDColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents CmbObjectSecurityGroupId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ImageListTreeList As System.Windows.Forms.ImageList
    Friend WithEvents TreeListColumnDisabled As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumnHidden As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemCheckEditDisabled As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEditHidden As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents SimpleButtonAddGroup As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RepositoryItemTextNoEdit As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents SimpleButtonClearForSelectedGroup As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CheckEditApplyToForm As DevExpress.XtraEditors.CheckEdit
End Class
