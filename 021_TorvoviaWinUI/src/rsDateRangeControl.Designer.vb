<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rsDateRangeControl
    Inherits rsBaseEdit

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlIsoRange = New DevExpress.XtraEditors.PanelControl()
        Me.cmbIsoTo = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbIsoFrom = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.TimesPanel = New DevExpress.XtraEditors.PanelControl()
        Me.TimeToTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ToTimeCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.FromTimeEditBox = New DevExpress.XtraEditors.TextEdit()
        Me.FromTimeCheckbox = New DevExpress.XtraEditors.CheckEdit()
        Me.dtpFrom = New DevExpress.XtraEditors.DateEdit()
        Me.dtpTo = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControlDateToCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControlDateFromCaption = New DevExpress.XtraEditors.LabelControl()
        Me.PnlDynamicRange = New DevExpress.XtraEditors.PanelControl()
        Me.rgIsoTimeToggle = New DevExpress.XtraEditors.RadioGroup()
        Me.LkpDynamicRange = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        CType(Me.pnlIsoRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlIsoRange.SuspendLayout()
        CType(Me.cmbIsoTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbIsoFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimesPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TimesPanel.SuspendLayout()
        CType(Me.TimeToTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToTimeCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FromTimeEditBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FromTimeCheckbox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlDynamicRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlDynamicRange.SuspendLayout()
        CType(Me.rgIsoTimeToggle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LkpDynamicRange.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlIsoRange
        '
        Me.pnlIsoRange.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlIsoRange.Controls.Add(Me.cmbIsoTo)
        Me.pnlIsoRange.Controls.Add(Me.cmbIsoFrom)
        Me.pnlIsoRange.Controls.Add(Me.LabelControl3)
        Me.pnlIsoRange.Controls.Add(Me.LabelControl2)
        Me.pnlIsoRange.Location = New System.Drawing.Point(133, 3)
        Me.pnlIsoRange.Name = "pnlIsoRange"
        Me.pnlIsoRange.Size = New System.Drawing.Size(121, 52)
        Me.pnlIsoRange.TabIndex = 4
        Me.pnlIsoRange.Visible = False
        '
        'cmbIsoTo
        '
        Me.cmbIsoTo.Location = New System.Drawing.Point(53, 28)
        Me.cmbIsoTo.Name = "cmbIsoTo"
        Me.cmbIsoTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbIsoTo.Properties.NullText = ""
        Me.cmbIsoTo.Size = New System.Drawing.Size(65, 20)
        Me.cmbIsoTo.TabIndex = 3
        '
        'cmbIsoFrom
        '
        Me.cmbIsoFrom.Location = New System.Drawing.Point(53, 2)
        Me.cmbIsoFrom.Name = "cmbIsoFrom"
        Me.cmbIsoFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbIsoFrom.Properties.NullText = ""
        Me.cmbIsoFrom.Size = New System.Drawing.Size(65, 20)
        Me.cmbIsoFrom.TabIndex = 2
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(5, 31)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(33, 13)
        Me.LabelControl3.TabIndex = 1
        Me.LabelControl3.Text = "ISO To"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(5, 6)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(45, 13)
        Me.LabelControl2.TabIndex = 0
        Me.LabelControl2.Text = "ISO From"
        '
        'TimesPanel
        '
        Me.TimesPanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TimesPanel.Controls.Add(Me.TimeToTextEdit)
        Me.TimesPanel.Controls.Add(Me.ToTimeCheckEdit)
        Me.TimesPanel.Controls.Add(Me.FromTimeEditBox)
        Me.TimesPanel.Controls.Add(Me.FromTimeCheckbox)
        Me.TimesPanel.Location = New System.Drawing.Point(133, 3)
        Me.TimesPanel.Name = "TimesPanel"
        Me.TimesPanel.Size = New System.Drawing.Size(121, 52)
        Me.TimesPanel.TabIndex = 2
        Me.TimesPanel.Visible = False
        '
        'TimeToTextEdit
        '
        Me.TimeToTextEdit.EditValue = New Date(2001, 1, 1, 23, 59, 59, 0)
        Me.TimeToTextEdit.Enabled = False
        Me.TimeToTextEdit.Location = New System.Drawing.Point(51, 28)
        Me.TimeToTextEdit.Name = "TimeToTextEdit"
        Me.TimeToTextEdit.Properties.DisplayFormat.FormatString = "t"
        Me.TimeToTextEdit.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TimeToTextEdit.Properties.Mask.EditMask = "t"
        Me.TimeToTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        Me.TimeToTextEdit.Size = New System.Drawing.Size(67, 20)
        Me.TimeToTextEdit.TabIndex = 3
        '
        'ToTimeCheckEdit
        '
        Me.ToTimeCheckEdit.Location = New System.Drawing.Point(3, 29)
        Me.ToTimeCheckEdit.Name = "ToTimeCheckEdit"
        Me.ToTimeCheckEdit.Properties.Caption = "Time"
        Me.ToTimeCheckEdit.Size = New System.Drawing.Size(44, 20)
        Me.ToTimeCheckEdit.TabIndex = 2
        '
        'FromTimeEditBox
        '
        Me.FromTimeEditBox.EditValue = New Date(2001, 1, 1, 0, 0, 0, 0)
        Me.FromTimeEditBox.Enabled = False
        Me.FromTimeEditBox.Location = New System.Drawing.Point(51, 2)
        Me.FromTimeEditBox.Name = "FromTimeEditBox"
        Me.FromTimeEditBox.Properties.DisplayFormat.FormatString = "t"
        Me.FromTimeEditBox.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.FromTimeEditBox.Properties.Mask.EditMask = "t"
        Me.FromTimeEditBox.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        Me.FromTimeEditBox.Size = New System.Drawing.Size(67, 20)
        Me.FromTimeEditBox.TabIndex = 1
        '
        'FromTimeCheckbox
        '
        Me.FromTimeCheckbox.Location = New System.Drawing.Point(3, 3)
        Me.FromTimeCheckbox.Name = "FromTimeCheckbox"
        Me.FromTimeCheckbox.Properties.Caption = "Time"
        Me.FromTimeCheckbox.Size = New System.Drawing.Size(44, 20)
        Me.FromTimeCheckbox.TabIndex = 0
        '
        'dtpFrom
        '
        Me.dtpFrom.EditValue = New Date(2012, 12, 31, 12, 0, 0, 0)
        Me.dtpFrom.Location = New System.Drawing.Point(42, 5)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.dtpFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtpFrom.Properties.CalendarTimeProperties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.dtpFrom.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtpFrom.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.dtpFrom.Size = New System.Drawing.Size(86, 20)
        Me.dtpFrom.TabIndex = 1
        '
        'dtpTo
        '
        Me.dtpTo.EditValue = New Date(2012, 12, 31, 12, 0, 0, 0)
        Me.dtpTo.Location = New System.Drawing.Point(42, 31)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.dtpTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtpTo.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtpTo.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.dtpTo.Size = New System.Drawing.Size(86, 20)
        Me.dtpTo.TabIndex = 3
        '
        'LabelControlDateToCaption
        '
        Me.LabelControlDateToCaption.Location = New System.Drawing.Point(5, 34)
        Me.LabelControlDateToCaption.Name = "LabelControlDateToCaption"
        Me.LabelControlDateToCaption.Size = New System.Drawing.Size(12, 13)
        Me.LabelControlDateToCaption.TabIndex = 2
        Me.LabelControlDateToCaption.Text = "To"
        '
        'LabelControlDateFromCaption
        '
        Me.LabelControlDateFromCaption.Location = New System.Drawing.Point(5, 8)
        Me.LabelControlDateFromCaption.Name = "LabelControlDateFromCaption"
        Me.LabelControlDateFromCaption.Size = New System.Drawing.Size(24, 13)
        Me.LabelControlDateFromCaption.TabIndex = 0
        Me.LabelControlDateFromCaption.Text = "From"
        '
        'PnlDynamicRange
        '
        Me.PnlDynamicRange.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlDynamicRange.Controls.Add(Me.rgIsoTimeToggle)
        Me.PnlDynamicRange.Controls.Add(Me.LkpDynamicRange)
        Me.PnlDynamicRange.Controls.Add(Me.LabelControl1)
        Me.PnlDynamicRange.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlDynamicRange.Location = New System.Drawing.Point(2, 23)
        Me.PnlDynamicRange.Name = "PnlDynamicRange"
        Me.PnlDynamicRange.Size = New System.Drawing.Size(259, 30)
        Me.PnlDynamicRange.TabIndex = 0
        '
        'rgIsoTimeToggle
        '
        Me.rgIsoTimeToggle.Location = New System.Drawing.Point(164, 4)
        Me.rgIsoTimeToggle.Name = "rgIsoTimeToggle"
        Me.rgIsoTimeToggle.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(0, "ISO"), New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Time")})
        Me.rgIsoTimeToggle.Size = New System.Drawing.Size(88, 22)
        Me.rgIsoTimeToggle.TabIndex = 2
        Me.rgIsoTimeToggle.Visible = False
        '
        'LkpDynamicRange
        '
        Me.LkpDynamicRange.Location = New System.Drawing.Point(42, 5)
        Me.LkpDynamicRange.Name = "LkpDynamicRange"
        Me.LkpDynamicRange.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LkpDynamicRange.Size = New System.Drawing.Size(119, 20)
        Me.LkpDynamicRange.TabIndex = 1
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(5, 8)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(31, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Range"
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.GroupControl2)
        Me.GroupControl1.Controls.Add(Me.PnlDynamicRange)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl1.GroupStyle = DevExpress.Utils.GroupStyle.Title
        Me.GroupControl1.Location = New System.Drawing.Point(4, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(263, 116)
        Me.GroupControl1.TabIndex = 5
        Me.GroupControl1.Text = "CaptionText"
        '
        'GroupControl2
        '
        Me.GroupControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl2.Controls.Add(Me.dtpFrom)
        Me.GroupControl2.Controls.Add(Me.pnlIsoRange)
        Me.GroupControl2.Controls.Add(Me.dtpTo)
        Me.GroupControl2.Controls.Add(Me.LabelControlDateToCaption)
        Me.GroupControl2.Controls.Add(Me.TimesPanel)
        Me.GroupControl2.Controls.Add(Me.LabelControlDateFromCaption)
        Me.GroupControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl2.Location = New System.Drawing.Point(2, 53)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.ShowCaption = False
        Me.GroupControl2.Size = New System.Drawing.Size(259, 61)
        Me.GroupControl2.TabIndex = 6
        Me.GroupControl2.Text = "GroupControl2"
        '
        'rsDateRangeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.GroupControl1)
        Me.Name = "rsDateRangeControl"
        Me.Padding = New System.Windows.Forms.Padding(4, 0, 4, 4)
        Me.Size = New System.Drawing.Size(271, 120)
        CType(Me.pnlIsoRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlIsoRange.ResumeLayout(False)
        Me.pnlIsoRange.PerformLayout()
        CType(Me.cmbIsoTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbIsoFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimesPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TimesPanel.ResumeLayout(False)
        CType(Me.TimeToTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToTimeCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FromTimeEditBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FromTimeCheckbox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlDynamicRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlDynamicRange.ResumeLayout(False)
        Me.PnlDynamicRange.PerformLayout()
        CType(Me.rgIsoTimeToggle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LkpDynamicRange.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents dtpFrom As DevExpress.XtraEditors.DateEdit
    Private WithEvents dtpTo As DevExpress.XtraEditors.DateEdit
    Private WithEvents LabelControlDateFromCaption As DevExpress.XtraEditors.LabelControl
    Private WithEvents LabelControlDateToCaption As DevExpress.XtraEditors.LabelControl
    Private WithEvents PnlDynamicRange As DevExpress.XtraEditors.PanelControl
    Private WithEvents LkpDynamicRange As DevExpress.XtraEditors.LookUpEdit
    Private WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TimesPanel As DevExpress.XtraEditors.PanelControl
    Friend WithEvents FromTimeEditBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents FromTimeCheckbox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TimeToTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ToTimeCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents rgIsoTimeToggle As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents pnlIsoRange As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmbIsoTo As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbIsoFrom As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl

End Class
