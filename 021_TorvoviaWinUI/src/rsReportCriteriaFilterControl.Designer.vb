<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rsReportCriteriaFilterControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        objObjectEvents = Nothing

        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOptions = New DevExpress.XtraEditors.SimpleButton()
        Me.RangeControl = New WinUI.ReportRangeControl()
        Me.cmbMultiSelect = New WinUI.rsMultiSelectLookupControl()
        CType(Me.cmbMultiSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOptions
        '
        Me.btnOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOptions.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.btnOptions.Appearance.BackColor2 = System.Drawing.SystemColors.Control
        Me.btnOptions.Appearance.Options.UseBackColor = True
        Me.btnOptions.Location = New System.Drawing.Point(412, 2)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(29, 20)
        Me.btnOptions.TabIndex = 62
        Me.btnOptions.Text = "..."
        '
        'RangeControl
        '
        Me.RangeControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RangeControl.Location = New System.Drawing.Point(0, 0)
        Me.RangeControl.Name = "RangeControl"
        Me.RangeControl.RangeFrom = Nothing
        Me.RangeControl.RangeTo = Nothing
        Me.RangeControl.Size = New System.Drawing.Size(409, 24)
        Me.RangeControl.TabIndex = 63
        '
        'cmbMultiSelect
        '
        Me.cmbMultiSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMultiSelect.EditValue = Nothing
        Me.cmbMultiSelect.IsInitializing = False
        Me.cmbMultiSelect.Location = New System.Drawing.Point(0, 2)
        Me.cmbMultiSelect.Name = "cmbMultiSelect"
        Me.cmbMultiSelect.Size = New System.Drawing.Size(409, 20)
        Me.cmbMultiSelect.TabIndex = 9
        '
        'rsReportCriteriaFilterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RangeControl)
        Me.Controls.Add(Me.btnOptions)
        Me.Controls.Add(Me.cmbMultiSelect)
        Me.Name = "rsReportCriteriaFilterControl"
        Me.Size = New System.Drawing.Size(444, 26)
        CType(Me.cmbMultiSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbMultiSelect As rsMultiSelectLookupControl
    Friend WithEvents btnOptions As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RangeControl As WinUI.ReportRangeControl

End Class
