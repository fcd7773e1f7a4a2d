<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectFilterValues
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
        Me.RadioButtons = New DevExpress.XtraEditors.RadioGroup()
        Me.ListGroup = New System.Windows.Forms.GroupBox()
        Me.RangeControl = New Torvovia.WinUI.ReportRangeControl()
        Me.BtnSelectAll = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnUnselectAll = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnOK = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.RadioButtons.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioButtons
        '
        Me.RadioButtons.EditValue = 0
        Me.RadioButtons.Location = New System.Drawing.Point(12, 7)
        Me.RadioButtons.Name = "RadioButtons"
        Me.RadioButtons.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RadioButtons.Properties.Appearance.Options.UseBackColor = True
        Me.RadioButtons.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RadioButtons.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Select a Range - "), New DevExpress.XtraEditors.Controls.RadioGroupItem(0, "Select individual values")})
        Me.RadioButtons.Size = New System.Drawing.Size(421, 63)
        Me.RadioButtons.TabIndex = 0
        '
        'ListGroup
        '
        Me.ListGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListGroup.Location = New System.Drawing.Point(12, 67)
        Me.ListGroup.Name = "ListGroup"
        Me.ListGroup.Size = New System.Drawing.Size(719, 569)
        Me.ListGroup.TabIndex = 2
        Me.ListGroup.TabStop = False
        '
        'RangeControl
        '
        Me.RangeControl.Location = New System.Drawing.Point(119, 13)
        Me.RangeControl.Name = "RangeControl"
        Me.RangeControl.RangeFrom = Nothing
        Me.RangeControl.RangeTo = Nothing
        Me.RangeControl.Size = New System.Drawing.Size(411, 28)
        Me.RangeControl.TabIndex = 1
        '
        'BtnSelectAll
        '
        Me.BtnSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnSelectAll.Location = New System.Drawing.Point(12, 642)
        Me.BtnSelectAll.Name = "BtnSelectAll"
        Me.BtnSelectAll.Size = New System.Drawing.Size(92, 23)
        Me.BtnSelectAll.TabIndex = 3
        Me.BtnSelectAll.Text = "Select &All"
        '
        'BtnUnselectAll
        '
        Me.BtnUnselectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnUnselectAll.Location = New System.Drawing.Point(110, 642)
        Me.BtnUnselectAll.Name = "BtnUnselectAll"
        Me.BtnUnselectAll.Size = New System.Drawing.Size(92, 23)
        Me.BtnUnselectAll.TabIndex = 4
        Me.BtnUnselectAll.Text = "&Unselect All"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(639, 642)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(92, 23)
        Me.BtnCancel.TabIndex = 6
        Me.BtnCancel.Text = "&Cancel"
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Location = New System.Drawing.Point(541, 642)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(92, 23)
        Me.BtnOK.TabIndex = 5
        Me.BtnOK.Text = "&OK"
        '
        'SelectFilterValues
        '
        Me.AcceptButton = Me.BtnOK
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(743, 677)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnUnselectAll)
        Me.Controls.Add(Me.BtnSelectAll)
        Me.Controls.Add(Me.RangeControl)
        Me.Controls.Add(Me.ListGroup)
        Me.Controls.Add(Me.RadioButtons)
        Me.Name = "SelectFilterValues"
        Me.Text = "Select values for the report"
        CType(Me.RadioButtons.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RadioButtons As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents ListGroup As System.Windows.Forms.GroupBox
    Friend WithEvents RangeControl As Torvovia.WinUI.ReportRangeControl
    Friend WithEvents BtnSelectAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnUnselectAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnOK As DevExpress.XtraEditors.SimpleButton

End Class
