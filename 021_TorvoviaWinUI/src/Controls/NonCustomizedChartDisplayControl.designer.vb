Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class NonCustomizedChartDisplayControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        ChartControl1 = New DevExpress.XtraCharts.ChartControl()
        DirectCast(ChartControl1, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        ' 
        ' ChartControl1
        ' 
        ChartControl1.Dock = DockStyle.Fill
        ChartControl1.Location = New Point(0, 0)
        ChartControl1.Name = "ChartControl1"
        ChartControl1.PaletteName = "Pastel Kit"
        ChartControl1.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
        ChartControl1.Size = New Size(385, 277)
        ChartControl1.TabIndex = 0
        ' 
        ' NonCustomizedChartDisplayControl
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Me.Controls.Add(ChartControl1)
        Name = "NonCustomizedChartDisplayControl"
        Size = New Size(385, 277)
        DirectCast(ChartControl1, Global.System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Protected WithEvents ChartControl1 As DevExpress.XtraCharts.ChartControl

End Class
End Namespace
