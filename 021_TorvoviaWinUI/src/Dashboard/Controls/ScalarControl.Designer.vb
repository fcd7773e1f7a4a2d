Namespace Dashboard.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScalarControl
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.components = New System.ComponentModel.Container()
        Me.txtValue = New DevExpress.XtraEditors.TextEdit()
        Me.btnDrillDown = New DevExpress.XtraEditors.PictureEdit()
        Me.DxErrorProvider1 = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        Me.TextEditTitle = New DevExpress.XtraEditors.TextEdit()
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDrillDown.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(36, 40)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Properties.Appearance.Options.UseTextOptions = True
        Me.txtValue.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtValue.Properties.Mask.EditMask = "n0"
        Me.txtValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtValue.Properties.ReadOnly = True
        Me.txtValue.Size = New System.Drawing.Size(111, 20)
        Me.txtValue.TabIndex = 1
        '
        'btnDrillDown
        '
        Me.btnDrillDown.EditValue = My.Resources.Resources.Editor_Search
        Me.btnDrillDown.Location = New System.Drawing.Point(0, 37)
        Me.btnDrillDown.Name = "btnDrillDown"
        Me.btnDrillDown.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnDrillDown.Properties.Appearance.Options.UseBackColor = True
        Me.btnDrillDown.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.btnDrillDown.Size = New System.Drawing.Size(30, 24)
        Me.btnDrillDown.TabIndex = 2
        Me.btnDrillDown.ToolTip = "Drill Down"
        '
        'DxErrorProvider1
        '
        Me.DxErrorProvider1.ContainerControl = Me
        '
        'TextEditTitle
        '
        Me.TextEditTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEditTitle.Location = New System.Drawing.Point(3, 3)
        Me.TextEditTitle.Name = "TextEditTitle"
        Me.TextEditTitle.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.TextEditTitle.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TextEditTitle.Properties.Appearance.Options.UseBackColor = True
        Me.TextEditTitle.Properties.Appearance.Options.UseFont = True
        Me.TextEditTitle.Properties.ReadOnly = True
        Me.TextEditTitle.Size = New System.Drawing.Size(156, 22)
        Me.TextEditTitle.TabIndex = 5
        Me.TextEditTitle.TabStop = False
        '
        'ScalarControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextEditTitle)
        Me.Controls.Add(Me.btnDrillDown)
        Me.Controls.Add(Me.txtValue)
        Me.Name = "ScalarControl"
        Me.Size = New System.Drawing.Size(162, 72)
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDrillDown.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnDrillDown As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents DxErrorProvider1 As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
    Friend WithEvents TextEditTitle As DevExpress.XtraEditors.TextEdit

End Class
End Namespace
