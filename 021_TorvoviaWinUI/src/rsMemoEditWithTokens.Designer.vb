<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RsMemoEditWithTokens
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
      Me.MEdtText = New DevExpress.XtraEditors.MemoEdit()
      Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
      Me.RsTextTokenSelectControl1 = New Torvovia.WinUI.RsTextTokenSelectControl()
      CType(Me.MEdtText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'MEdtText
      '
      Me.MEdtText.Dock = System.Windows.Forms.DockStyle.Fill
      Me.MEdtText.Location = New System.Drawing.Point(0, 0)
      Me.MEdtText.Name = "MEdtText"
      Me.MEdtText.Size = New System.Drawing.Size(368, 150)
      Me.MEdtText.TabIndex = 0
      '
      'SplitterControl1
      '
      Me.SplitterControl1.Dock = System.Windows.Forms.DockStyle.Right
      Me.SplitterControl1.Location = New System.Drawing.Point(368, 0)
      Me.SplitterControl1.Name = "SplitterControl1"
      Me.SplitterControl1.Size = New System.Drawing.Size(5, 150)
      Me.SplitterControl1.TabIndex = 2
      Me.SplitterControl1.TabStop = False
      '
      'RsTextTokenSelectControl1
      '
      Me.RsTextTokenSelectControl1.Dock = System.Windows.Forms.DockStyle.Right
      Me.RsTextTokenSelectControl1.EditValue = Nothing
      Me.RsTextTokenSelectControl1.Location = New System.Drawing.Point(373, 0)
      Me.RsTextTokenSelectControl1.Name = "RsTextTokenSelectControl1"
      Me.RsTextTokenSelectControl1.ReadOnly = False
      Me.RsTextTokenSelectControl1.Size = New System.Drawing.Size(250, 150)
      Me.RsTextTokenSelectControl1.TabIndex = 8
      '
      'RsMemoEditWithTokens
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.MEdtText)
      Me.Controls.Add(Me.SplitterControl1)
      Me.Controls.Add(Me.RsTextTokenSelectControl1)
      Me.Name = "RsMemoEditWithTokens"
      Me.Size = New System.Drawing.Size(623, 150)
      CType(Me.MEdtText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub

   Friend WithEvents MEdtText As DevExpress.XtraEditors.MemoEdit
   Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
   Friend WithEvents RsTextTokenSelectControl1 As Torvovia.WinUI.RsTextTokenSelectControl
End Class
