<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MinTranslationTextEdit
    Inherits Torvovia.WinUI.BaseForms.BaseDapperEditForm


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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MinTranslationTextEdit))
        Me.TxtFindText = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtFindTextCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtReplaceText = New DevExpress.XtraEditors.MemoEdit()
        Me.LblMEdtReplaceTextCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbTranslationTypeId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbTranslationTypeIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.ChkIsEnumMessage = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFindText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtReplaceText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbTranslationTypeId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsEnumMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 198)
        Me.PanelControlButtons.Size = New System.Drawing.Size(690, 35)
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(608, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(529, 7)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(604, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(525, 7)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(450, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        '
        'TxtFindText
        '
        Me.TxtFindText.Location = New System.Drawing.Point(144, 12)
        Me.TxtFindText.Name = "TxtFindText"
        Me.TxtFindText.Properties.MaxLength = 150
        Me.TxtFindText.Size = New System.Drawing.Size(530, 20)
        Me.TxtFindText.TabIndex = 1
        '
        'LblTxtFindTextCaption
        '
        Me.LblTxtFindTextCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtFindTextCaption.Name = "LblTxtFindTextCaption"
        Me.LblTxtFindTextCaption.Size = New System.Drawing.Size(45, 13)
        Me.LblTxtFindTextCaption.TabIndex = 0
        Me.LblTxtFindTextCaption.Text = "&Find Text"
        '
        'MEdtReplaceText
        '
        Me.MEdtReplaceText.Location = New System.Drawing.Point(144, 38)
        Me.MEdtReplaceText.Name = "MEdtReplaceText"
        Me.MEdtReplaceText.Size = New System.Drawing.Size(333, 97)
        Me.MEdtReplaceText.TabIndex = 3
        '
        'LblMEdtReplaceTextCaption
        '
        Me.LblMEdtReplaceTextCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblMEdtReplaceTextCaption.Name = "LblMEdtReplaceTextCaption"
        Me.LblMEdtReplaceTextCaption.Size = New System.Drawing.Size(63, 13)
        Me.LblMEdtReplaceTextCaption.TabIndex = 2
        Me.LblMEdtReplaceTextCaption.Text = "&Replace Text"
        '
        'CmbTranslationTypeId
        '
        Me.CmbTranslationTypeId.Location = New System.Drawing.Point(144, 147)
        Me.CmbTranslationTypeId.Name = "CmbTranslationTypeId"
        Me.CmbTranslationTypeId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbTranslationTypeId.Properties.NullText = ""
        Me.CmbTranslationTypeId.Size = New System.Drawing.Size(333, 20)
        Me.CmbTranslationTypeId.TabIndex = 5
        '
        'LblCmbTranslationTypeIdCaption
        '
        Me.LblCmbTranslationTypeIdCaption.Location = New System.Drawing.Point(16, 147)
        Me.LblCmbTranslationTypeIdCaption.Name = "LblCmbTranslationTypeIdCaption"
        Me.LblCmbTranslationTypeIdCaption.Size = New System.Drawing.Size(80, 13)
        Me.LblCmbTranslationTypeIdCaption.TabIndex = 4
        Me.LblCmbTranslationTypeIdCaption.Text = "&Translation Type"
        '
        'ChkIsEnumMessage
        '
        Me.ChkIsEnumMessage.Location = New System.Drawing.Point(16, 173)
        Me.ChkIsEnumMessage.Name = "ChkIsEnumMessage"
        Me.ChkIsEnumMessage.Properties.Caption = "Is Enum Message"
        Me.ChkIsEnumMessage.Size = New System.Drawing.Size(110, 19)
        Me.ChkIsEnumMessage.TabIndex = 6
        Me.ChkIsEnumMessage.Visible = False
        '
        'TranslationTextEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(690, 233)
        Me.Controls.Add(Me.TxtFindText)
        Me.Controls.Add(Me.LblTxtFindTextCaption)
        Me.Controls.Add(Me.MEdtReplaceText)
        Me.Controls.Add(Me.LblMEdtReplaceTextCaption)
        Me.Controls.Add(Me.CmbTranslationTypeId)
        Me.Controls.Add(Me.LblCmbTranslationTypeIdCaption)
        Me.Controls.Add(Me.ChkIsEnumMessage)
        Me.Name = "TranslationTextEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Translation Text - Edit"
        Me.Controls.SetChildIndex(Me.ChkIsEnumMessage, 0)
        Me.Controls.SetChildIndex(Me.LblCmbTranslationTypeIdCaption, 0)
        Me.Controls.SetChildIndex(Me.CmbTranslationTypeId, 0)
        Me.Controls.SetChildIndex(Me.LblMEdtReplaceTextCaption, 0)
        Me.Controls.SetChildIndex(Me.MEdtReplaceText, 0)
        Me.Controls.SetChildIndex(Me.LblTxtFindTextCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtFindText, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFindText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtReplaceText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbTranslationTypeId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsEnumMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtFindTextCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtFindText As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblMEdtReplaceTextCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtReplaceText As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblCmbTranslationTypeIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbTranslationTypeId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ChkIsEnumMessage As DevExpress.XtraEditors.CheckEdit
End Class
