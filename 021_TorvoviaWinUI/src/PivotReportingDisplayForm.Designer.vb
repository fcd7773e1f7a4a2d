<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class PivotReportingDisplayForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TemplateDisplayControl = New Torvovia.WinUI.ReportTemplateDisplayControl()
        CType(Me.TemplateDisplayControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TemplateDisplayControl
        '
        Me.TemplateDisplayControl.Comments = ""
        Me.TemplateDisplayControl.DisplayType = Torvovia.Core.PivotReportingTemplate.DisplayTypeIndex.Report
        Me.TemplateDisplayControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TemplateDisplayControl.Location = New System.Drawing.Point(0, 0)
        Me.TemplateDisplayControl.Name = "TemplateDisplayControl"
        Me.TemplateDisplayControl.ReadOnlyWithSaveAs = False
        Me.TemplateDisplayControl.RefreshDataMethod = Nothing
        Me.TemplateDisplayControl.ReportFiltersDescription = Nothing
        Me.TemplateDisplayControl.ShowNavBar = False
        Me.TemplateDisplayControl.ShowTitle = True
        Me.TemplateDisplayControl.Size = New System.Drawing.Size(793, 573)
        Me.TemplateDisplayControl.TabIndex = 0
        Me.TemplateDisplayControl.GridTitleName = "Grid Container"
        '
        'PivotReportingDisplayForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(793, 573)
        Me.Controls.Add(Me.TemplateDisplayControl)
        Me.Name = "PivotReportingDisplayForm"
        Me.Text = "Pivot Reporting Display Form"
        CType(Me.TemplateDisplayControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents TemplateDisplayControl As ReportTemplateDisplayControl


End Class
