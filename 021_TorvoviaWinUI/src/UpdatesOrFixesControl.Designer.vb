<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdatesOrFixesControl
    Inherits Torvovia.WinUI.BaseSettingsControl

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
        Me.BtnUpdateTableOrViewNameInPivotReportingTemplates = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'BtnUpdateTableOrViewNameInPivotReportingTemplates
        '
        Me.BtnUpdateTableOrViewNameInPivotReportingTemplates.Location = New System.Drawing.Point(12, 13)
        Me.BtnUpdateTableOrViewNameInPivotReportingTemplates.Name = "BtnUpdateTableOrViewNameInPivotReportingTemplates"
        Me.BtnUpdateTableOrViewNameInPivotReportingTemplates.Size = New System.Drawing.Size(304, 23)
        Me.BtnUpdateTableOrViewNameInPivotReportingTemplates.TabIndex = 0
        Me.BtnUpdateTableOrViewNameInPivotReportingTemplates.Text = "Update TableOrViewName In PivotReportingTemplates"
        '
        'UpdatesOrFixesControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BtnUpdateTableOrViewNameInPivotReportingTemplates)
        Me.Name = "UpdatesOrFixesControl"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnUpdateTableOrViewNameInPivotReportingTemplates As DevExpress.XtraEditors.SimpleButton
End Class
