<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SubscriptionEditControl
    Inherits BaseEditUserControl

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
        Me.LblTxtSubscriptionNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtSubscriptionName = New DevExpress.XtraEditors.TextEdit()
        Me.LblCmbSubscriptionTypeIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbSubscriptionTypeId = New DevExpress.XtraEditors.LookUpEdit()
        Me.ChkLogEnabled = New DevExpress.XtraEditors.CheckEdit()
        Me.LblMEdtInformationCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtInformation = New DevExpress.XtraEditors.MemoEdit()
        Me.XtraTabControlSubscEdit = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageGeneral = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControlGeneral = New DevExpress.XtraEditors.PanelControl()
        Me.CmbRadProcessID = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbReportCriteriaControlIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.XtraTabPageTorvoviaOnly = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControlTorvoviaOnly = New DevExpress.XtraEditors.PanelControl()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSubscriptionName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbSubscriptionTypeId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkLogEnabled.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtInformation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControlSubscEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControlSubscEdit.SuspendLayout()
        Me.XtraTabPageGeneral.SuspendLayout()
        CType(Me.PanelControlGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlGeneral.SuspendLayout()
        CType(Me.CmbRadProcessID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageTorvoviaOnly.SuspendLayout()
        CType(Me.PanelControlTorvoviaOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlTorvoviaOnly.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblTxtSubscriptionNameCaption
        '
        Me.LblTxtSubscriptionNameCaption.Location = New System.Drawing.Point(3, 3)
        Me.LblTxtSubscriptionNameCaption.Name = "LblTxtSubscriptionNameCaption"
        Me.LblTxtSubscriptionNameCaption.Size = New System.Drawing.Size(27, 13)
        Me.LblTxtSubscriptionNameCaption.TabIndex = 0
        Me.LblTxtSubscriptionNameCaption.Text = "N&ame"
        '
        'TxtSubscriptionName
        '
        Me.TxtSubscriptionName.Location = New System.Drawing.Point(133, 5)
        Me.TxtSubscriptionName.Name = "TxtSubscriptionName"
        Me.TxtSubscriptionName.Properties.MaxLength = 100
        Me.TxtSubscriptionName.Size = New System.Drawing.Size(492, 20)
        Me.TxtSubscriptionName.TabIndex = 1
        '
        'LblCmbSubscriptionTypeIdCaption
        '
        Me.LblCmbSubscriptionTypeIdCaption.Location = New System.Drawing.Point(12, 5)
        Me.LblCmbSubscriptionTypeIdCaption.Name = "LblCmbSubscriptionTypeIdCaption"
        Me.LblCmbSubscriptionTypeIdCaption.Size = New System.Drawing.Size(24, 13)
        Me.LblCmbSubscriptionTypeIdCaption.TabIndex = 2
        Me.LblCmbSubscriptionTypeIdCaption.Text = "&Type"
        '
        'CmbSubscriptionTypeId
        '
        Me.CmbSubscriptionTypeId.Location = New System.Drawing.Point(142, 5)
        Me.CmbSubscriptionTypeId.Name = "CmbSubscriptionTypeId"
        Me.CmbSubscriptionTypeId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSubscriptionTypeId.Properties.NullText = ""
        Me.CmbSubscriptionTypeId.Size = New System.Drawing.Size(312, 20)
        Me.CmbSubscriptionTypeId.TabIndex = 3
        '
        'ChkLogEnabled
        '
        Me.ChkLogEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkLogEnabled.Location = New System.Drawing.Point(642, 3)
        Me.ChkLogEnabled.Name = "ChkLogEnabled"
        Me.ChkLogEnabled.Properties.Caption = "Log Enabled"
        Me.ChkLogEnabled.Size = New System.Drawing.Size(96, 19)
        Me.ChkLogEnabled.TabIndex = 4
        '
        'LblMEdtInformationCaption
        '
        Me.LblMEdtInformationCaption.Location = New System.Drawing.Point(4, 60)
        Me.LblMEdtInformationCaption.Name = "LblMEdtInformationCaption"
        Me.LblMEdtInformationCaption.Size = New System.Drawing.Size(56, 13)
        Me.LblMEdtInformationCaption.TabIndex = 5
        Me.LblMEdtInformationCaption.Text = "&Information"
        '
        'MEdtInformation
        '
        Me.MEdtInformation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.MEdtInformation.Location = New System.Drawing.Point(133, 57)
        Me.MEdtInformation.Name = "MEdtInformation"
        Me.MEdtInformation.Size = New System.Drawing.Size(605, 235)
        Me.MEdtInformation.TabIndex = 6
        '
        'XtraTabControlSubscEdit
        '
        Me.XtraTabControlSubscEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.XtraTabControlSubscEdit.HeaderLocation = DevExpress.XtraTab.TabHeaderLocation.Bottom
        Me.XtraTabControlSubscEdit.Location = New System.Drawing.Point(3, 3)
        Me.XtraTabControlSubscEdit.Name = "XtraTabControlSubscEdit"
        Me.XtraTabControlSubscEdit.SelectedTabPage = Me.XtraTabPageGeneral
        Me.XtraTabControlSubscEdit.Size = New System.Drawing.Size(767, 303)
        Me.XtraTabControlSubscEdit.TabIndex = 11
        Me.XtraTabControlSubscEdit.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageGeneral, Me.XtraTabPageTorvoviaOnly})
        '
        'XtraTabPageGeneral
        '
        Me.XtraTabPageGeneral.Controls.Add(Me.PanelControlGeneral)
        Me.XtraTabPageGeneral.Name = "XtraTabPageGeneral"
        Me.XtraTabPageGeneral.Size = New System.Drawing.Size(741, 297)
        Me.XtraTabPageGeneral.Text = "General"
        '
        'PanelControlGeneral
        '
        Me.PanelControlGeneral.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.PanelControlGeneral.Appearance.Options.UseBackColor = True
        Me.PanelControlGeneral.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControlGeneral.Controls.Add(Me.CmbRadProcessID)
        Me.PanelControlGeneral.Controls.Add(Me.LblCmbReportCriteriaControlIDCaption)
        Me.PanelControlGeneral.Controls.Add(Me.TxtSubscriptionName)
        Me.PanelControlGeneral.Controls.Add(Me.LblTxtSubscriptionNameCaption)
        Me.PanelControlGeneral.Controls.Add(Me.ChkLogEnabled)
        Me.PanelControlGeneral.Controls.Add(Me.LblMEdtInformationCaption)
        Me.PanelControlGeneral.Controls.Add(Me.MEdtInformation)
        Me.PanelControlGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlGeneral.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlGeneral.Name = "PanelControlGeneral"
        Me.PanelControlGeneral.Size = New System.Drawing.Size(741, 297)
        Me.PanelControlGeneral.TabIndex = 0
        '
        'CmbRadProcessID
        '
        Me.CmbRadProcessID.Location = New System.Drawing.Point(133, 31)
        Me.CmbRadProcessID.Name = "CmbRadProcessID"
        Me.CmbRadProcessID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbRadProcessID.Properties.NullText = ""
        Me.CmbRadProcessID.Size = New System.Drawing.Size(491, 20)
        Me.CmbRadProcessID.TabIndex = 8
        '
        'LblCmbReportCriteriaControlIDCaption
        '
        Me.LblCmbReportCriteriaControlIDCaption.Location = New System.Drawing.Point(4, 31)
        Me.LblCmbReportCriteriaControlIDCaption.Name = "LblCmbReportCriteriaControlIDCaption"
        Me.LblCmbReportCriteriaControlIDCaption.Size = New System.Drawing.Size(22, 13)
        Me.LblCmbReportCriteriaControlIDCaption.TabIndex = 7
        Me.LblCmbReportCriteriaControlIDCaption.Text = "Task"
        '
        'XtraTabPageTorvoviaOnly
        '
        Me.XtraTabPageTorvoviaOnly.Controls.Add(Me.PanelControlTorvoviaOnly)
        Me.XtraTabPageTorvoviaOnly.Name = "XtraTabPageTorvoviaOnly"
        Me.XtraTabPageTorvoviaOnly.Size = New System.Drawing.Size(741, 297)
        Me.XtraTabPageTorvoviaOnly.Text = "Torvovia Only"
        '
        'PanelControlTorvoviaOnly
        '
        Me.PanelControlTorvoviaOnly.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.PanelControlTorvoviaOnly.Appearance.Options.UseBackColor = True
        Me.PanelControlTorvoviaOnly.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.CmbSubscriptionTypeId)
        Me.PanelControlTorvoviaOnly.Controls.Add(Me.LblCmbSubscriptionTypeIdCaption)
        Me.PanelControlTorvoviaOnly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlTorvoviaOnly.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlTorvoviaOnly.Name = "PanelControlTorvoviaOnly"
        Me.PanelControlTorvoviaOnly.Size = New System.Drawing.Size(741, 297)
        Me.PanelControlTorvoviaOnly.TabIndex = 1
        '
        'SubscriptionEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.XtraTabControlSubscEdit)
        Me.Name = "SubscriptionEditControl"
        Me.Size = New System.Drawing.Size(773, 309)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSubscriptionName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbSubscriptionTypeId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkLogEnabled.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtInformation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControlSubscEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControlSubscEdit.ResumeLayout(False)
        Me.XtraTabPageGeneral.ResumeLayout(False)
        CType(Me.PanelControlGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlGeneral.ResumeLayout(False)
        Me.PanelControlGeneral.PerformLayout()
        CType(Me.CmbRadProcessID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageTorvoviaOnly.ResumeLayout(False)
        CType(Me.PanelControlTorvoviaOnly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlTorvoviaOnly.ResumeLayout(False)
        Me.PanelControlTorvoviaOnly.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblTxtSubscriptionNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtSubscriptionName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblCmbSubscriptionTypeIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbSubscriptionTypeId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ChkLogEnabled As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LblMEdtInformationCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtInformation As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents XtraTabControlSubscEdit As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageGeneral As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControlGeneral As DevExpress.XtraEditors.PanelControl
    Friend WithEvents XtraTabPageTorvoviaOnly As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControlTorvoviaOnly As DevExpress.XtraEditors.PanelControl
    Friend WithEvents CmbRadProcessID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbReportCriteriaControlIDCaption As DevExpress.XtraEditors.LabelControl
End Class
