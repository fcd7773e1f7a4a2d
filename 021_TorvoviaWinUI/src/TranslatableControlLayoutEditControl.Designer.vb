<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TranslatableControlLayoutEditControl
    Inherits RsBaseLayoutEditControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LayoutCtrlEdit = New DevExpress.XtraLayout.LayoutControl()
        Me.TxtControlType = New DevExpress.XtraEditors.TextEdit()
        Me.TxtChildControlsProperty = New DevExpress.XtraEditors.TextEdit()
        Me.TxtTextProperty = New DevExpress.XtraEditors.TextEdit()
        Me.TxtEnabledProperty = New DevExpress.XtraEditors.TextEdit()
        Me.TxtVisibleProperty = New DevExpress.XtraEditors.TextEdit()
        Me.TxtKeyValueMember = New DevExpress.XtraEditors.TextEdit()
        Me.TxtNameProperty = New DevExpress.XtraEditors.TextEdit()
        Me.ChkIsUserControl = New DevExpress.XtraEditors.CheckEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LciControlType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciChildControlsProperty = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciTextProperty = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciEnabledProperty = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciVisibleProperty = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciKeyValueMember = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciNameProperty = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EsiIsUserControl = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LciIsUserControl = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutCtrlEdit.SuspendLayout()
        CType(Me.TxtControlType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtChildControlsProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtTextProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtEnabledProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtVisibleProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKeyValueMember.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNameProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsUserControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciControlType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciChildControlsProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciTextProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciEnabledProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciVisibleProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciKeyValueMember, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciNameProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EsiIsUserControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciIsUserControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutCtrlEdit
        '
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtControlType)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtChildControlsProperty)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtTextProperty)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtEnabledProperty)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtVisibleProperty)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtKeyValueMember)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtNameProperty)
        Me.LayoutCtrlEdit.Controls.Add(Me.ChkIsUserControl)
        Me.LayoutCtrlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutCtrlEdit.Location = New System.Drawing.Point(0, 0)
        Me.LayoutCtrlEdit.Name = "LayoutCtrlEdit"
        Me.LayoutCtrlEdit.Root = Me.Root
        Me.LayoutCtrlEdit.Size = New System.Drawing.Size(702, 219)
        Me.LayoutCtrlEdit.TabIndex = 0
        Me.LayoutCtrlEdit.Text = "LayoutControl1"
        '
        'TxtControlType
        '
        Me.TxtControlType.Location = New System.Drawing.Point(126, 12)
        Me.TxtControlType.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtControlType.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtControlType.Name = "TxtControlType"
        Me.TxtControlType.Size = New System.Drawing.Size(560, 19)
        Me.TxtControlType.StyleController = Me.LayoutCtrlEdit
        Me.TxtControlType.TabIndex = 1
        '
        'TxtChildControlsProperty
        '
        Me.TxtChildControlsProperty.Location = New System.Drawing.Point(126, 36)
        Me.TxtChildControlsProperty.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtChildControlsProperty.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtChildControlsProperty.Name = "TxtChildControlsProperty"
        Me.TxtChildControlsProperty.Size = New System.Drawing.Size(560, 19)
        Me.TxtChildControlsProperty.StyleController = Me.LayoutCtrlEdit
        Me.TxtChildControlsProperty.TabIndex = 2
        '
        'TxtTextProperty
        '
        Me.TxtTextProperty.Location = New System.Drawing.Point(126, 60)
        Me.TxtTextProperty.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtTextProperty.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtTextProperty.Name = "TxtTextProperty"
        Me.TxtTextProperty.Size = New System.Drawing.Size(560, 19)
        Me.TxtTextProperty.StyleController = Me.LayoutCtrlEdit
        Me.TxtTextProperty.TabIndex = 3
        '
        'TxtEnabledProperty
        '
        Me.TxtEnabledProperty.Location = New System.Drawing.Point(126, 84)
        Me.TxtEnabledProperty.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtEnabledProperty.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtEnabledProperty.Name = "TxtEnabledProperty"
        Me.TxtEnabledProperty.Size = New System.Drawing.Size(560, 19)
        Me.TxtEnabledProperty.StyleController = Me.LayoutCtrlEdit
        Me.TxtEnabledProperty.TabIndex = 4
        '
        'TxtVisibleProperty
        '
        Me.TxtVisibleProperty.Location = New System.Drawing.Point(126, 108)
        Me.TxtVisibleProperty.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtVisibleProperty.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtVisibleProperty.Name = "TxtVisibleProperty"
        Me.TxtVisibleProperty.Size = New System.Drawing.Size(560, 19)
        Me.TxtVisibleProperty.StyleController = Me.LayoutCtrlEdit
        Me.TxtVisibleProperty.TabIndex = 5
        '
        'TxtKeyValueMember
        '
        Me.TxtKeyValueMember.Location = New System.Drawing.Point(126, 132)
        Me.TxtKeyValueMember.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtKeyValueMember.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtKeyValueMember.Name = "TxtKeyValueMember"
        Me.TxtKeyValueMember.Size = New System.Drawing.Size(560, 19)
        Me.TxtKeyValueMember.StyleController = Me.LayoutCtrlEdit
        Me.TxtKeyValueMember.TabIndex = 6
        '
        'TxtNameProperty
        '
        Me.TxtNameProperty.Location = New System.Drawing.Point(126, 156)
        Me.TxtNameProperty.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtNameProperty.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtNameProperty.Name = "TxtNameProperty"
        Me.TxtNameProperty.Size = New System.Drawing.Size(560, 19)
        Me.TxtNameProperty.StyleController = Me.LayoutCtrlEdit
        Me.TxtNameProperty.TabIndex = 7
        '
        'ChkIsUserControl
        '
        Me.ChkIsUserControl.Location = New System.Drawing.Point(24, 180)
        Me.ChkIsUserControl.Name = "ChkIsUserControl"
        Me.ChkIsUserControl.Properties.Caption = "Is User Control"
        Me.ChkIsUserControl.Size = New System.Drawing.Size(666, 19)
        Me.ChkIsUserControl.StyleController = Me.LayoutCtrlEdit
        Me.ChkIsUserControl.TabIndex = 8
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LciControlType, Me.LciChildControlsProperty, Me.LciTextProperty, Me.LciEnabledProperty, Me.LciVisibleProperty, Me.LciKeyValueMember, Me.LciNameProperty, Me.EsiIsUserControl, Me.LciIsUserControl})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(702, 219)
        Me.Root.TextVisible = False
        '
        'LciControlType
        '
        Me.LciControlType.Control = Me.TxtControlType
        Me.LciControlType.Location = New System.Drawing.Point(0, 0)
        Me.LciControlType.Name = "LciControlType"
        Me.LciControlType.Size = New System.Drawing.Size(682, 24)
        Me.LciControlType.Text = "Control Type"
        Me.LciControlType.TextSize = New System.Drawing.Size(111, 13)
        '
        'LciChildControlsProperty
        '
        Me.LciChildControlsProperty.Control = Me.TxtChildControlsProperty
        Me.LciChildControlsProperty.Location = New System.Drawing.Point(0, 24)
        Me.LciChildControlsProperty.Name = "LciChildControlsProperty"
        Me.LciChildControlsProperty.Size = New System.Drawing.Size(682, 24)
        Me.LciChildControlsProperty.Text = "Child Controls Property"
        Me.LciChildControlsProperty.TextSize = New System.Drawing.Size(111, 13)
        '
        'LciTextProperty
        '
        Me.LciTextProperty.Control = Me.TxtTextProperty
        Me.LciTextProperty.Location = New System.Drawing.Point(0, 48)
        Me.LciTextProperty.Name = "LciTextProperty"
        Me.LciTextProperty.Size = New System.Drawing.Size(682, 24)
        Me.LciTextProperty.Text = "Text Property"
        Me.LciTextProperty.TextSize = New System.Drawing.Size(111, 13)
        '
        'LciEnabledProperty
        '
        Me.LciEnabledProperty.Control = Me.TxtEnabledProperty
        Me.LciEnabledProperty.Location = New System.Drawing.Point(0, 72)
        Me.LciEnabledProperty.Name = "LciEnabledProperty"
        Me.LciEnabledProperty.Size = New System.Drawing.Size(682, 24)
        Me.LciEnabledProperty.Text = "Enabled Property"
        Me.LciEnabledProperty.TextSize = New System.Drawing.Size(111, 13)
        '
        'LciVisibleProperty
        '
        Me.LciVisibleProperty.Control = Me.TxtVisibleProperty
        Me.LciVisibleProperty.Location = New System.Drawing.Point(0, 96)
        Me.LciVisibleProperty.Name = "LciVisibleProperty"
        Me.LciVisibleProperty.Size = New System.Drawing.Size(682, 24)
        Me.LciVisibleProperty.Text = "Visible Property"
        Me.LciVisibleProperty.TextSize = New System.Drawing.Size(111, 13)
        '
        'LciKeyValueMember
        '
        Me.LciKeyValueMember.Control = Me.TxtKeyValueMember
        Me.LciKeyValueMember.Location = New System.Drawing.Point(0, 120)
        Me.LciKeyValueMember.Name = "LciKeyValueMember"
        Me.LciKeyValueMember.Size = New System.Drawing.Size(682, 24)
        Me.LciKeyValueMember.Text = "Key Value Member"
        Me.LciKeyValueMember.TextSize = New System.Drawing.Size(111, 13)
        '
        'LciNameProperty
        '
        Me.LciNameProperty.Control = Me.TxtNameProperty
        Me.LciNameProperty.Location = New System.Drawing.Point(0, 144)
        Me.LciNameProperty.Name = "LciNameProperty"
        Me.LciNameProperty.Size = New System.Drawing.Size(682, 24)
        Me.LciNameProperty.Text = "Name Property"
        Me.LciNameProperty.TextSize = New System.Drawing.Size(111, 13)
        '
        'EsiIsUserControl
        '
        Me.EsiIsUserControl.AllowHotTrack = False
        Me.EsiIsUserControl.Location = New System.Drawing.Point(0, 168)
        Me.EsiIsUserControl.Name = "EsiIsUserControl"
        Me.EsiIsUserControl.Size = New System.Drawing.Size(12, 31)
        Me.EsiIsUserControl.TextSize = New System.Drawing.Size(0, 0)
        '
        'LciIsUserControl
        '
        Me.LciIsUserControl.Control = Me.ChkIsUserControl
        Me.LciIsUserControl.Location = New System.Drawing.Point(12, 168)
        Me.LciIsUserControl.Name = "LciIsUserControl"
        Me.LciIsUserControl.Size = New System.Drawing.Size(670, 31)
        Me.LciIsUserControl.TextSize = New System.Drawing.Size(0, 0)
        Me.LciIsUserControl.TextVisible = False
        '
        'TranslatableControlLayoutEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutCtrlEdit)
        Me.Name = "TranslatableControlLayoutEditControl"
        Me.Size = New System.Drawing.Size(702, 219)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutCtrlEdit.ResumeLayout(False)
        CType(Me.TxtControlType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtChildControlsProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtTextProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtEnabledProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtVisibleProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKeyValueMember.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNameProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsUserControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciControlType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciChildControlsProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciTextProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciEnabledProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciVisibleProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciKeyValueMember, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciNameProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EsiIsUserControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciIsUserControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutCtrlEdit As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents TxtControlType As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciControlType As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtChildControlsProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciChildControlsProperty As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtTextProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciTextProperty As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtEnabledProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciEnabledProperty As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtVisibleProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciVisibleProperty As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtKeyValueMember As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciKeyValueMember As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtNameProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciNameProperty As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ChkIsUserControl As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents EsiIsUserControl As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LciIsUserControl As DevExpress.XtraLayout.LayoutControlItem
End Class
