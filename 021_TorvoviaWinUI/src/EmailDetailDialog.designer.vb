<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailDetailDialog
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailDetailDialog))
    Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
    Me.btnSend = New DevExpress.XtraEditors.SimpleButton()
    Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
    Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
    Me.MemoEdit1 = New DevExpress.XtraEditors.MemoEdit()
    Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
    Me.txtFrom = New DevExpress.XtraEditors.TextEdit()
    Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
    Me.txtTo = New DevExpress.XtraEditors.TextEdit()
    Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
    Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
    Me.txtSubject = New DevExpress.XtraEditors.TextEdit()
    CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControl1.SuspendLayout()
    CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelControl2.SuspendLayout()
    CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtSubject.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'PanelControl1
    '
    Me.PanelControl1.Controls.Add(Me.btnSend)
    Me.PanelControl1.Controls.Add(Me.btnCancel)
    Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.PanelControl1.Location = New System.Drawing.Point(0, 312)
    Me.PanelControl1.Name = "PanelControl1"
    Me.PanelControl1.Size = New System.Drawing.Size(308, 34)
    Me.PanelControl1.TabIndex = 0
    '
    'btnSend
    '
    Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnSend.ImageOptions.Image = My.Resources.Resources.Mail
    Me.btnSend.Location = New System.Drawing.Point(139, 6)
    Me.btnSend.Name = "btnSend"
    Me.btnSend.Size = New System.Drawing.Size(77, 23)
    Me.btnSend.TabIndex = 5
    Me.btnSend.Text = "Send"
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.ImageOptions.Image = My.Resources.Resources.Editor_Cancel
    Me.btnCancel.Location = New System.Drawing.Point(220, 6)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(77, 23)
    Me.btnCancel.TabIndex = 6
    Me.btnCancel.Text = "Cancel"
    '
    'PanelControl2
    '
    Me.PanelControl2.Controls.Add(Me.MemoEdit1)
    Me.PanelControl2.Controls.Add(Me.LabelControl3)
    Me.PanelControl2.Controls.Add(Me.txtFrom)
    Me.PanelControl2.Controls.Add(Me.LabelControl4)
    Me.PanelControl2.Controls.Add(Me.txtTo)
    Me.PanelControl2.Controls.Add(Me.LabelControl1)
    Me.PanelControl2.Controls.Add(Me.LabelControl2)
    Me.PanelControl2.Controls.Add(Me.txtSubject)
    Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.PanelControl2.Location = New System.Drawing.Point(0, 0)
    Me.PanelControl2.Name = "PanelControl2"
    Me.PanelControl2.Size = New System.Drawing.Size(308, 312)
    Me.PanelControl2.TabIndex = 2
    '
    'MemoEdit1
    '
    Me.MemoEdit1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.MemoEdit1.Location = New System.Drawing.Point(66, 94)
    Me.MemoEdit1.Name = "MemoEdit1"
    Me.MemoEdit1.Size = New System.Drawing.Size(230, 212)
    Me.MemoEdit1.TabIndex = 4
    '
    'LabelControl3
    '
    Me.LabelControl3.Location = New System.Drawing.Point(13, 41)
    Me.LabelControl3.Name = "LabelControl3"
    Me.LabelControl3.Size = New System.Drawing.Size(24, 13)
    Me.LabelControl3.TabIndex = 20
    Me.LabelControl3.Text = "From"
    '
    'txtFrom
    '
    Me.txtFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtFrom.Location = New System.Drawing.Point(66, 38)
    Me.txtFrom.Name = "txtFrom"
    Me.txtFrom.Size = New System.Drawing.Size(230, 20)
    Me.txtFrom.TabIndex = 2
    '
    'LabelControl4
    '
    Me.LabelControl4.Location = New System.Drawing.Point(13, 15)
    Me.LabelControl4.Name = "LabelControl4"
    Me.LabelControl4.Size = New System.Drawing.Size(12, 13)
    Me.LabelControl4.TabIndex = 18
    Me.LabelControl4.Text = "To"
    '
    'txtTo
    '
    Me.txtTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtTo.Location = New System.Drawing.Point(66, 12)
    Me.txtTo.Name = "txtTo"
    Me.txtTo.Size = New System.Drawing.Size(230, 20)
    Me.txtTo.TabIndex = 1
    '
    'LabelControl1
    '
    Me.LabelControl1.Location = New System.Drawing.Point(13, 95)
    Me.LabelControl1.Name = "LabelControl1"
    Me.LabelControl1.Size = New System.Drawing.Size(24, 13)
    Me.LabelControl1.TabIndex = 16
    Me.LabelControl1.Text = "Body"
    '
    'LabelControl2
    '
    Me.LabelControl2.Location = New System.Drawing.Point(13, 69)
    Me.LabelControl2.Name = "LabelControl2"
    Me.LabelControl2.Size = New System.Drawing.Size(36, 13)
    Me.LabelControl2.TabIndex = 14
    Me.LabelControl2.Text = "Subject"
    '
    'txtSubject
    '
    Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtSubject.Location = New System.Drawing.Point(66, 66)
    Me.txtSubject.Name = "txtSubject"
    Me.txtSubject.Size = New System.Drawing.Size(230, 20)
    Me.txtSubject.TabIndex = 3
    '
    'EmailDetailDialog
    '
    Me.AcceptButton = Me.btnSend
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(308, 346)
    Me.Controls.Add(Me.PanelControl2)
    Me.Controls.Add(Me.PanelControl1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "EmailDetailDialog"
    Me.Text = "Email Detail Dialog"
    CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControl1.ResumeLayout(False)
    CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelControl2.ResumeLayout(False)
    Me.PanelControl2.PerformLayout()
    CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtSubject.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
	Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
  Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
  Friend WithEvents btnSend As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents MemoEdit1 As DevExpress.XtraEditors.MemoEdit
  Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
  Friend WithEvents txtFrom As DevExpress.XtraEditors.TextEdit
  Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
  Friend WithEvents txtTo As DevExpress.XtraEditors.TextEdit
  Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
  Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
  Friend WithEvents txtSubject As DevExpress.XtraEditors.TextEdit
End Class
