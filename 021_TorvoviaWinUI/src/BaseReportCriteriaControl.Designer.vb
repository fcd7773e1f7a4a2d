<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseReportCriteriaControl
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Component Designer generated code"
    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            Me.LoadedReportCriteria = Nothing
            components.Dispose()
        End If
        Parent = Nothing
        Me.objObjectEvents = Nothing
        Me.mSysArgs = Nothing
        Me._RenreLorSchedule = Nothing
        Me._CurrentScheduleProcess = Nothing

        MyBase.Dispose(disposing)
    End Sub

    Public WithEvents LinqServerModeSource1 As DevExpress.Data.Linq.LinqServerModeSource

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LinqServerModeSource1 = New DevExpress.Data.Linq.LinqServerModeSource()
        CType(Me.LinqServerModeSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LinqServerModeSource1
        '
        '
        'BaseReportCriteriaControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "BaseReportCriteriaControl"
        Me.Size = New System.Drawing.Size(300, 195)
        CType(Me.LinqServerModeSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
