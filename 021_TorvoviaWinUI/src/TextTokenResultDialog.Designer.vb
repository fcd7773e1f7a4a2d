<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextTokenResultDialog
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
        Me.MEdtResult = New DevExpress.XtraEditors.MemoEdit()
        Me.BtnOk = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.MEdtResult.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MEdtResult
        '
        Me.MEdtResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.MEdtResult.Location = New System.Drawing.Point(13, 13)
        Me.MEdtResult.Name = "MEdtResult"
        Me.MEdtResult.Properties.ReadOnly = True
        Me.MEdtResult.Size = New System.Drawing.Size(483, 248)
        Me.MEdtResult.TabIndex = 0
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.Location = New System.Drawing.Point(421, 274)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 23)
        Me.BtnOk.TabIndex = 1
        Me.BtnOk.Text = "OK"
        '
        'TextTokenResultDialog
        '
        Me.AcceptButton = Me.BtnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(510, 309)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.MEdtResult)
        Me.Name = "TextTokenResultDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Result"
        CType(Me.MEdtResult.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MEdtResult As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents BtnOk As DevExpress.XtraEditors.SimpleButton
End Class
