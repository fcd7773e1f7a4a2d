Option Strict On
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectSecurityCheckedListControl
	Inherits Torvovia.WinUI.BaseCheckedListControl

	'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		objObjectEvents = Nothing
		mSysArgs = Nothing
		BusinessObject = Nothing
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        LookUpEditParent = New DevExpress.XtraEditors.LookUpEdit
        LabelControl1 = New DevExpress.XtraEditors.LabelControl
        RadioGroupPropertyName = New DevExpress.XtraEditors.RadioGroup
        CType(Me.CheckedListBoxCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxMain.SuspendLayout()
        CType(LookUpEditParent.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RadioGroupPropertyName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckedListBoxCtrl
        '
        Me.CheckedListBoxCtrl.Location = New System.Drawing.Point(6, 72)
        Me.CheckedListBoxCtrl.Size = New System.Drawing.Size(339, 139)
        Me.CheckedListBoxCtrl.TabIndex = 3
        '
        'GroupBoxMain
        '
        Me.GroupBoxMain.Controls.Add(Me.LabelControl1)
        Me.GroupBoxMain.Controls.Add(Me.RadioGroupPropertyName)
        Me.GroupBoxMain.Controls.Add(Me.LookUpEditParent)
        Me.GroupBoxMain.Size = New System.Drawing.Size(351, 217)
        Me.GroupBoxMain.Controls.SetChildIndex(Me.LookUpEditParent, 0)
        Me.GroupBoxMain.Controls.SetChildIndex(Me.RadioGroupPropertyName, 0)
        Me.GroupBoxMain.Controls.SetChildIndex(Me.LabelControl1, 0)
        Me.GroupBoxMain.Controls.SetChildIndex(Me.CheckedListBoxCtrl, 0)
        '
        'LookUpEditParent
        '
        Me.LookUpEditParent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LookUpEditParent.Location = New System.Drawing.Point(45, 18)
        Me.LookUpEditParent.Name = "LookUpEditParent"
        Me.LookUpEditParent.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditParent.Properties.NullText = ""
        Me.LookUpEditParent.Size = New System.Drawing.Size(299, 20)
        Me.LookUpEditParent.TabIndex = 1
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(7, 21)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(32, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Parent"
        '
        'RadioGroupPropertyName
        '
        Me.RadioGroupPropertyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadioGroupPropertyName.EditValue = "Hidden"
        Me.RadioGroupPropertyName.Location = New System.Drawing.Point(45, 44)
        Me.RadioGroupPropertyName.Name = "RadioGroupPropertyName"
        Me.RadioGroupPropertyName.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("Hidden", "Hidden"), New DevExpress.XtraEditors.Controls.RadioGroupItem("Disabled", "Disabled")})
        Me.RadioGroupPropertyName.Size = New System.Drawing.Size(299, 22)
        Me.RadioGroupPropertyName.TabIndex = 2
        '
        'ObjectSecurityCheckedListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "ObjectSecurityCheckedListControl"
        Me.Size = New System.Drawing.Size(351, 217)
        CType(Me.CheckedListBoxCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxMain.ResumeLayout(False)
        Me.GroupBoxMain.PerformLayout()
        CType(LookUpEditParent.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RadioGroupPropertyName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
	Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
	Friend WithEvents LookUpEditParent As DevExpress.XtraEditors.LookUpEdit
	Friend WithEvents RadioGroupPropertyName As DevExpress.XtraEditors.RadioGroup

End Class
