<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ApplicationMetricsCriteria
    Inherits Torvovia.WinUI.BaseReportCriteriaControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        If rsMultiApplicationMetricActivityId IsNot Nothing Then
            rsMultiApplicationMetricActivityId.Close()
            rsMultiApplicationMetricActivityId = Nothing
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
        Me.rsDtrDated = New Torvovia.WinUI.RsDateTimeRangeControl()
        Me.rsMultiApplicationMetricActivityId = New Torvovia.WinUI.rsMultiSelectLookupControl()
        Me.LblrsMultiApplicationMetricActivityIdCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.rsDtrDated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rsMultiApplicationMetricActivityId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rsDtrDated
        '
        Me.rsDtrDated.Location = New System.Drawing.Point(206, 8)
        Me.rsDtrDated.CaptionText = "Dated"
        Me.rsDtrDated.LeftPadding = 3
        Me.rsDtrDated.FromValue = Nothing
        Me.rsDtrDated.ToValue = Nothing
        Me.rsDtrDated.Padding = New System.Windows.Forms.Padding(4, 0, 4, 4)
        Me.rsDtrDated.Name = "rsDtrDated"
        Me.rsDtrDated.Size = New System.Drawing.Size(269, 115)
        Me.rsDtrDated.TabIndex = 0
        Me.rsDtrDated.Text = ""
        '
        'LblrsMultiApplicationMetricActivityIdCaption
        '
        Me.LblrsMultiApplicationMetricActivityIdCaption.Location = New System.Drawing.Point(16, 123)
        Me.LblrsMultiApplicationMetricActivityIdCaption.Name = "LblrsMultiApplicationMetricActivityIdCaption"
        Me.LblrsMultiApplicationMetricActivityIdCaption.Size = New System.Drawing.Size(180, 23)
        Me.LblrsMultiApplicationMetricActivityIdCaption.TabIndex = 1
        Me.LblrsMultiApplicationMetricActivityIdCaption.Text = "&Application Metric Activity"
        '
        'rsMultiApplicationMetricActivityId
        '
        Me.rsMultiApplicationMetricActivityId.Location = New System.Drawing.Point(206, 123)
        Me.rsMultiApplicationMetricActivityId.Name = "rsMultiApplicationMetricActivityId"
        Me.rsMultiApplicationMetricActivityId.Size = New System.Drawing.Size(492, 21)
        Me.rsMultiApplicationMetricActivityId.TabIndex = 2
        Me.rsMultiApplicationMetricActivityId.ShowAutoFilterRow = True
        Me.rsMultiApplicationMetricActivityId.ShowColumnHeaders = True
        '
        'ApplicationMetricsCriteria
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rsDtrDated)
        Me.Controls.Add(Me.rsMultiApplicationMetricActivityId)
        Me.Controls.Add(Me.LblrsMultiApplicationMetricActivityIdCaption)
        Me.Name = "ApplicationMetricsCriteria"
        Me.Size = New System.Drawing.Size(714, 155)
        CType(Me.rsDtrDated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rsMultiApplicationMetricActivityId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rsDtrDated As RsDateTimeRangeControl
    Friend WithEvents rsMultiApplicationMetricActivityId As rsMultiSelectLookupControl
    Friend WithEvents LblrsMultiApplicationMetricActivityIdCaption As DevExpress.XtraEditors.LabelControl
End Class
