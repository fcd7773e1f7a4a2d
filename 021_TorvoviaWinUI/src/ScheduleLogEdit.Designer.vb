<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduleLogEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScheduleLogEdit))
        Me.DtpDated = New DevExpress.XtraEditors.DateEdit()
        Me.LblDtpDatedCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtSubscriptionName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtSubscriptionNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbScheduleProcessId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbScheduleProcessIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbScheduleLogImportanceId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbScheduleLogImportanceIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtWorkStationName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtWorkStationNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtApplicationName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtApplicationNameCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpDated.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSubscriptionName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbScheduleProcessId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbScheduleLogImportanceId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtWorkStationName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtApplicationName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ControlNavigator1
        '
        Me.ControlNavigator1.Buttons.Append.Visible = False
        Me.ControlNavigator1.Buttons.CancelEdit.Visible = False
        Me.ControlNavigator1.Buttons.Edit.Visible = False
        Me.ControlNavigator1.Buttons.EndEdit.Visible = False
        Me.ControlNavigator1.Buttons.NextPage.Visible = False
        Me.ControlNavigator1.Buttons.PrevPage.Visible = False
        Me.ControlNavigator1.Buttons.Remove.Visible = False
        '
        'LblDtpDatedCaption
        '
        Me.LblDtpDatedCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblDtpDatedCaption.Name = "LblDtpDatedCaption"
        Me.LblDtpDatedCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblDtpDatedCaption.TabIndex = 0
        Me.LblDtpDatedCaption.Text = "&Dated"
        '
        'DtpDated
        '
        Me.DtpDated.Location = New System.Drawing.Point(144, 12)
        Me.DtpDated.EditValue = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpDated.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.DtpDated.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpDated.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtpDated.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtpDated.Name = "DtpDated"
        Me.DtpDated.Size = New System.Drawing.Size(91, 20)
        Me.DtpDated.TabIndex = 1
        '
        'LblTxtSubscriptionNameCaption
        '
        Me.LblTxtSubscriptionNameCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblTxtSubscriptionNameCaption.Name = "LblTxtSubscriptionNameCaption"
        Me.LblTxtSubscriptionNameCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblTxtSubscriptionNameCaption.TabIndex = 2
        Me.LblTxtSubscriptionNameCaption.Text = "S&ubscription Name"
        '
        'TxtSubscriptionName
        '
        Me.TxtSubscriptionName.Location = New System.Drawing.Point(144, 38)
        Me.TxtSubscriptionName.Name = "TxtSubscriptionName"
        Me.TxtSubscriptionName.Size = New System.Drawing.Size(530, 40)
        Me.TxtSubscriptionName.TabIndex = 3
        Me.TxtSubscriptionName.Properties.MaxLength = 100
        '
        'LblCmbScheduleProcessIdCaption
        '
        Me.LblCmbScheduleProcessIdCaption.Location = New System.Drawing.Point(16, 64)
        Me.LblCmbScheduleProcessIdCaption.Name = "LblCmbScheduleProcessIdCaption"
        Me.LblCmbScheduleProcessIdCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblCmbScheduleProcessIdCaption.TabIndex = 4
        Me.LblCmbScheduleProcessIdCaption.Text = "S&chedule Process"
        '
        'CmbScheduleProcessId
        '
        Me.CmbScheduleProcessId.Location = New System.Drawing.Point(144, 64)
        Me.CmbScheduleProcessId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbScheduleProcessId.Properties.NullText = ""
        Me.CmbScheduleProcessId.Name = "CmbScheduleProcessId"
        Me.CmbScheduleProcessId.Size = New System.Drawing.Size(530, 21)
        Me.CmbScheduleProcessId.TabIndex = 5
        Me.CmbScheduleProcessId.Text = ""
        '
        'LblCmbScheduleLogImportanceIdCaption
        '
        Me.LblCmbScheduleLogImportanceIdCaption.Location = New System.Drawing.Point(16, 90)
        Me.LblCmbScheduleLogImportanceIdCaption.Name = "LblCmbScheduleLogImportanceIdCaption"
        Me.LblCmbScheduleLogImportanceIdCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblCmbScheduleLogImportanceIdCaption.TabIndex = 6
        Me.LblCmbScheduleLogImportanceIdCaption.Text = "&Importance"
        '
        'CmbScheduleLogImportanceId
        '
        Me.CmbScheduleLogImportanceId.Location = New System.Drawing.Point(144, 90)
        Me.CmbScheduleLogImportanceId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbScheduleLogImportanceId.Properties.NullText = ""
        Me.CmbScheduleLogImportanceId.Name = "CmbScheduleLogImportanceId"
        Me.CmbScheduleLogImportanceId.Size = New System.Drawing.Size(333, 21)
        Me.CmbScheduleLogImportanceId.TabIndex = 7
        Me.CmbScheduleLogImportanceId.Text = ""
        '
        'LblTxtWorkStationNameCaption
        '
        Me.LblTxtWorkStationNameCaption.Location = New System.Drawing.Point(16, 116)
        Me.LblTxtWorkStationNameCaption.Name = "LblTxtWorkStationNameCaption"
        Me.LblTxtWorkStationNameCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblTxtWorkStationNameCaption.TabIndex = 8
        Me.LblTxtWorkStationNameCaption.Text = "&Work Station Name"
        '
        'TxtWorkStationName
        '
        Me.TxtWorkStationName.Location = New System.Drawing.Point(144, 116)
        Me.TxtWorkStationName.Name = "TxtWorkStationName"
        Me.TxtWorkStationName.Size = New System.Drawing.Size(333, 20)
        Me.TxtWorkStationName.TabIndex = 9
        Me.TxtWorkStationName.Properties.MaxLength = 50
        '
        'LblTxtApplicationNameCaption
        '
        Me.LblTxtApplicationNameCaption.Location = New System.Drawing.Point(16, 142)
        Me.LblTxtApplicationNameCaption.Name = "LblTxtApplicationNameCaption"
        Me.LblTxtApplicationNameCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblTxtApplicationNameCaption.TabIndex = 10
        Me.LblTxtApplicationNameCaption.Text = "&Application Name"
        '
        'TxtApplicationName
        '
        Me.TxtApplicationName.Location = New System.Drawing.Point(144, 142)
        Me.TxtApplicationName.Name = "TxtApplicationName"
        Me.TxtApplicationName.Size = New System.Drawing.Size(333, 20)
        Me.TxtApplicationName.TabIndex = 11
        Me.TxtApplicationName.Properties.MaxLength = 50
        '
        'ScheduleLogEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(690, 203)
        Me.Controls.Add(Me.DtpDated)
        Me.Controls.Add(Me.LblDtpDatedCaption)
        Me.Controls.Add(Me.TxtSubscriptionName)
        Me.Controls.Add(Me.LblTxtSubscriptionNameCaption)
        Me.Controls.Add(Me.CmbScheduleProcessId)
        Me.Controls.Add(Me.LblCmbScheduleProcessIdCaption)
        Me.Controls.Add(Me.CmbScheduleLogImportanceId)
        Me.Controls.Add(Me.LblCmbScheduleLogImportanceIdCaption)
        Me.Controls.Add(Me.TxtWorkStationName)
        Me.Controls.Add(Me.LblTxtWorkStationNameCaption)
        Me.Controls.Add(Me.TxtApplicationName)
        Me.Controls.Add(Me.LblTxtApplicationNameCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.ShowBaseTabControl = False
        Me.Name = "ScheduleLogEdit"
        Me.ShowRecordNavigation = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Schedule Log - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpDated.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSubscriptionName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbScheduleProcessId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbScheduleLogImportanceId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtWorkStationName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtApplicationName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblDtpDatedCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DtpDated As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LblTxtSubscriptionNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtSubscriptionName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblCmbScheduleProcessIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbScheduleProcessId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbScheduleLogImportanceIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbScheduleLogImportanceId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblTxtWorkStationNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtWorkStationName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtApplicationNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtApplicationName As DevExpress.XtraEditors.TextEdit
End Class
