<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PivotGridCellDrilldownForm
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
        Me.GridDisplayControl = New Torvovia.WinUI.ReportTemplateDisplayControl
        CType(Me.GridDisplayControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridDisplayControl
        '
        Me.GridDisplayControl.Comments = ""
        Me.GridDisplayControl.DisplayType = Torvovia.Core.PivotReportingTemplate.DisplayTypeIndex.Grid
        Me.GridDisplayControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridDisplayControl.Location = New System.Drawing.Point(0, 0)
        Me.GridDisplayControl.Name = "GridDisplayControl"
        Me.GridDisplayControl.ReadOnly = True
        Me.GridDisplayControl.ShowComments = False
        Me.GridDisplayControl.ShowNavBar = False
        Me.GridDisplayControl.ShowTitle = True
        Me.GridDisplayControl.Size = New System.Drawing.Size(676, 509)
        Me.GridDisplayControl.TabIndex = 0
        Me.GridDisplayControl.GridTitleName = "Grid Container"
        '
        'PivotGridCellDrilldownForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(676, 509)
        Me.Controls.Add(Me.GridDisplayControl)
        Me.Name = "PivotGridCellDrilldownForm"
        Me.Text = "Pivot Drilldown"
        CType(Me.GridDisplayControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridDisplayControl As Torvovia.WinUI.ReportTemplateDisplayControl
End Class
