<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileImportExportControl
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.txtFile = New DevExpress.XtraEditors.ButtonEdit
        Me.lblSelectFile = New DevExpress.XtraEditors.LabelControl
        Me.pbProgress = New DevExpress.XtraEditors.ProgressBarControl
        Me.lblProgressCaption = New DevExpress.XtraEditors.LabelControl
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.ButtonsPanel = New DevExpress.XtraEditors.PanelControl
        CType(Me.txtFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonsPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ButtonsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.Location = New System.Drawing.Point(104, 3)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.txtFile.Size = New System.Drawing.Size(332, 20)
        Me.txtFile.TabIndex = 0
        '
        'lblSelectFile
        '
        Me.lblSelectFile.Location = New System.Drawing.Point(3, 6)
        Me.lblSelectFile.Name = "lblSelectFile"
        Me.lblSelectFile.Size = New System.Drawing.Size(71, 13)
        Me.lblSelectFile.TabIndex = 1
        Me.lblSelectFile.Text = "File to Import :"
        '
        'pbProgress
        '
        Me.pbProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProgress.Location = New System.Drawing.Point(3, 56)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(433, 18)
        Me.pbProgress.TabIndex = 2
        Me.pbProgress.Visible = False
        '
        'lblProgressCaption
        '
        Me.lblProgressCaption.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgressCaption.Appearance.Options.UseTextOptions = True
        Me.lblProgressCaption.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblProgressCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblProgressCaption.Location = New System.Drawing.Point(3, 25)
        Me.lblProgressCaption.Name = "lblProgressCaption"
        Me.lblProgressCaption.Size = New System.Drawing.Size(433, 25)
        Me.lblProgressCaption.TabIndex = 5
        Me.lblProgressCaption.Text = "Ready..."
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Image = My.Resources.Resources.Valid_16
        Me.btnOk.Location = New System.Drawing.Point(267, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(88, 25)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "Import"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Image = My.Resources.Resources.Editor_Cancel
        Me.btnCancel.Location = New System.Drawing.Point(361, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'ButtonsPanel
        '
        Me.ButtonsPanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ButtonsPanel.Controls.Add(Me.btnCancel)
        Me.ButtonsPanel.Controls.Add(Me.btnOk)
        Me.ButtonsPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonsPanel.Location = New System.Drawing.Point(0, 77)
        Me.ButtonsPanel.Name = "ButtonsPanel"
        Me.ButtonsPanel.Size = New System.Drawing.Size(439, 29)
        Me.ButtonsPanel.TabIndex = 6
        '
        'FileImportExportControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonsPanel)
        Me.Controls.Add(Me.lblProgressCaption)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.lblSelectFile)
        Me.Controls.Add(Me.txtFile)
        Me.Name = "FileImportExportControl"
        Me.Size = New System.Drawing.Size(439, 106)
        CType(Me.txtFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonsPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ButtonsPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents txtFile As DevExpress.XtraEditors.ButtonEdit
    Protected WithEvents lblSelectFile As DevExpress.XtraEditors.LabelControl
    Protected WithEvents pbProgress As DevExpress.XtraEditors.ProgressBarControl
    Protected WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents lblProgressCaption As DevExpress.XtraEditors.LabelControl
    Protected WithEvents ButtonsPanel As DevExpress.XtraEditors.PanelControl
End Class
