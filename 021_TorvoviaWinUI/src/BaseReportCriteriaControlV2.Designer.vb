Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DevExpress.XtraEditors
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class BaseReportCriteriaControlV2
    Inherits DevExpress.XtraEditors.XtraUserControl


    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            LoadedReportCriteria = Nothing

            components.Dispose()
        End If
        Me.Parent = Nothing
        objObjectEvents = Nothing
        mSysArgs = Nothing
        _RenreLorSchedule = Nothing
        _CurrentScheduleProcess = Nothing
        MyBase.Dispose(disposing)
    End Sub

    Protected mSysArgs As ISystemArguments
    Protected Friend WithEvents objObjectEvents As IObjectEvents

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'BaseReportCriteriaControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "BaseReportCriteriaControl"
        Me.Size = New System.Drawing.Size(300, 195)
        Me.ResumeLayout(False)

    End Sub

    Public LinqServerModeSource1 As DevExpress.Data.Linq.LinqServerModeSource

End Class
