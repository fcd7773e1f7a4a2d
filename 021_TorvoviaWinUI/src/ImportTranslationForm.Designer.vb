<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportTranslationForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm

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
        Me.gcImportExcel = New DevExpress.XtraEditors.GroupControl()
        Me.btnSetGuessAllOff = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSetGuessAllOn = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.chkGuessAllJet = New DevExpress.XtraEditors.CheckEdit()
        Me.lblLanguages = New DevExpress.XtraEditors.LabelControl()
        Me.lblStatus = New DevExpress.XtraEditors.LabelControl()
        Me.chkGuessAllAce = New DevExpress.XtraEditors.CheckEdit()
        Me.txtStatus = New DevExpress.XtraEditors.MemoEdit()
        Me.rsTranslationFileLookUp = New Torvovia.WinUI.rsFileLookUpControl()
        Me.cboLanguages = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.btnImportTranslations = New DevExpress.XtraEditors.SimpleButton()
        Me.btnExportTranslations = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gcImportExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcImportExcel.SuspendLayout()
        CType(Me.chkGuessAllJet.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGuessAllAce.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStatus.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rsTranslationFileLookUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboLanguages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcImportExcel
        '
        Me.gcImportExcel.Controls.Add(Me.btnSetGuessAllOff)
        Me.gcImportExcel.Controls.Add(Me.btnSetGuessAllOn)
        Me.gcImportExcel.Controls.Add(Me.LabelControl2)
        Me.gcImportExcel.Controls.Add(Me.LabelControl1)
        Me.gcImportExcel.Controls.Add(Me.chkGuessAllJet)
        Me.gcImportExcel.Controls.Add(Me.lblLanguages)
        Me.gcImportExcel.Controls.Add(Me.lblStatus)
        Me.gcImportExcel.Controls.Add(Me.chkGuessAllAce)
        Me.gcImportExcel.Controls.Add(Me.txtStatus)
        Me.gcImportExcel.Controls.Add(Me.rsTranslationFileLookUp)
        Me.gcImportExcel.Controls.Add(Me.cboLanguages)
        Me.gcImportExcel.Location = New System.Drawing.Point(12, 12)
        Me.gcImportExcel.Name = "gcImportExcel"
        Me.gcImportExcel.Size = New System.Drawing.Size(663, 308)
        Me.gcImportExcel.TabIndex = 10
        Me.gcImportExcel.Text = "Import Excel File"
        '
        'btnSetGuessAllOff
        '
        Me.btnSetGuessAllOff.ImageOptions.Image = My.Resources.Resources.MenuBar_Close
        Me.btnSetGuessAllOff.Location = New System.Drawing.Point(524, 272)
        Me.btnSetGuessAllOff.Name = "btnSetGuessAllOff"
        Me.btnSetGuessAllOff.Size = New System.Drawing.Size(121, 23)
        Me.btnSetGuessAllOff.TabIndex = 11
        Me.btnSetGuessAllOff.Text = "Set Guess All OFF"
        '
        'btnSetGuessAllOn
        '
        Me.btnSetGuessAllOn.ImageOptions.Image = My.Resources.Resources.Valid_16
        Me.btnSetGuessAllOn.Location = New System.Drawing.Point(524, 243)
        Me.btnSetGuessAllOn.Name = "btnSetGuessAllOn"
        Me.btnSetGuessAllOn.Size = New System.Drawing.Size(121, 23)
        Me.btnSetGuessAllOn.TabIndex = 10
        Me.btnSetGuessAllOn.Text = "Set Guess All ON"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(17, 282)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(311, 13)
        Me.LabelControl2.TabIndex = 9
        Me.LabelControl2.Text = "NOTE: You may need to run as admininstrator to update settings"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(174, 96)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(315, 13)
        Me.LabelControl1.TabIndex = 5
        Me.LabelControl1.Text = "Deselect any languages you do not wish to import translations for"
        '
        'chkGuessAllJet
        '
        Me.chkGuessAllJet.Enabled = False
        Me.chkGuessAllJet.Location = New System.Drawing.Point(17, 257)
        Me.chkGuessAllJet.Name = "chkGuessAllJet"
        Me.chkGuessAllJet.Properties.Caption = "Jet (Excel) Guess all rows"
        Me.chkGuessAllJet.Size = New System.Drawing.Size(160, 19)
        Me.chkGuessAllJet.TabIndex = 1
        '
        'lblLanguages
        '
        Me.lblLanguages.Location = New System.Drawing.Point(82, 73)
        Me.lblLanguages.Name = "lblLanguages"
        Me.lblLanguages.Size = New System.Drawing.Size(52, 13)
        Me.lblLanguages.TabIndex = 4
        Me.lblLanguages.Text = "Languages"
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(17, 121)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(35, 13)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "Status:"
        '
        'chkGuessAllAce
        '
        Me.chkGuessAllAce.Enabled = False
        Me.chkGuessAllAce.Location = New System.Drawing.Point(17, 232)
        Me.chkGuessAllAce.Name = "chkGuessAllAce"
        Me.chkGuessAllAce.Properties.Caption = "Ace (Excel 12.0) Guess all rows"
        Me.chkGuessAllAce.Size = New System.Drawing.Size(184, 19)
        Me.chkGuessAllAce.TabIndex = 0
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(17, 140)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.Size = New System.Drawing.Size(628, 86)
        Me.txtStatus.TabIndex = 2
        '
        'rsTranslationFileLookUp
        '
        Me.rsTranslationFileLookUp.AllowExploreFolder = False
        Me.rsTranslationFileLookUp.CaptionText = "Translation File Location"
        Me.rsTranslationFileLookUp.CaptionWidth = 128
        Me.rsTranslationFileLookUp.DialogTitle = ""
        Me.rsTranslationFileLookUp.FileName = ""
        Me.rsTranslationFileLookUp.Filter = "Excel Worksheets|*.xls;*.xlsx"
        Me.rsTranslationFileLookUp.InitialDirectory = ""
        Me.rsTranslationFileLookUp.LeftPadding = 0
        Me.rsTranslationFileLookUp.Location = New System.Drawing.Point(26, 34)
        Me.rsTranslationFileLookUp.Name = "rsTranslationFileLookUp"
        Me.rsTranslationFileLookUp.Size = New System.Drawing.Size(611, 20)
        Me.rsTranslationFileLookUp.TabIndex = 1
        '
        'cboLanguages
        '
        Me.cboLanguages.Location = New System.Drawing.Point(140, 70)
        Me.cboLanguages.Name = "cboLanguages"
        Me.cboLanguages.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboLanguages.Size = New System.Drawing.Size(441, 20)
        Me.cboLanguages.TabIndex = 0
        '
        'btnImportTranslations
        '
        Me.btnImportTranslations.ImageOptions.Image = My.Resources.Resources.MenuBar_ExportToExcel
        Me.btnImportTranslations.Location = New System.Drawing.Point(286, 326)
        Me.btnImportTranslations.Name = "btnImportTranslations"
        Me.btnImportTranslations.Size = New System.Drawing.Size(200, 23)
        Me.btnImportTranslations.TabIndex = 11
        Me.btnImportTranslations.Text = "Import Translations"
        '
        'btnExportTranslations
        '
        Me.btnExportTranslations.ImageOptions.Image = My.Resources.Resources.MenuBar_Copy
        Me.btnExportTranslations.Location = New System.Drawing.Point(12, 326)
        Me.btnExportTranslations.Name = "btnExportTranslations"
        Me.btnExportTranslations.Size = New System.Drawing.Size(200, 23)
        Me.btnExportTranslations.TabIndex = 12
        Me.btnExportTranslations.Text = "Export Translations"
        '
        'btnClose
        '
        Me.btnClose.ImageOptions.Image = My.Resources.Resources.Editor_Cancel
        Me.btnClose.Location = New System.Drawing.Point(600, 326)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        '
        'ImportTranslationForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(685, 359)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnExportTranslations)
        Me.Controls.Add(Me.btnImportTranslations)
        Me.Controls.Add(Me.gcImportExcel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "ImportTranslationForm"
        Me.Text = "Import Translations"
        CType(Me.gcImportExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcImportExcel.ResumeLayout(False)
        Me.gcImportExcel.PerformLayout()
        CType(Me.chkGuessAllJet.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGuessAllAce.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStatus.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rsTranslationFileLookUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboLanguages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gcImportExcel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnSetGuessAllOff As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSetGuessAllOn As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkGuessAllJet As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblLanguages As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStatus As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkGuessAllAce As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtStatus As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents rsTranslationFileLookUp As rsFileLookUpControl
    Friend WithEvents cboLanguages As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents btnImportTranslations As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnExportTranslations As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
End Class
