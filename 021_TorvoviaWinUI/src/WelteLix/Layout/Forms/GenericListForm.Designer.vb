Namespace WelteLix.Layout.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericListForm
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
        Me.BtnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PnlBottom = New DevExpress.XtraEditors.PanelControl()
        Me.PnlOkCancel = New DevExpress.XtraEditors.PanelControl()
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnOk = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        CType(Me.PnlOkCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlOkCancel.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnSave
        '
        Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSave.Enabled = False
        Me.BtnSave.Location = New System.Drawing.Point(10, 7)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(75, 23)
        Me.BtnSave.TabIndex = 2
        Me.BtnSave.Text = "Sa&ve"
        Me.BtnSave.Visible = False
        '
        'PnlBottom
        '
        Me.PnlBottom.Controls.Add(Me.PnlOkCancel)
        Me.PnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlBottom.Location = New System.Drawing.Point(0, 403)
        Me.PnlBottom.Name = "PnlBottom"
        Me.PnlBottom.Size = New System.Drawing.Size(584, 43)
        Me.PnlBottom.TabIndex = 0
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlOkCancel.Controls.Add(Me.BtnCancel)
        Me.PnlOkCancel.Controls.Add(Me.BtnOk)
        Me.PnlOkCancel.Controls.Add(Me.BtnSave)
        Me.PnlOkCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlOkCancel.Location = New System.Drawing.Point(413, 2)
        Me.PnlOkCancel.Name = "PnlOkCancel"
        Me.PnlOkCancel.Size = New System.Drawing.Size(169, 39)
        Me.PnlOkCancel.TabIndex = 2
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(91, 6)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 24)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "&Close"
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.Location = New System.Drawing.Point(10, 6)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 24)
        Me.BtnOk.TabIndex = 0
        Me.BtnOk.Text = "&OK"
        '
        'GenericListForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(584, 446)
        Me.Controls.Add(Me.PnlBottom)
        Me.Name = "GenericListForm"
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        CType(Me.PnlOkCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlOkCancel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected Friend WithEvents PnlBottom As DevExpress.XtraEditors.PanelControl
    Protected Friend WithEvents PnlOkCancel As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnSave As DevExpress.XtraEditors.SimpleButton
End Class
End Namespace
