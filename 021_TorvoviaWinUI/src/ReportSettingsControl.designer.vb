<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportSettingsControl
    Inherits BaseSettingsControl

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
        Me.chkScaleReportPreview = New DevExpress.XtraEditors.CheckEdit()
        Me.cmbReportLogoSizeMode = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.PicCompanyLogo = New DevExpress.XtraEditors.PictureEdit()
        Me.LblCompanyLogoCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LblCompanyLogoHelp = New DevExpress.XtraEditors.LabelControl()
        CType(Me.chkScaleReportPreview.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbReportLogoSizeMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicCompanyLogo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkScaleReportPreview
        '
        Me.chkScaleReportPreview.Location = New System.Drawing.Point(136, 41)
        Me.chkScaleReportPreview.Name = "chkScaleReportPreview"
        Me.chkScaleReportPreview.Properties.Caption = "Scale Report Preview"
        Me.chkScaleReportPreview.Size = New System.Drawing.Size(130, 19)
        Me.chkScaleReportPreview.TabIndex = 0
        '
        'cmbReportLogoSizeMode
        '
        Me.cmbReportLogoSizeMode.Location = New System.Drawing.Point(136, 66)
        Me.cmbReportLogoSizeMode.Name = "cmbReportLogoSizeMode"
        Me.cmbReportLogoSizeMode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbReportLogoSizeMode.Properties.NullText = ""
        Me.cmbReportLogoSizeMode.Size = New System.Drawing.Size(312, 20)
        Me.cmbReportLogoSizeMode.TabIndex = 2
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(20, 69)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(110, 13)
        Me.LabelControl1.TabIndex = 1
        Me.LabelControl1.Text = "Report Logo Size Mode"
        '
        'PicCompanyLogo
        '
        Me.PicCompanyLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicCompanyLogo.Location = New System.Drawing.Point(136, 92)
        Me.PicCompanyLogo.Name = "PicCompanyLogo"
        Me.PicCompanyLogo.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PicCompanyLogo.Size = New System.Drawing.Size(131, 76)
        Me.PicCompanyLogo.TabIndex = 4
        '
        'LblCompanyLogoCaption
        '
        Me.LblCompanyLogoCaption.Location = New System.Drawing.Point(20, 92)
        Me.LblCompanyLogoCaption.Name = "LblCompanyLogoCaption"
        Me.LblCompanyLogoCaption.Size = New System.Drawing.Size(71, 13)
        Me.LblCompanyLogoCaption.TabIndex = 3
        Me.LblCompanyLogoCaption.Text = "Company Logo"
        '
        'LblCompanyLogoHelp
        '
        Me.LblCompanyLogoHelp.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        Me.LblCompanyLogoHelp.Appearance.Options.UseFont = True
        Me.LblCompanyLogoHelp.Appearance.Options.UseTextOptions = True
        Me.LblCompanyLogoHelp.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LblCompanyLogoHelp.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LblCompanyLogoHelp.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LblCompanyLogoHelp.Location = New System.Drawing.Point(32, 111)
        Me.LblCompanyLogoHelp.Name = "LblCompanyLogoHelp"
        Me.LblCompanyLogoHelp.Size = New System.Drawing.Size(89, 57)
        Me.LblCompanyLogoHelp.TabIndex = 5
        Me.LblCompanyLogoHelp.Text = "Right-click on picture box to load image"
        '
        'ReportSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblCompanyLogoHelp)
        Me.Controls.Add(Me.LblCompanyLogoCaption)
        Me.Controls.Add(Me.PicCompanyLogo)
        Me.Controls.Add(Me.chkScaleReportPreview)
        Me.Controls.Add(Me.cmbReportLogoSizeMode)
        Me.Controls.Add(Me.LabelControl1)
        Me.Name = "ReportSettingsControl"
        Me.Size = New System.Drawing.Size(562, 286)
        CType(Me.chkScaleReportPreview.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbReportLogoSizeMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicCompanyLogo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkScaleReportPreview As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmbReportLogoSizeMode As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PicCompanyLogo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LblCompanyLogoCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblCompanyLogoHelp As DevExpress.XtraEditors.LabelControl

End Class
