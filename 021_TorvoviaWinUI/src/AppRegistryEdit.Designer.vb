<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppRegistryEdit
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
        Me.LayoutCtrlEdit = New DevExpress.XtraLayout.LayoutControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LciTxtAppRegistryBranchName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciTxtKeyName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciTxtKeyValue = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciMEdtXMLValue = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TxtAppRegistryBranchName = New DevExpress.XtraEditors.TextEdit()
        Me.TxtKeyName = New DevExpress.XtraEditors.TextEdit()
        Me.TxtKeyValue = New DevExpress.XtraEditors.TextEdit()
        Me.MEdtXMLValue = New DevExpress.XtraEditors.MemoEdit()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAppRegistryBranchName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKeyName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKeyValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtXMLValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutCtrlEdit
        '
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtAppRegistryBranchName)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtKeyName)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtKeyValue)
        Me.LayoutCtrlEdit.Controls.Add(Me.MEdtXMLValue)
        Me.LayoutCtrlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutCtrlEdit.Location = New System.Drawing.Point(0, 0)
        Me.LayoutCtrlEdit.Name = "LayoutCtrlEdit"
        Me.LayoutCtrlEdit.Root = Me.Root
        Me.LayoutCtrlEdit.Size = New System.Drawing.Size(582, 208)
        Me.LayoutCtrlEdit.TabIndex = 0
        Me.LayoutCtrlEdit.Text = "LayoutControl1"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.False
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LciTxtAppRegistryBranchName, Me.LciTxtKeyName, Me.LciTxtKeyValue, Me.LciMEdtXMLValue})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(582, 208)
        Me.Root.TextVisible = False
        '
        'LciTxtAppRegistryBranchName
        '
        Me.LciTxtAppRegistryBranchName.Control = Me.TxtAppRegistryBranchName
        Me.LciTxtAppRegistryBranchName.Location = New System.Drawing.Point(0, 0)
        Me.LciTxtAppRegistryBranchName.Name = "TxtAppRegistryBranchName"
        Me.LciTxtAppRegistryBranchName.Text = "&Branch Name"
        Me.LciTxtAppRegistryBranchName.Size = New System.Drawing.Size(570, 24)
        Me.LciTxtAppRegistryBranchName.TextSize = New System.Drawing.Size(78, 13)
        '
        'LciTxtKeyName
        '
        Me.LciTxtKeyName.Control = Me.TxtKeyName
        Me.LciTxtKeyName.Location = New System.Drawing.Point(0, 24)
        Me.LciTxtKeyName.Name = "TxtKeyName"
        Me.LciTxtKeyName.Text = "&Key Name"
        Me.LciTxtKeyName.Size = New System.Drawing.Size(570, 24)
        Me.LciTxtKeyName.TextSize = New System.Drawing.Size(78, 13)
        '
        'LciTxtKeyValue
        '
        Me.LciTxtKeyValue.Control = Me.TxtKeyValue
        Me.LciTxtKeyValue.Location = New System.Drawing.Point(0, 48)
        Me.LciTxtKeyValue.Name = "TxtKeyValue"
        Me.LciTxtKeyValue.Text = "K&ey Value"
        Me.LciTxtKeyValue.Size = New System.Drawing.Size(570, 24)
        Me.LciTxtKeyValue.TextSize = New System.Drawing.Size(78, 13)
        '
        'LciMEdtXMLValue
        '
        Me.LciMEdtXMLValue.Control = Me.MEdtXMLValue
        Me.LciMEdtXMLValue.Location = New System.Drawing.Point(0, 72)
        Me.LciMEdtXMLValue.Name = "MEdtXMLValue"
        Me.LciMEdtXMLValue.Text = "&XMLValue"
        Me.LciMEdtXMLValue.Size = New System.Drawing.Size(570, 136)
        Me.LciMEdtXMLValue.TextSize = New System.Drawing.Size(78, 13)
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 228)
        Me.PanelControlButtons.Size = New System.Drawing.Size(667, 35)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(585, 7)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(506, 7)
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
        Me.Label1.Location = New System.Drawing.Point(581, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(502, 7)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(427, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 305)
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(784, 222)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Size = New System.Drawing.Size(777, 194)
        '
        'TxtAppRegistryBranchName
        '
        Me.TxtAppRegistryBranchName.Location = New System.Drawing.Point(146, 12)
        Me.TxtAppRegistryBranchName.Name = "TxtAppRegistryBranchName"
        Me.TxtAppRegistryBranchName.MaximumSize = New System.Drawing.Size(492, 20)
        Me.TxtAppRegistryBranchName.MinimumSize = New System.Drawing.Size(492, 20)
        Me.TxtAppRegistryBranchName.Properties.MaxLength = 100
        Me.TxtAppRegistryBranchName.Size = New System.Drawing.Size(492, 20)
        Me.TxtAppRegistryBranchName.TabIndex = 1
        '
        'TxtKeyName
        '
        Me.TxtKeyName.Location = New System.Drawing.Point(146, 38)
        Me.TxtKeyName.Name = "TxtKeyName"
        Me.TxtKeyName.MaximumSize = New System.Drawing.Size(492, 20)
        Me.TxtKeyName.MinimumSize = New System.Drawing.Size(492, 20)
        Me.TxtKeyName.Properties.MaxLength = 100
        Me.TxtKeyName.Size = New System.Drawing.Size(492, 20)
        Me.TxtKeyName.TabIndex = 3
        '
        'TxtKeyValue
        '
        Me.TxtKeyValue.Location = New System.Drawing.Point(146, 64)
        Me.TxtKeyValue.Name = "TxtKeyValue"
        Me.TxtKeyValue.MaximumSize = New System.Drawing.Size(492, 20)
        Me.TxtKeyValue.MinimumSize = New System.Drawing.Size(492, 20)
        Me.TxtKeyValue.Properties.MaxLength = 100
        Me.TxtKeyValue.Size = New System.Drawing.Size(492, 20)
        Me.TxtKeyValue.TabIndex = 5
        '
        'MEdtXMLValue
        '
        Me.MEdtXMLValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.MEdtXMLValue.Location = New System.Drawing.Point(146, 90)
        Me.MEdtXMLValue.Name = "MEdtXMLValue"
        Me.MEdtXMLValue.MaximumSize = New System.Drawing.Size(492, 132)
        Me.MEdtXMLValue.MinimumSize = New System.Drawing.Size(492, 132)
        Me.MEdtXMLValue.Size = New System.Drawing.Size(492, 132)
        Me.MEdtXMLValue.TabIndex = 7
        '
        'AppRegistryEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(667, 263)
        Me.Controls.Add(Me.LayoutCtrlEdit)
        Me.Name = "AppRegistryEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "App Registry - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAppRegistryBranchName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKeyName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKeyValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtXMLValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutCtrlEdit As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LciTxtAppRegistryBranchName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LciTxtKeyName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LciTxtKeyValue As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LciMEdtXMLValue As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtAppRegistryBranchName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtKeyName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtKeyValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents MEdtXMLValue As DevExpress.XtraEditors.MemoEdit
End Class
