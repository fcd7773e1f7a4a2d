<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportTranslationsDataSetForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportTranslationsDataSetForm))
        Me.rsTranslationFile = New Torvovia.WinUI.rsFileLookUpControl()
        Me.BtnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnImport = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.rsTranslationFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rsTranslationFile
        '
        Me.rsTranslationFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rsTranslationFile.AutoSize = True
        Me.rsTranslationFile.CaptionText = "Translation File"
        Me.rsTranslationFile.CaptionWidth = 100
        Me.rsTranslationFile.DialogTitle = "Open Translation File"
        Me.rsTranslationFile.Filter = "Data Files (*.xml)|*.xml|All files (*.*)|*.*"
        Me.rsTranslationFile.FilterIndex = 0
        Me.rsTranslationFile.InitialDirectory = ""
        Me.rsTranslationFile.LeftPadding = 0
        Me.rsTranslationFile.Location = New System.Drawing.Point(12, 12)
        Me.rsTranslationFile.Name = "rsTranslationFile"
        Me.rsTranslationFile.Size = New System.Drawing.Size(583, 20)
        Me.rsTranslationFile.TabIndex = 0
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.Image = My.Resources.Resources.BO_Rules
        Me.BtnClose.Location = New System.Drawing.Point(520, 49)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 2
        Me.BtnClose.Text = "Close"
        '
        'BtnImport
        '
        Me.BtnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImport.Image = My.Resources.Resources.MenuBar_Save
        Me.BtnImport.Location = New System.Drawing.Point(439, 49)
        Me.BtnImport.Name = "BtnImport"
        Me.BtnImport.Size = New System.Drawing.Size(75, 23)
        Me.BtnImport.TabIndex = 1
        Me.BtnImport.Text = "Import"
        '
        'ImportTranslationsDataSetForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(607, 84)
        Me.Controls.Add(Me.BtnImport)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.rsTranslationFile)
        Me.TranslationEnabled = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ImportTranslationsDataSetForm"
        Me.Text = "Import Translations"
        CType(Me.rsTranslationFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rsTranslationFile As rsFileLookUpControl
    Friend WithEvents BtnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnImport As DevExpress.XtraEditors.SimpleButton
End Class
