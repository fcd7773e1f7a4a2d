<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppLogLayoutEditControl
    Inherits RsBaseLayoutEditControl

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
        Me.LayoutCtrlEdit = New DevExpress.XtraLayout.LayoutControl()
        Me.DtpCreatedDateTime = New DevExpress.XtraEditors.DateEdit()
        Me.ChkIsFlagged = New DevExpress.XtraEditors.CheckEdit()
        Me.TxtAppLogType = New DevExpress.XtraEditors.TextEdit()
        Me.TxtAppLogKey = New DevExpress.XtraEditors.TextEdit()
        Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit()
        Me.TxtExecutionTimeSeconds = New DevExpress.XtraEditors.TextEdit()
        Me.MEdtAppLogMessage = New DevExpress.XtraEditors.MemoEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LciCreatedDateTime = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciAppLogType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciAppLogKey = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciAppUserId = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciExecutionTimeSeconds = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciAppLogMessage = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EsiIsFlagged = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LciIsFlagged = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutCtrlEdit.SuspendLayout()
        CType(Me.DtpCreatedDateTime.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpCreatedDateTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsFlagged.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAppLogType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAppLogKey.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtExecutionTimeSeconds.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtAppLogMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciCreatedDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciAppLogType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciAppLogKey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciAppUserId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciExecutionTimeSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciAppLogMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EsiIsFlagged, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciIsFlagged, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutCtrlEdit
        '
        Me.LayoutCtrlEdit.Controls.Add(Me.DtpCreatedDateTime)
        Me.LayoutCtrlEdit.Controls.Add(Me.ChkIsFlagged)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtAppLogType)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtAppLogKey)
        Me.LayoutCtrlEdit.Controls.Add(Me.CmbAppUserId)
        Me.LayoutCtrlEdit.Controls.Add(Me.TxtExecutionTimeSeconds)
        Me.LayoutCtrlEdit.Controls.Add(Me.MEdtAppLogMessage)
        Me.LayoutCtrlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutCtrlEdit.Location = New System.Drawing.Point(0, 0)
        Me.LayoutCtrlEdit.Name = "LayoutCtrlEdit"
        Me.LayoutCtrlEdit.Root = Me.Root
        Me.LayoutCtrlEdit.Size = New System.Drawing.Size(709, 268)
        Me.LayoutCtrlEdit.TabIndex = 0
        Me.LayoutCtrlEdit.Text = "LayoutControl1"
        '
        'DtpCreatedDateTime
        '
        Me.DtpCreatedDateTime.EditValue = CType(New Date(2099, 12, 31, 0, 0, 0, 0), Object)
        Me.DtpCreatedDateTime.Location = New System.Drawing.Point(130, 12)
        Me.DtpCreatedDateTime.MaximumSize = New System.Drawing.Size(200, 0)
        Me.DtpCreatedDateTime.MinimumSize = New System.Drawing.Size(200, 0)
        Me.DtpCreatedDateTime.Name = "DtpCreatedDateTime"
        Me.DtpCreatedDateTime.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DtpCreatedDateTime.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtpCreatedDateTime.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtpCreatedDateTime.Properties.Mask.EditMask = "g"
        Me.DtpCreatedDateTime.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.DtpCreatedDateTime.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpCreatedDateTime.Size = New System.Drawing.Size(200, 20)
        Me.DtpCreatedDateTime.StyleController = Me.LayoutCtrlEdit
        Me.DtpCreatedDateTime.TabIndex = 1
        '
        'ChkIsFlagged
        '
        Me.ChkIsFlagged.Location = New System.Drawing.Point(621, 12)
        Me.ChkIsFlagged.MaximumSize = New System.Drawing.Size(76, 19)
        Me.ChkIsFlagged.MinimumSize = New System.Drawing.Size(76, 19)
        Me.ChkIsFlagged.Name = "ChkIsFlagged"
        Me.ChkIsFlagged.Properties.Caption = "Is Flagged"
        Me.ChkIsFlagged.Size = New System.Drawing.Size(76, 19)
        Me.ChkIsFlagged.StyleController = Me.LayoutCtrlEdit
        Me.ChkIsFlagged.TabIndex = 2
        '
        'TxtAppLogType
        '
        Me.TxtAppLogType.Location = New System.Drawing.Point(130, 36)
        Me.TxtAppLogType.MaximumSize = New System.Drawing.Size(400, 20)
        Me.TxtAppLogType.MinimumSize = New System.Drawing.Size(400, 20)
        Me.TxtAppLogType.Name = "TxtAppLogType"
        Me.TxtAppLogType.Size = New System.Drawing.Size(400, 20)
        Me.TxtAppLogType.StyleController = Me.LayoutCtrlEdit
        Me.TxtAppLogType.TabIndex = 3
        '
        'TxtAppLogKey
        '
        Me.TxtAppLogKey.Location = New System.Drawing.Point(130, 60)
        Me.TxtAppLogKey.MaximumSize = New System.Drawing.Size(560, 19)
        Me.TxtAppLogKey.MinimumSize = New System.Drawing.Size(560, 19)
        Me.TxtAppLogKey.Name = "TxtAppLogKey"
        Me.TxtAppLogKey.Size = New System.Drawing.Size(560, 19)
        Me.TxtAppLogKey.StyleController = Me.LayoutCtrlEdit
        Me.TxtAppLogKey.TabIndex = 4
        '
        'CmbAppUserId
        '
        Me.CmbAppUserId.Location = New System.Drawing.Point(130, 84)
        Me.CmbAppUserId.MaximumSize = New System.Drawing.Size(400, 20)
        Me.CmbAppUserId.MinimumSize = New System.Drawing.Size(400, 20)
        Me.CmbAppUserId.Name = "CmbAppUserId"
        Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserId.Properties.NullText = ""
        Me.CmbAppUserId.Size = New System.Drawing.Size(400, 20)
        Me.CmbAppUserId.StyleController = Me.LayoutCtrlEdit
        Me.CmbAppUserId.TabIndex = 5
        '
        'TxtExecutionTimeSeconds
        '
        Me.TxtExecutionTimeSeconds.Location = New System.Drawing.Point(130, 108)
        Me.TxtExecutionTimeSeconds.MaximumSize = New System.Drawing.Size(96, 20)
        Me.TxtExecutionTimeSeconds.MinimumSize = New System.Drawing.Size(96, 20)
        Me.TxtExecutionTimeSeconds.Name = "TxtExecutionTimeSeconds"
        Me.TxtExecutionTimeSeconds.Size = New System.Drawing.Size(96, 20)
        Me.TxtExecutionTimeSeconds.StyleController = Me.LayoutCtrlEdit
        Me.TxtExecutionTimeSeconds.TabIndex = 6
        '
        'MEdtAppLogMessage
        '
        Me.MEdtAppLogMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MEdtAppLogMessage.Location = New System.Drawing.Point(130, 132)
        Me.MEdtAppLogMessage.MinimumSize = New System.Drawing.Size(560, 97)
        Me.MEdtAppLogMessage.Name = "MEdtAppLogMessage"
        Me.MEdtAppLogMessage.Size = New System.Drawing.Size(567, 124)
        Me.MEdtAppLogMessage.StyleController = Me.LayoutCtrlEdit
        Me.MEdtAppLogMessage.TabIndex = 7
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LciCreatedDateTime, Me.LciAppLogType, Me.LciAppLogKey, Me.LciAppUserId, Me.LciExecutionTimeSeconds, Me.LciAppLogMessage, Me.EsiIsFlagged, Me.LciIsFlagged})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(709, 268)
        Me.Root.TextVisible = False
        '
        'LciCreatedDateTime
        '
        Me.LciCreatedDateTime.Control = Me.DtpCreatedDateTime
        Me.LciCreatedDateTime.Location = New System.Drawing.Point(0, 0)
        Me.LciCreatedDateTime.Name = "LciCreatedDateTime"
        Me.LciCreatedDateTime.Size = New System.Drawing.Size(322, 24)
        Me.LciCreatedDateTime.Text = "Created Date Time"
        Me.LciCreatedDateTime.TextSize = New System.Drawing.Size(115, 13)
        '
        'LciAppLogType
        '
        Me.LciAppLogType.Control = Me.TxtAppLogType
        Me.LciAppLogType.Location = New System.Drawing.Point(0, 24)
        Me.LciAppLogType.Name = "LciAppLogType"
        Me.LciAppLogType.Size = New System.Drawing.Size(689, 24)
        Me.LciAppLogType.Text = "Type"
        Me.LciAppLogType.TextSize = New System.Drawing.Size(115, 13)
        '
        'LciAppLogKey
        '
        Me.LciAppLogKey.Control = Me.TxtAppLogKey
        Me.LciAppLogKey.Location = New System.Drawing.Point(0, 48)
        Me.LciAppLogKey.Name = "LciAppLogKey"
        Me.LciAppLogKey.Size = New System.Drawing.Size(689, 24)
        Me.LciAppLogKey.Text = "Key"
        Me.LciAppLogKey.TextSize = New System.Drawing.Size(115, 13)
        '
        'LciAppUserId
        '
        Me.LciAppUserId.Control = Me.CmbAppUserId
        Me.LciAppUserId.Location = New System.Drawing.Point(0, 72)
        Me.LciAppUserId.Name = "LciAppUserId"
        Me.LciAppUserId.Size = New System.Drawing.Size(689, 24)
        Me.LciAppUserId.Text = "User"
        Me.LciAppUserId.TextSize = New System.Drawing.Size(115, 13)
        '
        'LciExecutionTimeSeconds
        '
        Me.LciExecutionTimeSeconds.Control = Me.TxtExecutionTimeSeconds
        Me.LciExecutionTimeSeconds.Location = New System.Drawing.Point(0, 96)
        Me.LciExecutionTimeSeconds.Name = "LciExecutionTimeSeconds"
        Me.LciExecutionTimeSeconds.Size = New System.Drawing.Size(689, 24)
        Me.LciExecutionTimeSeconds.Text = "Execution Time Seconds"
        Me.LciExecutionTimeSeconds.TextSize = New System.Drawing.Size(115, 13)
        '
        'LciAppLogMessage
        '
        Me.LciAppLogMessage.Control = Me.MEdtAppLogMessage
        Me.LciAppLogMessage.Location = New System.Drawing.Point(0, 120)
        Me.LciAppLogMessage.Name = "LciAppLogMessage"
        Me.LciAppLogMessage.Size = New System.Drawing.Size(689, 128)
        Me.LciAppLogMessage.Text = "Message"
        Me.LciAppLogMessage.TextSize = New System.Drawing.Size(115, 13)
        '
        'EsiIsFlagged
        '
        Me.EsiIsFlagged.AllowHotTrack = False
        Me.EsiIsFlagged.Location = New System.Drawing.Point(322, 0)
        Me.EsiIsFlagged.Name = "EsiIsFlagged"
        Me.EsiIsFlagged.Size = New System.Drawing.Size(287, 24)
        Me.EsiIsFlagged.TextSize = New System.Drawing.Size(0, 0)
        '
        'LciIsFlagged
        '
        Me.LciIsFlagged.Control = Me.ChkIsFlagged
        Me.LciIsFlagged.Location = New System.Drawing.Point(609, 0)
        Me.LciIsFlagged.Name = "LciIsFlagged"
        Me.LciIsFlagged.Size = New System.Drawing.Size(80, 24)
        Me.LciIsFlagged.TextSize = New System.Drawing.Size(0, 0)
        Me.LciIsFlagged.TextVisible = False
        '
        'AppLogLayoutEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutCtrlEdit)
        Me.Name = "AppLogLayoutEditControl"
        Me.Size = New System.Drawing.Size(709, 268)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutCtrlEdit.ResumeLayout(False)
        CType(Me.DtpCreatedDateTime.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpCreatedDateTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsFlagged.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAppLogType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAppLogKey.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtExecutionTimeSeconds.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtAppLogMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciCreatedDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciAppLogType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciAppLogKey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciAppUserId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciExecutionTimeSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciAppLogMessage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EsiIsFlagged, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciIsFlagged, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutCtrlEdit As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents DtpCreatedDateTime As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LciCreatedDateTime As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ChkIsFlagged As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents EsiIsFlagged As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LciIsFlagged As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtAppLogType As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciAppLogType As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtAppLogKey As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciAppLogKey As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LciAppUserId As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TxtExecutionTimeSeconds As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LciExecutionTimeSeconds As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents MEdtAppLogMessage As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LciAppLogMessage As DevExpress.XtraLayout.LayoutControlItem
End Class
