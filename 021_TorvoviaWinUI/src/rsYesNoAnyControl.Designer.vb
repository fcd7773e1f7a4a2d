<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rsYesNoAnyControl
    Inherits rsBaseEdit

    'UserControl1 overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LookUpEditYesNoAny = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.LookUpEditYesNoAny.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LookUpEditYesNoAny
        '
        Me.LookUpEditYesNoAny.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LookUpEditYesNoAny.Location = New System.Drawing.Point(0, 0)
        Me.LookUpEditYesNoAny.Name = "LookUpEditYesNoAny"
        Me.LookUpEditYesNoAny.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditYesNoAny.Properties.NullText = ""
        Me.LookUpEditYesNoAny.Size = New System.Drawing.Size(190, 20)
        Me.LookUpEditYesNoAny.TabIndex = 0
        '
        'rsYesNoAnyControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LookUpEditYesNoAny)
        Me.Name = "rsYesNoAnyControl"
        Me.Size = New System.Drawing.Size(190, 20)
        CType(Me.LookUpEditYesNoAny.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LookUpEditYesNoAny As DevExpress.XtraEditors.LookUpEdit
End Class
