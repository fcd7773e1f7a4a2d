Namespace Dapper.ReportControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppLogCriteriaControl
    Inherits BaseReportCriteriaControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppLogCriteriaControl))
        Me.rsDtrCreatedDateTime = New RsDateTimeRangeControl()
        Me.LblrsMultiAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.rsMultiAppUserId = New rsMultiSelectLookupControl()
        Me.ChkIsFlagged = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.rsDtrCreatedDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rsMultiAppUserId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsFlagged.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rsDtrCreatedDateTime
        '
        Me.rsDtrCreatedDateTime.Location = New System.Drawing.Point(185, 8)
        Me.rsDtrCreatedDateTime.CaptionText = "Created Date Time"
        Me.rsDtrCreatedDateTime.LeftPadding = 3
        Me.rsDtrCreatedDateTime.FromValue = Nothing
        Me.rsDtrCreatedDateTime.ToValue = Nothing
        Me.rsDtrCreatedDateTime.Padding = New System.Windows.Forms.Padding(4, 0, 4, 4)
        Me.rsDtrCreatedDateTime.Name = "rsDtrCreatedDateTime"
        Me.rsDtrCreatedDateTime.Size = New System.Drawing.Size(269, 115)
        Me.rsDtrCreatedDateTime.TabIndex = 0
        Me.rsDtrCreatedDateTime.Text = ""
        '
        'LblrsMultiAppUserIdCaption
        '
        Me.LblrsMultiAppUserIdCaption.Location = New System.Drawing.Point(16, 123)
        Me.LblrsMultiAppUserIdCaption.Name = "LblrsMultiAppUserIdCaption"
        Me.LblrsMultiAppUserIdCaption.Size = New System.Drawing.Size(66, 23)
        Me.LblrsMultiAppUserIdCaption.TabIndex = 1
        Me.LblrsMultiAppUserIdCaption.Text = "&App User"
        '
        'rsMultiAppUserId
        '
        Me.rsMultiAppUserId.EditMask = ""
        Me.rsMultiAppUserId.EditValue = Nothing
        Me.rsMultiAppUserId.ReadOnly = False
        Me.rsMultiAppUserId.SelectedIDs = CType(resources.GetObject("rsMultiAppUserId"), System.Collections.Generic.List(Of Object))
        Me.rsMultiAppUserId.ShowAutoFilterRow = True
        Me.rsMultiAppUserId.ShowColumnHeaders = True
        Me.rsMultiAppUserId.ShowSelectionButtons = False
        Me.rsMultiAppUserId.Location = New System.Drawing.Point(185, 123)
        Me.rsMultiAppUserId.Name = "rsMultiAppUserId"
        Me.rsMultiAppUserId.Size = New System.Drawing.Size(160, 21)
        Me.rsMultiAppUserId.TabIndex = 2
        Me.rsMultiAppUserId.ShowAutoFilterRow = True
        Me.rsMultiAppUserId.ShowColumnHeaders = True
        '
        'ChkIsFlagged
        '
        Me.ChkIsFlagged.EditValue = 2
        Me.ChkIsFlagged.Location = New System.Drawing.Point(185, 155)
        Me.ChkIsFlagged.Properties.AllowGrayed = True
        Me.ChkIsFlagged.Properties.ValueGrayed = "2"
        Me.ChkIsFlagged.Name = "ChkIsFlagged"
        Me.ChkIsFlagged.Size = New System.Drawing.Size(90, 24)
        Me.ChkIsFlagged.TabIndex = 3
        Me.ChkIsFlagged.Text = "Is Flagged"
        '
        'AppLogCriteriaControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rsDtrCreatedDateTime)
        Me.Controls.Add(Me.rsMultiAppUserId)
        Me.Controls.Add(Me.LblrsMultiAppUserIdCaption)
        Me.Controls.Add(Me.ChkIsFlagged)
        Me.Name = "AppLogCriteriaControl"
        Me.Size = New System.Drawing.Size(470, 180)
        CType(Me.rsDtrCreatedDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rsMultiAppUserId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsFlagged.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rsDtrCreatedDateTime As RsDateTimeRangeControl
    Friend WithEvents rsMultiAppUserId As rsMultiSelectLookupControl
    Friend WithEvents LblrsMultiAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ChkIsFlagged As DevExpress.XtraEditors.CheckEdit

End Class
End Namespace
