<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorLogReportCriteria
    Inherits BaseReportCriteriaControlV2

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        If Not (Me.rsMultiAppUserId Is Nothing) Then
            Me.rsMultiAppUserId.Close()
            Me.rsMultiAppUserId = Nothing
        End If
        Me.objObjectEvents = Nothing ' we set to nothing so the event unhooking procedure will work
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rsMultiAppUserId = New Torvovia.WinUI.rsMultiSelectLookupControl
        Me.LblrsMultiAppUserIdCaption = New DevExpress.XtraEditors.LabelControl
        Me.rsDtrErrorTime = New Torvovia.WinUI.rsDateRangeControl
        Me.rsYseNoAnySubmitted = New Torvovia.WinUI.rsYesNoAnyControl
        Me.LblrsYseNoAnySubmittedCaption = New DevExpress.XtraEditors.LabelControl
        CType(Me.rsMultiAppUserId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rsDtrErrorTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rsYseNoAnySubmitted, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblrsMultiAppUserIdCaption
        '
        Me.LblrsMultiAppUserIdCaption.Location = New System.Drawing.Point(16, 8)
        Me.LblrsMultiAppUserIdCaption.Name = "LblrsMultiAppUserIdCaption"
        Me.LblrsMultiAppUserIdCaption.Size = New System.Drawing.Size(66, 23)
        Me.LblrsMultiAppUserIdCaption.TabIndex = 0
        Me.LblrsMultiAppUserIdCaption.Text = "&App User"
        '
        'rsMultiAppUserId
        '
        Me.rsMultiAppUserId.Location = New System.Drawing.Point(185, 8)
        Me.rsMultiAppUserId.Name = "rsMultiAppUserId"
        Me.rsMultiAppUserId.Size = New System.Drawing.Size(492, 21)
        Me.rsMultiAppUserId.TabIndex = 1
        Me.rsMultiAppUserId.ShowAutoFilterRow = True
        Me.rsMultiAppUserId.ShowColumnHeaders = True
        '
        'rsDtrErrorTime
        '
        Me.rsDtrErrorTime.Location = New System.Drawing.Point(185, 40)
        Me.rsDtrErrorTime.CaptionText = "Error Time"
        Me.rsDtrErrorTime.LeftPadding = 3
        Me.rsDtrErrorTime.FromValue = Nothing
        Me.rsDtrErrorTime.ToValue = Nothing
        Me.rsDtrErrorTime.Padding = New System.Windows.Forms.Padding(4, 0, 4, 4)
        Me.rsDtrErrorTime.Name = "rsDtrErrorTime"
        Me.rsDtrErrorTime.Size = New System.Drawing.Size(223, 115)
        Me.rsDtrErrorTime.TabIndex = 2
        Me.rsDtrErrorTime.Text = ""
        '
        'LblrsYseNoAnySubmittedCaption
        '
        Me.LblrsYseNoAnySubmittedCaption.Location = New System.Drawing.Point(16, 155)
        Me.LblrsYseNoAnySubmittedCaption.Name = "LblrsYseNoAnySubmittedCaption"
        Me.LblrsYseNoAnySubmittedCaption.Size = New System.Drawing.Size(72, 23)
        Me.LblrsYseNoAnySubmittedCaption.TabIndex = 3
        Me.LblrsYseNoAnySubmittedCaption.Text = "&Submitted"
        '
        'rsYseNoAnySubmitted
        '
        Me.rsYseNoAnySubmitted.Location = New System.Drawing.Point(185, 155)
        Me.rsYseNoAnySubmitted.Name = "rsYseNoAnySubmitted"
        Me.rsYseNoAnySubmitted.Size = New System.Drawing.Size(280, 20)
        Me.rsYseNoAnySubmitted.TabIndex = 4
        Me.rsYseNoAnySubmitted.Text = ""
        '
        'ErrorLogReportCriteria
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rsMultiAppUserId)
        Me.Controls.Add(Me.LblrsMultiAppUserIdCaption)
        Me.Controls.Add(Me.rsDtrErrorTime)
        Me.Controls.Add(Me.rsYseNoAnySubmitted)
        Me.Controls.Add(Me.LblrsYseNoAnySubmittedCaption)
        Me.Name = "ErrorLogReportCriteria"
        Me.Size = New System.Drawing.Size(693, 187)
        CType(Me.rsMultiAppUserId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rsDtrErrorTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rsYseNoAnySubmitted, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rsMultiAppUserId As Torvovia.WinUI.rsMultiSelectLookupControl
    Friend WithEvents LblrsMultiAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rsDtrErrorTime As Torvovia.WinUI.rsDateRangeControl
    Friend WithEvents rsYseNoAnySubmitted As Torvovia.WinUI.rsYesNoAnyControl
    Friend WithEvents LblrsYseNoAnySubmittedCaption As DevExpress.XtraEditors.LabelControl

End Class
