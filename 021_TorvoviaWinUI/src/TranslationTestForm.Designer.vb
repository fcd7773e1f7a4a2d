<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TranslationTestForm
    Inherits BaseForms.BaseForm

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
        Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.btnTranslationTextList = New DevExpress.XtraEditors.SimpleButton()
        Me.RsLookupControl1 = New rsLookupControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DateEdit1 = New DevExpress.XtraEditors.DateEdit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RsLookupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        CType(Me.DateEdit1.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmbAppUserId
        '
        Me.CmbAppUserId.Location = New System.Drawing.Point(144, 12)
        Me.CmbAppUserId.Name = "CmbAppUserId"
        Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserId.Properties.NullText = ""
        Me.CmbAppUserId.Size = New System.Drawing.Size(492, 20)
        Me.CmbAppUserId.TabIndex = 3
        '
        'LblCmbAppUserIdCaption
        '
        Me.LblCmbAppUserIdCaption.Location = New System.Drawing.Point(14, 12)
        Me.LblCmbAppUserIdCaption.Name = "LblCmbAppUserIdCaption"
        Me.LblCmbAppUserIdCaption.Size = New System.Drawing.Size(44, 13)
        Me.LblCmbAppUserIdCaption.TabIndex = 2
        Me.LblCmbAppUserIdCaption.Text = "&App User"
        '
        'btnTranslationTextList
        '
        Me.btnTranslationTextList.Location = New System.Drawing.Point(707, 9)
        Me.btnTranslationTextList.Name = "btnTranslationTextList"
        Me.btnTranslationTextList.Size = New System.Drawing.Size(207, 23)
        Me.btnTranslationTextList.TabIndex = 4
        Me.btnTranslationTextList.Text = "Translation Text List ..."
        '
        'RsLookupControl1
        '
        Me.RsLookupControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.RsLookupControl1.Appearance.Options.UseBackColor = True
        Me.RsLookupControl1.AutoShowCompleteList = False
        Me.RsLookupControl1.CaptionText = "Caption"
        Me.RsLookupControl1.CaptionWidth = 67
        Me.RsLookupControl1.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.RsLookupControl1.ConnectionString = Nothing
        Me.RsLookupControl1.DisplayMember = ""
        Me.RsLookupControl1.DisplayText = "Display Text"
        Me.RsLookupControl1.FindMember = ""
        Me.RsLookupControl1.LeftPadding = 0
        Me.RsLookupControl1.Location = New System.Drawing.Point(9, 271)
        Me.RsLookupControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.RsLookupControl1.Name = "RsLookupControl1"
        Me.RsLookupControl1.Size = New System.Drawing.Size(498, 20)
        Me.RsLookupControl1.TabIndex = 5
        Me.RsLookupControl1.TableName = ""
        Me.RsLookupControl1.ValueMember = ""
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Location = New System.Drawing.Point(465, 172)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(449, 226)
        Me.Panel1.TabIndex = 6
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(449, 153)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(441, 127)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(441, 127)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(441, 127)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'DateEdit1
        '
        Me.DateEdit1.EditValue = Nothing
        Me.DateEdit1.Location = New System.Drawing.Point(144, 38)
        Me.DateEdit1.Name = "DateEdit1"
        Me.DateEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DateEdit1.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DateEdit1.Size = New System.Drawing.Size(100, 20)
        Me.DateEdit1.TabIndex = 7
        '
        'TranslationTestForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1044, 522)
        Me.Controls.Add(Me.DateEdit1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.RsLookupControl1)
        Me.Controls.Add(Me.btnTranslationTextList)
        Me.Controls.Add(Me.CmbAppUserId)
        Me.Controls.Add(Me.LblCmbAppUserIdCaption)
        Me.Name = "TranslationTestForm"
        Me.Text = "Translation Test Form"
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RsLookupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        CType(Me.DateEdit1.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnTranslationTextList As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RsLookupControl1 As rsLookupControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DateEdit1 As DevExpress.XtraEditors.DateEdit
End Class
