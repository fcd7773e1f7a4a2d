<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailForm))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl
        Me.TxtToEmail = New DevExpress.XtraEditors.MRUEdit
        Me.TxtAttachments = New DevExpress.XtraEditors.TextEdit
        Me.TxtFromEmail = New DevExpress.XtraEditors.TextEdit
        Me.TxtEmailBody = New DevExpress.XtraEditors.MemoEdit
        Me.TxtSubject = New DevExpress.XtraEditors.TextEdit
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LcSubject = New DevExpress.XtraLayout.LayoutControlItem
        Me.LcBody = New DevExpress.XtraLayout.LayoutControlItem
        Me.LcFromEmail = New DevExpress.XtraLayout.LayoutControlItem
        Me.LcAttachments = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.BtnSendEmail = New DevExpress.XtraEditors.SimpleButton
        Me.ChkBccSender = New DevExpress.XtraEditors.CheckEdit
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.TxtToEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAttachments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFromEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtEmailBody.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSubject.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcSubject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcBody, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcFromEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkBccSender.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LayoutControl1.Controls.Add(Me.TxtToEmail)
        Me.LayoutControl1.Controls.Add(Me.TxtAttachments)
        Me.LayoutControl1.Controls.Add(Me.TxtFromEmail)
        Me.LayoutControl1.Controls.Add(Me.TxtEmailBody)
        Me.LayoutControl1.Controls.Add(Me.TxtSubject)
        Me.LayoutControl1.Location = New System.Drawing.Point(12, 12)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(377, 195)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'TxtToEmail
        '
        Me.TxtToEmail.Location = New System.Drawing.Point(76, 36)
        Me.TxtToEmail.Name = "TxtToEmail"
        Me.TxtToEmail.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TxtToEmail.Properties.DropDownRows = 10
        Me.TxtToEmail.Properties.MaxItemCount = 20
        Me.TxtToEmail.Size = New System.Drawing.Size(289, 20)
        Me.TxtToEmail.StyleController = Me.LayoutControl1
        Me.TxtToEmail.TabIndex = 5
        '
        'TxtAttachments
        '
        Me.TxtAttachments.Location = New System.Drawing.Point(76, 84)
        Me.TxtAttachments.Name = "TxtAttachments"
        Me.TxtAttachments.Properties.ReadOnly = True
        Me.TxtAttachments.Size = New System.Drawing.Size(289, 20)
        Me.TxtAttachments.StyleController = Me.LayoutControl1
        Me.TxtAttachments.TabIndex = 4
        Me.TxtAttachments.TabStop = False
        '
        'TxtFromEmail
        '
        Me.TxtFromEmail.Location = New System.Drawing.Point(76, 12)
        Me.TxtFromEmail.Name = "TxtFromEmail"
        Me.TxtFromEmail.Size = New System.Drawing.Size(289, 20)
        Me.TxtFromEmail.StyleController = Me.LayoutControl1
        Me.TxtFromEmail.TabIndex = 4
        '
        'TxtEmailBody
        '
        Me.TxtEmailBody.Location = New System.Drawing.Point(12, 108)
        Me.TxtEmailBody.Name = "TxtEmailBody"
        Me.TxtEmailBody.Size = New System.Drawing.Size(353, 75)
        Me.TxtEmailBody.StyleController = Me.LayoutControl1
        Me.TxtEmailBody.TabIndex = 3
        '
        'TxtSubject
        '
        Me.TxtSubject.Location = New System.Drawing.Point(76, 60)
        Me.TxtSubject.Name = "TxtSubject"
        Me.TxtSubject.Size = New System.Drawing.Size(289, 20)
        Me.TxtSubject.StyleController = Me.LayoutControl1
        Me.TxtSubject.TabIndex = 3
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LcSubject, Me.LcBody, Me.LcFromEmail, Me.LcAttachments, Me.LayoutControlItem1})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(377, 195)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LcSubject
        '
        Me.LcSubject.Control = Me.TxtSubject
        Me.LcSubject.CustomizationFormText = "Subject"
        Me.LcSubject.Location = New System.Drawing.Point(0, 48)
        Me.LcSubject.Name = "LcSubject"
        Me.LcSubject.Size = New System.Drawing.Size(357, 24)
        Me.LcSubject.Text = "Subject"
        Me.LcSubject.TextLocation = DevExpress.Utils.Locations.Left
        Me.LcSubject.TextSize = New System.Drawing.Size(61, 13)
        '
        'LcBody
        '
        Me.LcBody.Control = Me.TxtEmailBody
        Me.LcBody.CustomizationFormText = "LayoutControlItem3"
        Me.LcBody.Location = New System.Drawing.Point(0, 96)
        Me.LcBody.Name = "LcBody"
        Me.LcBody.Size = New System.Drawing.Size(357, 79)
        Me.LcBody.TextLocation = DevExpress.Utils.Locations.Left
        Me.LcBody.TextSize = New System.Drawing.Size(0, 0)
        Me.LcBody.TextVisible = False
        '
        'LcFromEmail
        '
        Me.LcFromEmail.Control = Me.TxtFromEmail
        Me.LcFromEmail.CustomizationFormText = "From"
        Me.LcFromEmail.Location = New System.Drawing.Point(0, 0)
        Me.LcFromEmail.Name = "LcFromEmail"
        Me.LcFromEmail.Size = New System.Drawing.Size(357, 24)
        Me.LcFromEmail.Text = "From"
        Me.LcFromEmail.TextLocation = DevExpress.Utils.Locations.Left
        Me.LcFromEmail.TextSize = New System.Drawing.Size(61, 13)
        '
        'LcAttachments
        '
        Me.LcAttachments.Control = Me.TxtAttachments
        Me.LcAttachments.CustomizationFormText = "Attachments"
        Me.LcAttachments.Location = New System.Drawing.Point(0, 72)
        Me.LcAttachments.Name = "LcAttachments"
        Me.LcAttachments.Size = New System.Drawing.Size(357, 24)
        Me.LcAttachments.Text = "Attachments"
        Me.LcAttachments.TextLocation = DevExpress.Utils.Locations.Left
        Me.LcAttachments.TextSize = New System.Drawing.Size(61, 13)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.TxtToEmail
        Me.LayoutControlItem1.CustomizationFormText = "To"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(357, 24)
        Me.LayoutControlItem1.Text = "To"
        Me.LayoutControlItem1.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(61, 13)
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.ImageOptions.Image = My.Resources.Resources.Editor_Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(318, 220)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 25)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "&Cancel"
        '
        'BtnSendEmail
        '
        Me.BtnSendEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSendEmail.ImageOptions.Image = My.Resources.Resources.Mail
        Me.BtnSendEmail.Location = New System.Drawing.Point(205, 220)
        Me.BtnSendEmail.Name = "BtnSendEmail"
        Me.BtnSendEmail.Size = New System.Drawing.Size(107, 25)
        Me.BtnSendEmail.TabIndex = 2
        Me.BtnSendEmail.Text = "&Send Email"
        '
        'ChkBccSender
        '
        Me.ChkBccSender.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkBccSender.Location = New System.Drawing.Point(17, 226)
        Me.ChkBccSender.Name = "ChkBccSender"
        Me.ChkBccSender.Properties.Caption = "Send me a copy"
        Me.ChkBccSender.Size = New System.Drawing.Size(115, 19)
        Me.ChkBccSender.TabIndex = 3
        Me.ChkBccSender.ToolTip = "Sends a BCC copy of the email to your email address"
        Me.ChkBccSender.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.ChkBccSender.ToolTipTitle = "Send Me a copy"
        '
        'EmailForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 257)
        Me.Controls.Add(Me.ChkBccSender)
        Me.Controls.Add(Me.BtnSendEmail)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.LayoutControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EmailForm"
        Me.Text = "Email"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.TxtToEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAttachments.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFromEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtEmailBody.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSubject.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcSubject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcBody, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcFromEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkBccSender.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Private WithEvents LcSubject As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LcFromEmail As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents LcBody As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
    Private WithEvents BtnSendEmail As DevExpress.XtraEditors.SimpleButton
    Private WithEvents TxtEmailBody As DevExpress.XtraEditors.MemoEdit
    Private WithEvents TxtSubject As DevExpress.XtraEditors.TextEdit
    Private WithEvents TxtFromEmail As DevExpress.XtraEditors.TextEdit
    Private WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Private WithEvents ChkBccSender As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TxtAttachments As DevExpress.XtraEditors.TextEdit
    Private WithEvents LcAttachments As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtToEmail As DevExpress.XtraEditors.MRUEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
End Class
