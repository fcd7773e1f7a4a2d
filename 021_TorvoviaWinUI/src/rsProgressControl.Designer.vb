<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RsProgressControl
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
      Me.ProgressBarCtrl = New DevExpress.XtraEditors.ProgressBarControl
      Me.TxProgressInfo = New DevExpress.XtraEditors.TextEdit
      Me.BtnProgressCancel = New DevExpress.XtraEditors.SimpleButton
      Me.BgwExportProgress = New System.ComponentModel.BackgroundWorker
      CType(Me.ProgressBarCtrl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.TxProgressInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'ProgressBarCtrl
      '
      Me.ProgressBarCtrl.Dock = System.Windows.Forms.DockStyle.Fill
      Me.ProgressBarCtrl.Location = New System.Drawing.Point(174, 0)
      Me.ProgressBarCtrl.Name = "ProgressBarCtrl"
      Me.ProgressBarCtrl.Properties.ShowTitle = True
      Me.ProgressBarCtrl.ShowProgressInTaskBar = True
      Me.ProgressBarCtrl.Size = New System.Drawing.Size(337, 20)
      Me.ProgressBarCtrl.TabIndex = 4
      '
      'TxProgressInfo
      '
      Me.TxProgressInfo.Dock = System.Windows.Forms.DockStyle.Left
      Me.TxProgressInfo.Location = New System.Drawing.Point(0, 0)
      Me.TxProgressInfo.Name = "TxProgressInfo"
      Me.TxProgressInfo.Size = New System.Drawing.Size(174, 20)
      Me.TxProgressInfo.TabIndex = 5
      '
      'BtnProgressCancel
      '
      Me.BtnProgressCancel.Dock = System.Windows.Forms.DockStyle.Right
      Me.BtnProgressCancel.Location = New System.Drawing.Point(511, 0)
      Me.BtnProgressCancel.Name = "BtnProgressCancel"
      Me.BtnProgressCancel.Size = New System.Drawing.Size(108, 20)
      Me.BtnProgressCancel.TabIndex = 3
      Me.BtnProgressCancel.Text = "Cancel"
      '
      'BgwExportProgress
      '
      Me.BgwExportProgress.WorkerReportsProgress = True
      Me.BgwExportProgress.WorkerSupportsCancellation = True
      '
      'RsProgressControl
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.ProgressBarCtrl)
      Me.Controls.Add(Me.TxProgressInfo)
      Me.Controls.Add(Me.BtnProgressCancel)
      Me.Name = "RsProgressControl"
      Me.Size = New System.Drawing.Size(619, 20)
      CType(Me.ProgressBarCtrl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.TxProgressInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub
   Friend WithEvents ProgressBarCtrl As DevExpress.XtraEditors.ProgressBarControl
   Friend WithEvents TxProgressInfo As DevExpress.XtraEditors.TextEdit
   Friend WithEvents BtnProgressCancel As DevExpress.XtraEditors.SimpleButton
   Friend WithEvents BgwExportProgress As System.ComponentModel.BackgroundWorker
End Class
