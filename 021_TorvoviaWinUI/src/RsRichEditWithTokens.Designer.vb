<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RsRichEditWithTokens
    Inherits Torvovia.WinUI.rsBaseEdit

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
        Me.RichEdtText = New DevExpress.XtraRichEdit.RichEditControl()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.RsTextTokenSelectControl1 = New Torvovia.WinUI.RsTextTokenSelectControl()
        Me.SuspendLayout()
        '
        'RichEdtText
        '
        Me.RichEdtText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichEdtText.Location = New System.Drawing.Point(0, 0)
        Me.RichEdtText.Name = "RichEdtText"
        Me.RichEdtText.Size = New System.Drawing.Size(485, 150)
        Me.RichEdtText.TabIndex = 0
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.SplitterControl1.Location = New System.Drawing.Point(485, 0)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.Size = New System.Drawing.Size(5, 150)
        Me.SplitterControl1.TabIndex = 2
        Me.SplitterControl1.TabStop = False
        '
        'RsTextTokenSelectControl1
        '
        Me.RsTextTokenSelectControl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RsTextTokenSelectControl1.EditValue = Nothing
        Me.RsTextTokenSelectControl1.Location = New System.Drawing.Point(490, 0)
        Me.RsTextTokenSelectControl1.Name = "RsTextTokenSelectControl1"
        Me.RsTextTokenSelectControl1.ReadOnly = False
        Me.RsTextTokenSelectControl1.Size = New System.Drawing.Size(250, 150)
        Me.RsTextTokenSelectControl1.TabIndex = 7
        '
        'RsRichEditWithTokens
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RichEdtText)
        Me.Controls.Add(Me.SplitterControl1)
        Me.Controls.Add(Me.RsTextTokenSelectControl1)
        Me.Name = "RsRichEditWithTokens"
        Me.Size = New System.Drawing.Size(740, 150)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RichEdtText As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents RsTextTokenSelectControl1 As Torvovia.WinUI.RsTextTokenSelectControl
End Class
