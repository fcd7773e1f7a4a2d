<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComputerRegistryLayoutEditControl
    Inherits Torvovia.WinUI.RsBaseLayoutEditControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutCtrlEdit = New DevExpress.XtraLayout.LayoutControl()
        Me.TxtComputerName = New DevExpress.XtraEditors.TextEdit()
        Me.TxtBranchName = New DevExpress.XtraEditors.TextEdit()
        Me.TxtKeyName = New DevExpress.XtraEditors.TextEdit()
        Me.TxtKeyValue = New DevExpress.XtraEditors.TextEdit()
        Me.MEdtXmlValue = New DevExpress.XtraEditors.MemoEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LciComputerName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciBranchName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciKeyName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciKeyValue = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciXmlValue = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutCtrlEdit.SuspendLayout()
        CType(Me.TxtComputerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBranchName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKeyName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKeyValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtXmlValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciComputerName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciBranchName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciKeyName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciKeyValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciXmlValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutCtrlEdit
        '
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtComputerName)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtBranchName)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtKeyName)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtKeyValue)
        Me.LayoutCtrlEdit.Controls.Add(Me.MEdtXmlValue)
        Me.LayoutCtrlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutCtrlEdit.Location = New System.Drawing.Point(0, 0)
        Me.LayoutCtrlEdit.Name = "LayoutCtrlEdit"
        Me.LayoutCtrlEdit.Root = Me.Root
        Me.LayoutCtrlEdit.Size = New System.Drawing.Size(669, 229)
        Me.LayoutCtrlEdit.TabIndex = 0
        Me.LayoutCtrlEdit.Text = "LayoutControl1"
        '
        'TxtComputerName
        '
        Me.TxtComputerName.Location = New System.Drawing.Point(92, 12)
        Me.TxtComputerName.MaximumSize = New System.Drawing.Size(400, 20)
        Me.TxtComputerName.MinimumSize = New System.Drawing.Size(400, 20)
        Me.TxtComputerName.Name = "TxtComputerName"
        Me.TxtComputerName.Size = New System.Drawing.Size(400, 20)
        Me.TxtComputerName.StyleController = Me.LayoutCtrlEdit
        Me.TxtComputerName.TabIndex = 1
        '
        'TxtBranchName
        '
        Me.TxtBranchName.Location = New System.Drawing.Point(92, 36)
        Me.TxtBranchName.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtBranchName.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtBranchName.Name = "TxtBranchName"
        Me.TxtBranchName.Size = New System.Drawing.Size(560, 19)
        Me.TxtBranchName.StyleController = Me.LayoutCtrlEdit
        Me.TxtBranchName.TabIndex = 2
        '
        'TxtKeyName
        '
        Me.TxtKeyName.Location = New System.Drawing.Point(92, 60)
        Me.TxtKeyName.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtKeyName.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtKeyName.Name = "TxtKeyName"
        Me.TxtKeyName.Size = New System.Drawing.Size(560, 19)
        Me.TxtKeyName.StyleController = Me.LayoutCtrlEdit
        Me.TxtKeyName.TabIndex = 3
        '
        'TxtKeyValue
        '
        Me.TxtKeyValue.Location = New System.Drawing.Point(92, 84)
        Me.TxtKeyValue.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtKeyValue.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtKeyValue.Name = "TxtKeyValue"
        Me.TxtKeyValue.Size = New System.Drawing.Size(560, 19)
        Me.TxtKeyValue.StyleController = Me.LayoutCtrlEdit
        Me.TxtKeyValue.TabIndex = 4
        '
        'MEdtXmlValue
        '
        Me.MEdtXmlValue.Location = New System.Drawing.Point(92, 108)
        Me.MEdtXmlValue.MaximumSize = New System.Drawing.Size(560, 97)
        Me.MEdtXmlValue.MinimumSize = New System.Drawing.Size(560, 97)
        Me.MEdtXmlValue.Name = "MEdtXmlValue"
        Me.MEdtXmlValue.Size = New System.Drawing.Size(560, 97)
        Me.MEdtXmlValue.StyleController = Me.LayoutCtrlEdit
        Me.MEdtXmlValue.TabIndex = 5
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LciComputerName, Me.LciBranchName, Me.LciKeyName, Me.LciKeyValue, Me.LciXmlValue})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(669, 229)
        Me.Root.TextVisible = False
        '
        'LciComputerName
        '
        Me.LciComputerName.Control = Me.TxtComputerName
        Me.LciComputerName.Location = New System.Drawing.Point(0, 0)
        Me.LciComputerName.Name = "LciComputerName"
        Me.LciComputerName.Size = New System.Drawing.Size(649, 24)
        Me.LciComputerName.Text = "Computer Name"
        Me.LciComputerName.TextSize = New System.Drawing.Size(77, 13)
        '
        'LciBranchName
        '
        Me.LciBranchName.Control = Me.TxtBranchName
        Me.LciBranchName.Location = New System.Drawing.Point(0, 24)
        Me.LciBranchName.Name = "LciBranchName"
        Me.LciBranchName.Size = New System.Drawing.Size(649, 24)
        Me.LciBranchName.Text = "Branch Name"
        Me.LciBranchName.TextSize = New System.Drawing.Size(77, 13)
        '
        'LciKeyName
        '
        Me.LciKeyName.Control = Me.TxtKeyName
        Me.LciKeyName.Location = New System.Drawing.Point(0, 48)
        Me.LciKeyName.Name = "LciKeyName"
        Me.LciKeyName.Size = New System.Drawing.Size(649, 24)
        Me.LciKeyName.Text = "Key Name"
        Me.LciKeyName.TextSize = New System.Drawing.Size(77, 13)
        '
        'LciKeyValue
        '
        Me.LciKeyValue.Control = Me.TxtKeyValue
        Me.LciKeyValue.Location = New System.Drawing.Point(0, 72)
        Me.LciKeyValue.Name = "LciKeyValue"
        Me.LciKeyValue.Size = New System.Drawing.Size(649, 24)
        Me.LciKeyValue.Text = "Key Value"
        Me.LciKeyValue.TextSize = New System.Drawing.Size(77, 13)
        '
        'LciXmlValue
        '
        Me.LciXmlValue.Control = Me.MEdtXmlValue
        Me.LciXmlValue.Location = New System.Drawing.Point(0, 96)
        Me.LciXmlValue.Name = "LciXmlValue"
        Me.LciXmlValue.Size = New System.Drawing.Size(649, 113)
        Me.LciXmlValue.Text = "XMLValue"
        Me.LciXmlValue.TextSize = New System.Drawing.Size(77, 13)
        '
        'ComputerRegistryLayoutEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutCtrlEdit)
        Me.Name = "ComputerRegistryLayoutEditControl"
        Me.Size = New System.Drawing.Size(669, 229)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutCtrlEdit.ResumeLayout(False)
        CType(Me.TxtComputerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBranchName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKeyName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKeyValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtXmlValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciComputerName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciBranchName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciKeyName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciKeyValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciXmlValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutCtrlEdit As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents TxtComputerName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciComputerName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtBranchName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciBranchName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtKeyName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciKeyName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtKeyValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciKeyValue As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents MEdtXmlValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LciXmlValue As DevExpress.XtraLayout.LayoutControlItem

End Class
