<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaveTemplateDialog
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.components = New System.ComponentModel.Container()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.TxtSaveTempalteName = New DevExpress.XtraEditors.TextEdit()
        Me.LkpAppUserId = New DevExpress.XtraEditors.LookUpEdit()
        Me.BtnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.TxtOriginalTemplateName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.TxtSaveTempalteName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LkpAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtOriginalTemplateName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(12, 12)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(78, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Template Name:"
        '
        'TxtSaveTempalteName
        '
        Me.TxtSaveTempalteName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSaveTempalteName.Location = New System.Drawing.Point(96, 35)
        Me.TxtSaveTempalteName.Name = "TxtSaveTempalteName"
        Me.TxtSaveTempalteName.Size = New System.Drawing.Size(321, 20)
        Me.TxtSaveTempalteName.TabIndex = 3
        '
        'LkpAppUserId
        '
        Me.LkpAppUserId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LkpAppUserId.Location = New System.Drawing.Point(96, 61)
        Me.LkpAppUserId.Name = "LkpAppUserId"
        Me.LkpAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LkpAppUserId.Size = New System.Drawing.Size(321, 20)
        Me.LkpAppUserId.TabIndex = 5
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.Image = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Save
        Me.BtnOk.Location = New System.Drawing.Point(286, 107)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 23)
        Me.BtnOk.TabIndex = 6
        Me.BtnOk.Text = "&Save"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(12, 38)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(39, 13)
        Me.LabelControl2.TabIndex = 2
        Me.LabelControl2.Text = "Save As"
        '
        'TxtOriginalTemplateName
        '
        Me.TxtOriginalTemplateName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtOriginalTemplateName.Location = New System.Drawing.Point(96, 9)
        Me.TxtOriginalTemplateName.Name = "TxtOriginalTemplateName"
        Me.TxtOriginalTemplateName.Properties.ReadOnly = True
        Me.TxtOriginalTemplateName.Size = New System.Drawing.Size(321, 20)
        Me.TxtOriginalTemplateName.TabIndex = 1
        Me.TxtOriginalTemplateName.TabStop = False
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(12, 64)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(22, 13)
        Me.LabelControl3.TabIndex = 4
        Me.LabelControl3.Text = "User"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = Global.Torvovia.WinUI.My.Resources.Resources.BO_Rules
        Me.BtnCancel.Location = New System.Drawing.Point(367, 107)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 7
        Me.BtnCancel.Text = "&Cancel"
        '
        'SaveTemplateDialog
        '
        Me.AcceptButton = Me.BtnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(454, 142)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.TxtOriginalTemplateName)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.LkpAppUserId)
        Me.Controls.Add(Me.TxtSaveTempalteName)
        Me.Controls.Add(Me.LabelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SaveTemplateDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Save Template"
        CType(Me.TxtSaveTempalteName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LkpAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtOriginalTemplateName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Private WithEvents TxtSaveTempalteName As DevExpress.XtraEditors.TextEdit
    Private WithEvents LkpAppUserId As DevExpress.XtraEditors.LookUpEdit
    Private WithEvents BtnOk As DevExpress.XtraEditors.SimpleButton
    Private WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
    Private WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Private WithEvents TxtOriginalTemplateName As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Private WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
