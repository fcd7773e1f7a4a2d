<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppObjectAuditActionToRecordEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppObjectAuditActionToRecordEdit))
        Me.LayoutCtrlEdit = New DevExpress.XtraLayout.LayoutControl()
        Me.CmbAppObjectName = New DevExpress.XtraEditors.LookUpEdit()
        Me.AppObjectAuditActionToRecordCheckedListCtrl = New Torvovia.WinUI.AppObjectAuditActionToRecordCheckedListControl()
        Me.CheckEditIncludeTorvoviaCoreObjects = New DevExpress.XtraEditors.CheckEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LciCmbAppObjectName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciAppObjectAuditActionToRecordCheckedListCtrl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciCheckEditIncludeTorvoviaCoreObjects = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutCtrlEdit.SuspendLayout()
        CType(Me.CmbAppObjectName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AppObjectAuditActionToRecordCheckedListCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditIncludeTorvoviaCoreObjects.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciCmbAppObjectName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciAppObjectAuditActionToRecordCheckedListCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciCheckEditIncludeTorvoviaCoreObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 307)
        Me.PanelControlButtons.Size = New System.Drawing.Size(734, 35)
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(652, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(573, 7)
        '
        'ControlNavigator1
        '
        Me.ControlNavigator1.Buttons.Append.Visible = False
        Me.ControlNavigator1.Buttons.CancelEdit.Visible = False
        Me.ControlNavigator1.Buttons.Edit.Visible = False
        Me.ControlNavigator1.Buttons.EndEdit.Visible = False
        Me.ControlNavigator1.Buttons.NextPage.Visible = False
        Me.ControlNavigator1.Buttons.PrevPage.Visible = False
        Me.ControlNavigator1.Buttons.Remove.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(648, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(569, 7)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(494, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 110)
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(501, 222)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Size = New System.Drawing.Size(495, 194)
        '
        'LayoutCtrlEdit
        '
        Me.LayoutCtrlEdit.Controls.Add(Me.CmbAppObjectName)
        Me.LayoutCtrlEdit.Controls.Add(Me.AppObjectAuditActionToRecordCheckedListCtrl)
        Me.LayoutCtrlEdit.Controls.Add(Me.CheckEditIncludeTorvoviaCoreObjects)
        Me.LayoutCtrlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutCtrlEdit.Location = New System.Drawing.Point(0, 0)
        Me.LayoutCtrlEdit.Name = "LayoutCtrlEdit"
        Me.LayoutCtrlEdit.Root = Me.Root
        Me.LayoutCtrlEdit.Size = New System.Drawing.Size(734, 342)
        Me.LayoutCtrlEdit.TabIndex = 0
        Me.LayoutCtrlEdit.Text = "LayoutControl1"
        '
        'CmbAppObjectName
        '
        Me.CmbAppObjectName.Location = New System.Drawing.Point(99, 12)
        Me.CmbAppObjectName.MaximumSize = New System.Drawing.Size(312, 20)
        Me.CmbAppObjectName.MinimumSize = New System.Drawing.Size(312, 20)
        Me.CmbAppObjectName.Name = "CmbAppObjectName"
        Me.CmbAppObjectName.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppObjectName.Properties.NullText = ""
        Me.CmbAppObjectName.Size = New System.Drawing.Size(312, 20)
        Me.CmbAppObjectName.StyleController = Me.LayoutCtrlEdit
        Me.CmbAppObjectName.TabIndex = 1
        '
        'AppObjectAuditActionToRecordCheckedListCtrl
        '
        Me.AppObjectAuditActionToRecordCheckedListCtrl.Caption = ""
        Me.AppObjectAuditActionToRecordCheckedListCtrl.ForeignKeyObject = Torvovia.WinUI.AppObjectAuditActionToRecordCheckedListControl.ForeignKeyObjectIndex.AppObjectAuditActionToRecord
        Me.AppObjectAuditActionToRecordCheckedListCtrl.HideButtons = True
        Me.AppObjectAuditActionToRecordCheckedListCtrl.Location = New System.Drawing.Point(12, 36)
        Me.AppObjectAuditActionToRecordCheckedListCtrl.MaximumSize = New System.Drawing.Size(312, 259)
        Me.AppObjectAuditActionToRecordCheckedListCtrl.MinimumSize = New System.Drawing.Size(312, 259)
        Me.AppObjectAuditActionToRecordCheckedListCtrl.Name = "AppObjectAuditActionToRecordCheckedListCtrl"
        Me.AppObjectAuditActionToRecordCheckedListCtrl.Size = New System.Drawing.Size(312, 259)
        Me.AppObjectAuditActionToRecordCheckedListCtrl.TabIndex = 3
        '
        'CheckEditIncludeTorvoviaCoreObjects
        '
        Me.CheckEditIncludeTorvoviaCoreObjects.EditValue = True
        Me.CheckEditIncludeTorvoviaCoreObjects.Location = New System.Drawing.Point(433, 12)
        Me.CheckEditIncludeTorvoviaCoreObjects.MaximumSize = New System.Drawing.Size(186, 19)
        Me.CheckEditIncludeTorvoviaCoreObjects.MinimumSize = New System.Drawing.Size(186, 19)
        Me.CheckEditIncludeTorvoviaCoreObjects.Name = "CheckEditIncludeTorvoviaCoreObjects"
        Me.CheckEditIncludeTorvoviaCoreObjects.Properties.Caption = "Include Torvovia Core Objects"
        Me.CheckEditIncludeTorvoviaCoreObjects.Size = New System.Drawing.Size(186, 19)
        Me.CheckEditIncludeTorvoviaCoreObjects.StyleController = Me.LayoutCtrlEdit
        Me.CheckEditIncludeTorvoviaCoreObjects.TabIndex = 4
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LciCmbAppObjectName, Me.LciAppObjectAuditActionToRecordCheckedListCtrl, Me.LciCheckEditIncludeTorvoviaCoreObjects})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(734, 342)
        Me.Root.TextVisible = False
        '
        'LciCmbAppObjectName
        '
        Me.LciCmbAppObjectName.Control = Me.CmbAppObjectName
        Me.LciCmbAppObjectName.Location = New System.Drawing.Point(0, 0)
        Me.LciCmbAppObjectName.Name = "CmbAppObjectName"
        Me.LciCmbAppObjectName.Size = New System.Drawing.Size(403, 24)
        Me.LciCmbAppObjectName.Text = "&App Object Name"
        Me.LciCmbAppObjectName.TextSize = New System.Drawing.Size(84, 13)
        '
        'LciAppObjectAuditActionToRecordCheckedListCtrl
        '
        Me.LciAppObjectAuditActionToRecordCheckedListCtrl.Control = Me.AppObjectAuditActionToRecordCheckedListCtrl
        Me.LciAppObjectAuditActionToRecordCheckedListCtrl.Location = New System.Drawing.Point(0, 24)
        Me.LciAppObjectAuditActionToRecordCheckedListCtrl.Name = "AppObjectAuditActionToRecordCheckedListCtrl"
        Me.LciAppObjectAuditActionToRecordCheckedListCtrl.Size = New System.Drawing.Size(714, 298)
        Me.LciAppObjectAuditActionToRecordCheckedListCtrl.Text = "A&udit Action"
        Me.LciAppObjectAuditActionToRecordCheckedListCtrl.TextSize = New System.Drawing.Size(0, 0)
        Me.LciAppObjectAuditActionToRecordCheckedListCtrl.TextVisible = False
        '
        'LciCheckEditIncludeTorvoviaCoreObjects
        '
        Me.LciCheckEditIncludeTorvoviaCoreObjects.Control = Me.CheckEditIncludeTorvoviaCoreObjects
        Me.LciCheckEditIncludeTorvoviaCoreObjects.Location = New System.Drawing.Point(403, 0)
        Me.LciCheckEditIncludeTorvoviaCoreObjects.Name = "CheckEditIncludeTorvoviaCoreObjects"
        Me.LciCheckEditIncludeTorvoviaCoreObjects.Padding = New DevExpress.XtraLayout.Utils.Padding(20, 2, 2, 2)
        Me.LciCheckEditIncludeTorvoviaCoreObjects.Size = New System.Drawing.Size(311, 24)
        Me.LciCheckEditIncludeTorvoviaCoreObjects.TextSize = New System.Drawing.Size(0, 0)
        Me.LciCheckEditIncludeTorvoviaCoreObjects.TextVisible = False
        '
        'AppObjectAuditActionToRecordEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(734, 342)
        Me.Controls.Add(Me.LayoutCtrlEdit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "AppObjectAuditActionToRecordEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "App Object Audit Action To Record - Edit"
        Me.Controls.SetChildIndex(Me.LayoutCtrlEdit, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutCtrlEdit.ResumeLayout(False)
        CType(Me.CmbAppObjectName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AppObjectAuditActionToRecordCheckedListCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditIncludeTorvoviaCoreObjects.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciCmbAppObjectName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciAppObjectAuditActionToRecordCheckedListCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciCheckEditIncludeTorvoviaCoreObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutCtrlEdit As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LciCmbAppObjectName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LciAppObjectAuditActionToRecordCheckedListCtrl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LciCheckEditIncludeTorvoviaCoreObjects As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CmbAppObjectName As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents AppObjectAuditActionToRecordCheckedListCtrl As Torvovia.WinUI.AppObjectAuditActionToRecordCheckedListControl
    Friend WithEvents CheckEditIncludeTorvoviaCoreObjects As DevExpress.XtraEditors.CheckEdit
End Class
