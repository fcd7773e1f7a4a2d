Namespace WelteLix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericLookUpEdit
    Inherits GenericBaseUserControl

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
        Me.CmbLookUp = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.CmbLookUp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmbLookUp
        '
        Me.CmbLookUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmbLookUp.Location = New System.Drawing.Point(0, 0)
        Me.CmbLookUp.Name = "CmbLookUp"
        Me.CmbLookUp.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Plus), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.CmbLookUp.Properties.NullText = ""
        Me.CmbLookUp.Size = New System.Drawing.Size(545, 20)
        Me.CmbLookUp.TabIndex = 22
        '
        'GenericLookUpEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.CmbLookUp)
        Me.Name = "GenericLookUpEdit"
        Me.Size = New System.Drawing.Size(545, 19)
        CType(Me.CmbLookUp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CmbLookUp As DevExpress.XtraEditors.LookUpEdit

End Class
End Namespace
