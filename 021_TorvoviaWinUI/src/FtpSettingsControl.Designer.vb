<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FtpSettingsControl
    Inherits BaseSettingsControl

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
        Dim trackBarLabel1 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim trackBarLabel2 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim trackBarLabel3 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim trackBarLabel4 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim trackBarLabel5 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Me.TbcRemoveLogItemsOlderThanNDays = New DevExpress.XtraEditors.TrackBarControl()
        Me.LblRemoveLogItemsOlderThanNDays = New DevExpress.XtraEditors.LabelControl()
        CType(Me.TbcRemoveLogItemsOlderThanNDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TbcRemoveLogItemsOlderThanNDays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TbcRemoveLogItemsOlderThanNDays
        '
        Me.TbcRemoveLogItemsOlderThanNDays.EditValue = 90
        Me.TbcRemoveLogItemsOlderThanNDays.Location = New System.Drawing.Point(214, 3)
        Me.TbcRemoveLogItemsOlderThanNDays.Name = "TbcRemoveLogItemsOlderThanNDays"
        Me.TbcRemoveLogItemsOlderThanNDays.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TbcRemoveLogItemsOlderThanNDays.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        trackBarLabel1.Label = "0"
        trackBarLabel2.Label = "90"
        trackBarLabel2.Value = 90
        trackBarLabel3.Label = "180"
        trackBarLabel3.Value = 180
        trackBarLabel4.Label = "360"
        trackBarLabel4.Value = 360
        trackBarLabel5.Label = "500"
        trackBarLabel5.Value = 500
        Me.TbcRemoveLogItemsOlderThanNDays.Properties.Labels.AddRange(New DevExpress.XtraEditors.Repository.TrackBarLabel() {trackBarLabel1, trackBarLabel2, trackBarLabel3, trackBarLabel4, trackBarLabel5})
        Me.TbcRemoveLogItemsOlderThanNDays.Properties.LargeChange = 10
        Me.TbcRemoveLogItemsOlderThanNDays.Properties.Maximum = 500
        Me.TbcRemoveLogItemsOlderThanNDays.Properties.ShowLabels = True
        Me.TbcRemoveLogItemsOlderThanNDays.Properties.ShowLabelsForHiddenTicks = True
        Me.TbcRemoveLogItemsOlderThanNDays.Properties.TickFrequency = 30
        Me.TbcRemoveLogItemsOlderThanNDays.Size = New System.Drawing.Size(505, 72)
        Me.TbcRemoveLogItemsOlderThanNDays.TabIndex = 8
        Me.TbcRemoveLogItemsOlderThanNDays.Value = 90
        '
        'LblRemoveLogItemsOlderThanNDays
        '
        Me.LblRemoveLogItemsOlderThanNDays.Location = New System.Drawing.Point(12, 16)
        Me.LblRemoveLogItemsOlderThanNDays.Name = "LblRemoveLogItemsOlderThanNDays"
        Me.LblRemoveLogItemsOlderThanNDays.Size = New System.Drawing.Size(182, 13)
        Me.LblRemoveLogItemsOlderThanNDays.TabIndex = 7
        Me.LblRemoveLogItemsOlderThanNDays.Text = "Remove Log Items Older Than N Days"
        '
        'FtpSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TbcRemoveLogItemsOlderThanNDays)
        Me.Controls.Add(Me.LblRemoveLogItemsOlderThanNDays)
        Me.Name = "FtpSettingsControl"
        Me.Size = New System.Drawing.Size(734, 190)
        CType(Me.TbcRemoveLogItemsOlderThanNDays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TbcRemoveLogItemsOlderThanNDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TbcRemoveLogItemsOlderThanNDays As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents LblRemoveLogItemsOlderThanNDays As DevExpress.XtraEditors.LabelControl

End Class
