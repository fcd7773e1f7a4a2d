<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordCriterionControl
    Inherits System.Windows.Forms.UserControl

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
        Me.spnCriterionQuantity = New DevExpress.XtraEditors.SpinEdit()
        Me.lblCriterionName = New DevExpress.XtraEditors.LabelControl()
        CType(Me.spnCriterionQuantity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spnCriterionQuantity
        '
        Me.spnCriterionQuantity.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.spnCriterionQuantity.Location = New System.Drawing.Point(106, 3)
        Me.spnCriterionQuantity.Name = "spnCriterionQuantity"
        Me.spnCriterionQuantity.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.spnCriterionQuantity.Size = New System.Drawing.Size(100, 20)
        Me.spnCriterionQuantity.TabIndex = 0
        '
        'lblCriterionName
        '
        Me.lblCriterionName.Location = New System.Drawing.Point(3, 6)
        Me.lblCriterionName.Name = "lblCriterionName"
        Me.lblCriterionName.Size = New System.Drawing.Size(90, 13)
        Me.lblCriterionName.TabIndex = 1
        Me.lblCriterionName.Text = "Password Criterion"
        '
        'PasswordCriterionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblCriterionName)
        Me.Controls.Add(Me.spnCriterionQuantity)
        Me.Name = "PasswordCriterionControl"
        Me.Size = New System.Drawing.Size(211, 26)
        CType(Me.spnCriterionQuantity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents spnCriterionQuantity As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lblCriterionName As DevExpress.XtraEditors.LabelControl

End Class
