<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TorvoviaServicesSettingsControl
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
        Me.TextEditServiceURL = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControlSMPTHostAddrCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.SimpleButtonTestURL = New DevExpress.XtraEditors.SimpleButton()
        Me.ComboBoxEditConnectionStringName = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CheckEditTorvoviaServicesEnabled = New DevExpress.XtraEditors.CheckEdit()
        Me.GridControlResults = New DevExpress.XtraGrid.GridControl()
        Me.GridViewResults = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnGridControlResultsRefresh = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupControlServicesActivity = New DevExpress.XtraEditors.GroupControl()
        Me.SimpleButtonCacheReset = New DevExpress.XtraEditors.SimpleButton()
        Me.RsDirLookUpMailMonitorPath = New Torvovia.WinUI.rsDirectoryLookUpControl()
        Me.RsDirLookUpProcessedMailXMLPath = New Torvovia.WinUI.rsDirectoryLookUpControl()
        Me.chkMailServiceEnabled = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.txtMailServiceSendInterval = New DevExpress.XtraEditors.TextEdit()
        Me.txtMailServiceSendLimit = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.chkUseSendGrid = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.TextEditServiceURL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBoxEditConnectionStringName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditTorvoviaServicesEnabled.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlServicesActivity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlServicesActivity.SuspendLayout()
        CType(Me.RsDirLookUpMailMonitorPath, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RsDirLookUpProcessedMailXMLPath, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMailServiceEnabled.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMailServiceSendInterval.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMailServiceSendLimit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUseSendGrid.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextEditServiceURL
        '
        Me.TextEditServiceURL.Location = New System.Drawing.Point(226, 36)
        Me.TextEditServiceURL.Name = "TextEditServiceURL"
        Me.TextEditServiceURL.Size = New System.Drawing.Size(289, 20)
        Me.TextEditServiceURL.TabIndex = 2
        '
        'LabelControlSMPTHostAddrCaption
        '
        Me.LabelControlSMPTHostAddrCaption.Location = New System.Drawing.Point(3, 39)
        Me.LabelControlSMPTHostAddrCaption.Name = "LabelControlSMPTHostAddrCaption"
        Me.LabelControlSMPTHostAddrCaption.Size = New System.Drawing.Size(57, 13)
        Me.LabelControlSMPTHostAddrCaption.TabIndex = 1
        Me.LabelControlSMPTHostAddrCaption.Text = "Service URL"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(17, 58)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(218, 13)
        Me.LabelControl1.TabIndex = 3
        Me.LabelControl1.Text = "e.g. http://<server>:8000/TorvoviaServices"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(17, 98)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(115, 13)
        Me.LabelControl2.TabIndex = 5
        Me.LabelControl2.Text = "Connection String Name"
        '
        'SimpleButtonTestURL
        '
        Me.SimpleButtonTestURL.Location = New System.Drawing.Point(440, 66)
        Me.SimpleButtonTestURL.Name = "SimpleButtonTestURL"
        Me.SimpleButtonTestURL.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonTestURL.TabIndex = 4
        Me.SimpleButtonTestURL.Text = "Test URL..."
        '
        'ComboBoxEditConnectionStringName
        '
        Me.ComboBoxEditConnectionStringName.Location = New System.Drawing.Point(226, 95)
        Me.ComboBoxEditConnectionStringName.Name = "ComboBoxEditConnectionStringName"
        Me.ComboBoxEditConnectionStringName.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBoxEditConnectionStringName.Size = New System.Drawing.Size(289, 20)
        Me.ComboBoxEditConnectionStringName.TabIndex = 6
        '
        'CheckEditTorvoviaServicesEnabled
        '
        Me.CheckEditTorvoviaServicesEnabled.Location = New System.Drawing.Point(224, 3)
        Me.CheckEditTorvoviaServicesEnabled.Name = "CheckEditTorvoviaServicesEnabled"
        Me.CheckEditTorvoviaServicesEnabled.Properties.Caption = "Services Enabled"
        Me.CheckEditTorvoviaServicesEnabled.Size = New System.Drawing.Size(123, 20)
        Me.CheckEditTorvoviaServicesEnabled.TabIndex = 0
        '
        'GridControlResults
        '
        Me.GridControlResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GridControlResults.Location = New System.Drawing.Point(5, 53)
        Me.GridControlResults.MainView = Me.GridViewResults
        Me.GridControlResults.Name = "GridControlResults"
        Me.GridControlResults.Size = New System.Drawing.Size(529, 201)
        Me.GridControlResults.TabIndex = 2
        Me.GridControlResults.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewResults})
        '
        'GridViewResults
        '
        Me.GridViewResults.GridControl = Me.GridControlResults
        Me.GridViewResults.Name = "GridViewResults"
        '
        'btnGridControlResultsRefresh
        '
        Me.btnGridControlResultsRefresh.Location = New System.Drawing.Point(5, 24)
        Me.btnGridControlResultsRefresh.Name = "btnGridControlResultsRefresh"
        Me.btnGridControlResultsRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnGridControlResultsRefresh.TabIndex = 0
        Me.btnGridControlResultsRefresh.Text = "Refresh"
        '
        'GroupControlServicesActivity
        '
        Me.GroupControlServicesActivity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupControlServicesActivity.Controls.Add(Me.SimpleButtonCacheReset)
        Me.GroupControlServicesActivity.Controls.Add(Me.btnGridControlResultsRefresh)
        Me.GroupControlServicesActivity.Controls.Add(Me.GridControlResults)
        Me.GroupControlServicesActivity.Location = New System.Drawing.Point(3, 253)
        Me.GroupControlServicesActivity.Name = "GroupControlServicesActivity"
        Me.GroupControlServicesActivity.Size = New System.Drawing.Size(539, 259)
        Me.GroupControlServicesActivity.TabIndex = 7
        Me.GroupControlServicesActivity.Text = "Services Activity"
        '
        'SimpleButtonCacheReset
        '
        Me.SimpleButtonCacheReset.Location = New System.Drawing.Point(86, 24)
        Me.SimpleButtonCacheReset.Name = "SimpleButtonCacheReset"
        Me.SimpleButtonCacheReset.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonCacheReset.TabIndex = 1
        Me.SimpleButtonCacheReset.Text = "Cache Reset"
        '
        'RsDirLookUpMailMonitorPath
        '
        Me.RsDirLookUpMailMonitorPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RsDirLookUpMailMonitorPath.CaptionText = "Mail XML Monitoring Path"
        Me.RsDirLookUpMailMonitorPath.CaptionWidth = 209
        Me.RsDirLookUpMailMonitorPath.DialogTitle = ""
        Me.RsDirLookUpMailMonitorPath.LeftPadding = 0
        Me.RsDirLookUpMailMonitorPath.Location = New System.Drawing.Point(17, 146)
        Me.RsDirLookUpMailMonitorPath.Name = "RsDirLookUpMailMonitorPath"
        Me.RsDirLookUpMailMonitorPath.Size = New System.Drawing.Size(498, 20)
        Me.RsDirLookUpMailMonitorPath.TabIndex = 9
        '
        'RsDirLookUpProcessedMailXMLPath
        '
        Me.RsDirLookUpProcessedMailXMLPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RsDirLookUpProcessedMailXMLPath.CaptionText = "Processed Mail XML Path"
        Me.RsDirLookUpProcessedMailXMLPath.CaptionWidth = 209
        Me.RsDirLookUpProcessedMailXMLPath.DialogTitle = ""
        Me.RsDirLookUpProcessedMailXMLPath.LeftPadding = 0
        Me.RsDirLookUpProcessedMailXMLPath.Location = New System.Drawing.Point(17, 172)
        Me.RsDirLookUpProcessedMailXMLPath.Name = "RsDirLookUpProcessedMailXMLPath"
        Me.RsDirLookUpProcessedMailXMLPath.Size = New System.Drawing.Size(498, 20)
        Me.RsDirLookUpProcessedMailXMLPath.TabIndex = 10
        '
        'chkMailServiceEnabled
        '
        Me.chkMailServiceEnabled.Location = New System.Drawing.Point(226, 121)
        Me.chkMailServiceEnabled.Name = "chkMailServiceEnabled"
        Me.chkMailServiceEnabled.Properties.Caption = "Mail Service Enabled"
        Me.chkMailServiceEnabled.Size = New System.Drawing.Size(123, 20)
        Me.chkMailServiceEnabled.TabIndex = 11
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(17, 201)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(124, 13)
        Me.LabelControl3.TabIndex = 12
        Me.LabelControl3.Text = "Mail Service Send Interval"
        '
        'txtMailServiceSendInterval
        '
        Me.txtMailServiceSendInterval.Location = New System.Drawing.Point(226, 198)
        Me.txtMailServiceSendInterval.Name = "txtMailServiceSendInterval"
        Me.txtMailServiceSendInterval.Size = New System.Drawing.Size(100, 20)
        Me.txtMailServiceSendInterval.TabIndex = 13
        '
        'txtMailServiceSendLimit
        '
        Me.txtMailServiceSendLimit.Location = New System.Drawing.Point(226, 224)
        Me.txtMailServiceSendLimit.Name = "txtMailServiceSendLimit"
        Me.txtMailServiceSendLimit.Size = New System.Drawing.Size(100, 20)
        Me.txtMailServiceSendLimit.TabIndex = 15
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(17, 227)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(107, 13)
        Me.LabelControl4.TabIndex = 14
        Me.LabelControl4.Text = "Mail Service Send Limit"
        '
        'chkUseSendGrid
        '
        Me.chkUseSendGrid.Location = New System.Drawing.Point(355, 121)
        Me.chkUseSendGrid.Name = "chkUseSendGrid"
        Me.chkUseSendGrid.Properties.Caption = "Use SendGrid"
        Me.chkUseSendGrid.Size = New System.Drawing.Size(97, 20)
        Me.chkUseSendGrid.TabIndex = 16
        '
        'TorvoviaServicesSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.chkUseSendGrid)
        Me.Controls.Add(Me.txtMailServiceSendLimit)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.txtMailServiceSendInterval)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.chkMailServiceEnabled)
        Me.Controls.Add(Me.RsDirLookUpProcessedMailXMLPath)
        Me.Controls.Add(Me.RsDirLookUpMailMonitorPath)
        Me.Controls.Add(Me.GroupControlServicesActivity)
        Me.Controls.Add(Me.CheckEditTorvoviaServicesEnabled)
        Me.Controls.Add(Me.ComboBoxEditConnectionStringName)
        Me.Controls.Add(Me.SimpleButtonTestURL)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.TextEditServiceURL)
        Me.Controls.Add(Me.LabelControlSMPTHostAddrCaption)
        Me.Name = "TorvoviaServicesSettingsControl"
        Me.Size = New System.Drawing.Size(545, 515)
        CType(Me.TextEditServiceURL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBoxEditConnectionStringName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditTorvoviaServicesEnabled.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlServicesActivity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlServicesActivity.ResumeLayout(False)
        CType(Me.RsDirLookUpMailMonitorPath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RsDirLookUpProcessedMailXMLPath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMailServiceEnabled.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMailServiceSendInterval.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMailServiceSendLimit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUseSendGrid.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextEditServiceURL As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControlSMPTHostAddrCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButtonTestURL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ComboBoxEditConnectionStringName As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CheckEditTorvoviaServicesEnabled As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GridControlResults As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewResults As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnGridControlResultsRefresh As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControlServicesActivity As DevExpress.XtraEditors.GroupControl
    Friend WithEvents SimpleButtonCacheReset As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RsDirLookUpMailMonitorPath As Torvovia.WinUI.rsDirectoryLookUpControl
    Friend WithEvents RsDirLookUpProcessedMailXMLPath As Torvovia.WinUI.rsDirectoryLookUpControl
    Friend WithEvents chkMailServiceEnabled As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMailServiceSendInterval As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtMailServiceSendLimit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkUseSendGrid As DevExpress.XtraEditors.CheckEdit
End Class
