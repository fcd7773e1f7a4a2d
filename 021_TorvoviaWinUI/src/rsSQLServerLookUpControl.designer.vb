Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rsSQLServerLookUpControl
    Inherits rsBaseEdit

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
        Me.TextEditConnectionString = New DevExpress.XtraEditors.TextEdit()
        Me.SimpleButtonConnectionStringLookUp = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControlCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControlLeftPadding = New DevExpress.XtraEditors.LabelControl()
        CType(Me.TextEditConnectionString.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextEditConnectionString
        '
        Me.TextEditConnectionString.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextEditConnectionString.EditValue = ""
        Me.TextEditConnectionString.Location = New System.Drawing.Point(90, 0)
        Me.TextEditConnectionString.Name = "TextEditConnectionString"
        Me.TextEditConnectionString.Size = New System.Drawing.Size(570, 20)
        Me.TextEditConnectionString.TabIndex = 3
        '
        'SimpleButtonConnectionStringLookUp
        '
        Me.SimpleButtonConnectionStringLookUp.Dock = System.Windows.Forms.DockStyle.Right
        Me.SimpleButtonConnectionStringLookUp.Location = New System.Drawing.Point(660, 0)
        Me.SimpleButtonConnectionStringLookUp.Name = "SimpleButtonConnectionStringLookUp"
        Me.SimpleButtonConnectionStringLookUp.Size = New System.Drawing.Size(28, 20)
        Me.SimpleButtonConnectionStringLookUp.TabIndex = 4
        Me.SimpleButtonConnectionStringLookUp.Text = "..."
        '
        'LabelControlCaption
        '
        Me.LabelControlCaption.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.LabelControlCaption.Appearance.Options.UseBackColor = True
        Me.LabelControlCaption.Appearance.Options.UseTextOptions = True
        Me.LabelControlCaption.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControlCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LabelControlCaption.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControlCaption.Location = New System.Drawing.Point(4, 0)
        Me.LabelControlCaption.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControlCaption.Name = "LabelControlCaption"
        Me.LabelControlCaption.Size = New System.Drawing.Size(86, 20)
        Me.LabelControlCaption.TabIndex = 2
        Me.LabelControlCaption.Text = "< Caption >"
        '
        'LabelControlLeftPadding
        '
        Me.LabelControlLeftPadding.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LabelControlLeftPadding.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControlLeftPadding.Location = New System.Drawing.Point(0, 0)
        Me.LabelControlLeftPadding.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControlLeftPadding.Name = "LabelControlLeftPadding"
        Me.LabelControlLeftPadding.Size = New System.Drawing.Size(4, 20)
        Me.LabelControlLeftPadding.TabIndex = 5
        Me.LabelControlLeftPadding.Visible = False
        '
        'rsSQLServerLookUpControl
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextEditConnectionString)
        Me.Controls.Add(Me.SimpleButtonConnectionStringLookUp)
        Me.Controls.Add(Me.LabelControlCaption)
        Me.Controls.Add(Me.LabelControlLeftPadding)
        Me.Name = "rsSQLServerLookUpControl"
        Me.Size = New System.Drawing.Size(688, 20)
        CType(Me.TextEditConnectionString.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelControlCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditConnectionString As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SimpleButtonConnectionStringLookUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControlLeftPadding As DevExpress.XtraEditors.LabelControl

End Class
