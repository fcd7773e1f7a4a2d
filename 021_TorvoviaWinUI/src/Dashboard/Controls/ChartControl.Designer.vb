Namespace Dashboard.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartControl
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
        Me.ChartControl1 = New DevExpress.XtraCharts.ChartControl()
        Me.btnDrillDown = New DevExpress.XtraEditors.PictureEdit()
        Me.DxErrorProvider1 = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        Me.TextEditTitle = New DevExpress.XtraEditors.TextEdit()
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDrillDown.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChartControl1
        '
        Me.ChartControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChartControl1.Location = New System.Drawing.Point(0, 28)
        Me.ChartControl1.Name = "ChartControl1"
        Me.ChartControl1.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
        Me.ChartControl1.Size = New System.Drawing.Size(384, 303)
        Me.ChartControl1.TabIndex = 0
        '
        'btnDrillDown
        '
        Me.btnDrillDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDrillDown.EditValue = My.Resources.Resources.Editor_Search
        Me.btnDrillDown.Location = New System.Drawing.Point(351, -2)
        Me.btnDrillDown.Name = "btnDrillDown"
        Me.btnDrillDown.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnDrillDown.Properties.Appearance.Options.UseBackColor = True
        Me.btnDrillDown.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.btnDrillDown.Size = New System.Drawing.Size(30, 24)
        Me.btnDrillDown.TabIndex = 3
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
        Me.TextEditTitle.Location = New System.Drawing.Point(3, 0)
        Me.TextEditTitle.Name = "TextEditTitle"
        Me.TextEditTitle.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.TextEditTitle.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TextEditTitle.Properties.Appearance.Options.UseBackColor = True
        Me.TextEditTitle.Properties.Appearance.Options.UseFont = True
        Me.TextEditTitle.Properties.ReadOnly = True
        Me.TextEditTitle.Size = New System.Drawing.Size(342, 22)
        Me.TextEditTitle.TabIndex = 6
        Me.TextEditTitle.TabStop = False
        '
        'ChartControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextEditTitle)
        Me.Controls.Add(Me.btnDrillDown)
        Me.Controls.Add(Me.ChartControl1)
        Me.Name = "ChartControl"
        Me.Size = New System.Drawing.Size(384, 331)
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDrillDown.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChartControl1 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents btnDrillDown As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents DxErrorProvider1 As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
    Friend WithEvents TextEditTitle As DevExpress.XtraEditors.TextEdit
End Class
End Namespace
