<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RsPasswordEdit
   Inherits Torvovia.WinUI.rsBaseEdit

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
      Me.TxEditPassword = New DevExpress.XtraEditors.TextEdit()
      CType(Me.TxEditPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'TxEditPassword
      '
      Me.TxEditPassword.Dock = System.Windows.Forms.DockStyle.Fill
      Me.TxEditPassword.Location = New System.Drawing.Point(0, 0)
      Me.TxEditPassword.Name = "TxEditPassword"
      Me.TxEditPassword.Properties.Mask.UseMaskAsDisplayFormat = True
      Me.TxEditPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
      Me.TxEditPassword.Properties.UseSystemPasswordChar = True
      Me.TxEditPassword.Size = New System.Drawing.Size(200, 20)
      Me.TxEditPassword.TabIndex = 0
      '
      'RsPasswordEdit
      '
      Me.Controls.Add(Me.TxEditPassword)
      Me.Name = "RsPasswordEdit"
      Me.Size = New System.Drawing.Size(200, 19)
      CType(Me.TxEditPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub

   Friend WithEvents TxEditPassword As DevExpress.XtraEditors.TextEdit
End Class
