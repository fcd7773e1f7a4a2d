Option Explicit On
Option Infer Off
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ApplicationMetricsSettingsControl
    Inherits BaseSettingsControl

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
        Dim TrackBarLabel1 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim TrackBarLabel2 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim TrackBarLabel3 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim TrackBarLabel4 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Me.ChkMetricsEnabled = New DevExpress.XtraEditors.CheckEdit()
        Me.LblWriteToDbAfterNRecordings = New DevExpress.XtraEditors.LabelControl()
        Me.LblKeepRecordingsForNDays = New DevExpress.XtraEditors.LabelControl()
        Me.TbcWriteToDbAfterNRecordings = New DevExpress.XtraEditors.TrackBarControl()
        Me.TbcKeepRecordingForNDays = New DevExpress.XtraEditors.TrackBarControl()
        CType(Me.ChkMetricsEnabled.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TbcWriteToDbAfterNRecordings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TbcWriteToDbAfterNRecordings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TbcKeepRecordingForNDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TbcKeepRecordingForNDays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChkMetricsEnabled
        '
        Me.ChkMetricsEnabled.Location = New System.Drawing.Point(3, 3)
        Me.ChkMetricsEnabled.Name = "ChkMetricsEnabled"
        Me.ChkMetricsEnabled.Properties.Caption = "Metrics Enabled"
        Me.ChkMetricsEnabled.Size = New System.Drawing.Size(130, 19)
        Me.ChkMetricsEnabled.TabIndex = 1
        '
        'LblWriteToDbAfterNRecordings
        '
        Me.LblWriteToDbAfterNRecordings.Location = New System.Drawing.Point(3, 28)
        Me.LblWriteToDbAfterNRecordings.Name = "LblWriteToDbAfterNRecordings"
        Me.LblWriteToDbAfterNRecordings.Size = New System.Drawing.Size(184, 13)
        Me.LblWriteToDbAfterNRecordings.TabIndex = 3
        Me.LblWriteToDbAfterNRecordings.Text = "Write To Database After N Recordings"
        '
        'LblKeepRecordingsForNDays
        '
        Me.LblKeepRecordingsForNDays.Location = New System.Drawing.Point(3, 104)
        Me.LblKeepRecordingsForNDays.Name = "LblKeepRecordingsForNDays"
        Me.LblKeepRecordingsForNDays.Size = New System.Drawing.Size(136, 13)
        Me.LblKeepRecordingsForNDays.TabIndex = 4
        Me.LblKeepRecordingsForNDays.Text = "Keep Recordings For N Days"
        '
        'TbcWriteToDbAfterNRecordings
        '
        Me.TbcWriteToDbAfterNRecordings.EditValue = 50
        Me.TbcWriteToDbAfterNRecordings.Location = New System.Drawing.Point(193, 13)
        Me.TbcWriteToDbAfterNRecordings.Name = "TbcWriteToDbAfterNRecordings"
        Me.TbcWriteToDbAfterNRecordings.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TbcWriteToDbAfterNRecordings.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TrackBarLabel1.Label = "50"
        TrackBarLabel1.Value = 50
        TrackBarLabel2.Label = "500"
        TrackBarLabel2.Value = 500
        Me.TbcWriteToDbAfterNRecordings.Properties.Labels.AddRange(New DevExpress.XtraEditors.Repository.TrackBarLabel() {TrackBarLabel1, TrackBarLabel2})
        Me.TbcWriteToDbAfterNRecordings.Properties.Maximum = 500
        Me.TbcWriteToDbAfterNRecordings.Properties.Minimum = 50
        Me.TbcWriteToDbAfterNRecordings.Properties.ShowLabels = True
        Me.TbcWriteToDbAfterNRecordings.Properties.TickFrequency = 50
        Me.TbcWriteToDbAfterNRecordings.Size = New System.Drawing.Size(366, 72)
        Me.TbcWriteToDbAfterNRecordings.TabIndex = 6
        Me.TbcWriteToDbAfterNRecordings.Value = 50
        '
        'TbcKeepRecordingForNDays
        '
        Me.TbcKeepRecordingForNDays.EditValue = 30
        Me.TbcKeepRecordingForNDays.Location = New System.Drawing.Point(193, 91)
        Me.TbcKeepRecordingForNDays.Name = "TbcKeepRecordingForNDays"
        Me.TbcKeepRecordingForNDays.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TbcKeepRecordingForNDays.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TrackBarLabel3.Label = "30"
        TrackBarLabel3.Value = 30
        TrackBarLabel4.Label = "180"
        TrackBarLabel4.Value = 180
        Me.TbcKeepRecordingForNDays.Properties.Labels.AddRange(New DevExpress.XtraEditors.Repository.TrackBarLabel() {TrackBarLabel3, TrackBarLabel4})
        Me.TbcKeepRecordingForNDays.Properties.Maximum = 180
        Me.TbcKeepRecordingForNDays.Properties.Minimum = 30
        Me.TbcKeepRecordingForNDays.Properties.ShowLabels = True
        Me.TbcKeepRecordingForNDays.Properties.TickFrequency = 10
        Me.TbcKeepRecordingForNDays.Size = New System.Drawing.Size(366, 72)
        Me.TbcKeepRecordingForNDays.TabIndex = 7
        Me.TbcKeepRecordingForNDays.Value = 30
        '
        'ApplicationMetricsSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TbcKeepRecordingForNDays)
        Me.Controls.Add(Me.TbcWriteToDbAfterNRecordings)
        Me.Controls.Add(Me.LblKeepRecordingsForNDays)
        Me.Controls.Add(Me.LblWriteToDbAfterNRecordings)
        Me.Controls.Add(Me.ChkMetricsEnabled)
        Me.Name = "ApplicationMetricsSettingsControl"
        CType(Me.ChkMetricsEnabled.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TbcWriteToDbAfterNRecordings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TbcWriteToDbAfterNRecordings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TbcKeepRecordingForNDays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TbcKeepRecordingForNDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkMetricsEnabled As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LblWriteToDbAfterNRecordings As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblKeepRecordingsForNDays As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TbcWriteToDbAfterNRecordings As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents TbcKeepRecordingForNDays As DevExpress.XtraEditors.TrackBarControl

End Class
