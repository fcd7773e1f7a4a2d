<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NodePrintSettingsControl
    Inherits Torvovia.WinUI.BaseSettingsControl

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
        Me.txtNodePrintHostPassword = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl144 = New DevExpress.XtraEditors.LabelControl()
        Me.txtNodePrintHostUserName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl143 = New DevExpress.XtraEditors.LabelControl()
        Me.txtNodePrintHostPath = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl142 = New DevExpress.XtraEditors.LabelControl()
        Me.chkHostLabelsForCloudPrinting = New DevExpress.XtraEditors.CheckEdit()
        Me.chkEnableCloudPrinting = New DevExpress.XtraEditors.CheckEdit()
        Me.txtNodePrintChildApiKey = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl141 = New DevExpress.XtraEditors.LabelControl()
        Me.txtCloudStorageConnectionString = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtNodePrintMasterApiKey = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtNodePrintChildAccountEmail = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.txtNodePrintApiUrl = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.btnCreateApiKey = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.txtNodePrintHostPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNodePrintHostUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNodePrintHostPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHostLabelsForCloudPrinting.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnableCloudPrinting.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNodePrintChildApiKey.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCloudStorageConnectionString.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNodePrintMasterApiKey.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNodePrintChildAccountEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNodePrintApiUrl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtNodePrintHostPassword
        '
        Me.txtNodePrintHostPassword.Location = New System.Drawing.Point(194, 243)
        Me.txtNodePrintHostPassword.Name = "txtNodePrintHostPassword"
        Me.txtNodePrintHostPassword.Size = New System.Drawing.Size(333, 20)
        Me.txtNodePrintHostPassword.TabIndex = 255
        '
        'LabelControl144
        '
        Me.LabelControl144.Location = New System.Drawing.Point(23, 246)
        Me.LabelControl144.Name = "LabelControl144"
        Me.LabelControl144.Size = New System.Drawing.Size(124, 13)
        Me.LabelControl144.TabIndex = 254
        Me.LabelControl144.Text = "Node Print Host Password"
        '
        'txtNodePrintHostUserName
        '
        Me.txtNodePrintHostUserName.Location = New System.Drawing.Point(194, 217)
        Me.txtNodePrintHostUserName.Name = "txtNodePrintHostUserName"
        Me.txtNodePrintHostUserName.Size = New System.Drawing.Size(333, 20)
        Me.txtNodePrintHostUserName.TabIndex = 253
        '
        'LabelControl143
        '
        Me.LabelControl143.Location = New System.Drawing.Point(23, 220)
        Me.LabelControl143.Name = "LabelControl143"
        Me.LabelControl143.Size = New System.Drawing.Size(126, 13)
        Me.LabelControl143.TabIndex = 252
        Me.LabelControl143.Text = "Node Print Host Username"
        '
        'txtNodePrintHostPath
        '
        Me.txtNodePrintHostPath.Location = New System.Drawing.Point(194, 191)
        Me.txtNodePrintHostPath.Name = "txtNodePrintHostPath"
        Me.txtNodePrintHostPath.Size = New System.Drawing.Size(333, 20)
        Me.txtNodePrintHostPath.TabIndex = 251
        '
        'LabelControl142
        '
        Me.LabelControl142.Location = New System.Drawing.Point(23, 194)
        Me.LabelControl142.Name = "LabelControl142"
        Me.LabelControl142.Size = New System.Drawing.Size(115, 13)
        Me.LabelControl142.TabIndex = 250
        Me.LabelControl142.Text = "Cloud Storage Host URL"
        '
        'chkHostLabelsForCloudPrinting
        '
        Me.chkHostLabelsForCloudPrinting.Location = New System.Drawing.Point(18, 141)
        Me.chkHostLabelsForCloudPrinting.Name = "chkHostLabelsForCloudPrinting"
        Me.chkHostLabelsForCloudPrinting.Properties.Caption = "Host Labels For Cloud Printing"
        Me.chkHostLabelsForCloudPrinting.Size = New System.Drawing.Size(250, 19)
        Me.chkHostLabelsForCloudPrinting.TabIndex = 249
        '
        'chkEnableCloudPrinting
        '
        Me.chkEnableCloudPrinting.Location = New System.Drawing.Point(17, 14)
        Me.chkEnableCloudPrinting.Name = "chkEnableCloudPrinting"
        Me.chkEnableCloudPrinting.Properties.Caption = "Enable Cloud Printing"
        Me.chkEnableCloudPrinting.Size = New System.Drawing.Size(250, 19)
        Me.chkEnableCloudPrinting.TabIndex = 248
        '
        'txtNodePrintChildApiKey
        '
        Me.txtNodePrintChildApiKey.Location = New System.Drawing.Point(194, 115)
        Me.txtNodePrintChildApiKey.Name = "txtNodePrintChildApiKey"
        Me.txtNodePrintChildApiKey.Size = New System.Drawing.Size(333, 20)
        Me.txtNodePrintChildApiKey.TabIndex = 247
        '
        'LabelControl141
        '
        Me.LabelControl141.Location = New System.Drawing.Point(23, 118)
        Me.LabelControl141.Name = "LabelControl141"
        Me.LabelControl141.Size = New System.Drawing.Size(159, 13)
        Me.LabelControl141.TabIndex = 246
        Me.LabelControl141.Text = "Node Print Child Account API Key"
        '
        'txtCloudStorageConnectionString
        '
        Me.txtCloudStorageConnectionString.Location = New System.Drawing.Point(194, 165)
        Me.txtCloudStorageConnectionString.Name = "txtCloudStorageConnectionString"
        Me.txtCloudStorageConnectionString.Size = New System.Drawing.Size(731, 20)
        Me.txtCloudStorageConnectionString.TabIndex = 257
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(23, 168)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(156, 13)
        Me.LabelControl1.TabIndex = 256
        Me.LabelControl1.Text = "Cloud Storage Connection String"
        '
        'txtNodePrintMasterApiKey
        '
        Me.txtNodePrintMasterApiKey.Location = New System.Drawing.Point(194, 63)
        Me.txtNodePrintMasterApiKey.Name = "txtNodePrintMasterApiKey"
        Me.txtNodePrintMasterApiKey.Size = New System.Drawing.Size(333, 20)
        Me.txtNodePrintMasterApiKey.TabIndex = 259
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(23, 66)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(127, 13)
        Me.LabelControl2.TabIndex = 258
        Me.LabelControl2.Text = "Node Print Master API Key"
        '
        'txtNodePrintChildAccountEmail
        '
        Me.txtNodePrintChildAccountEmail.Location = New System.Drawing.Point(194, 89)
        Me.txtNodePrintChildAccountEmail.Name = "txtNodePrintChildAccountEmail"
        Me.txtNodePrintChildAccountEmail.Size = New System.Drawing.Size(333, 20)
        Me.txtNodePrintChildAccountEmail.TabIndex = 261
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(23, 92)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(145, 13)
        Me.LabelControl3.TabIndex = 260
        Me.LabelControl3.Text = "Node Print Child Account Email"
        '
        'txtNodePrintApiUrl
        '
        Me.txtNodePrintApiUrl.Location = New System.Drawing.Point(194, 37)
        Me.txtNodePrintApiUrl.Name = "txtNodePrintApiUrl"
        Me.txtNodePrintApiUrl.Size = New System.Drawing.Size(333, 20)
        Me.txtNodePrintApiUrl.TabIndex = 263
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(23, 40)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(92, 13)
        Me.LabelControl4.TabIndex = 262
        Me.LabelControl4.Text = "Node Print API URL"
        '
        'btnCreateApiKey
        '
        Me.btnCreateApiKey.ImageOptions.Image = My.Resources.Resources.MenuBar_Plus
        Me.btnCreateApiKey.Location = New System.Drawing.Point(533, 113)
        Me.btnCreateApiKey.Name = "btnCreateApiKey"
        Me.btnCreateApiKey.Size = New System.Drawing.Size(114, 23)
        Me.btnCreateApiKey.TabIndex = 264
        Me.btnCreateApiKey.Text = "Create API Key"
        '
        'NodePrintSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCreateApiKey)
        Me.Controls.Add(Me.txtNodePrintApiUrl)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.txtNodePrintChildAccountEmail)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.txtNodePrintMasterApiKey)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.txtCloudStorageConnectionString)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.txtNodePrintHostPassword)
        Me.Controls.Add(Me.LabelControl144)
        Me.Controls.Add(Me.txtNodePrintHostUserName)
        Me.Controls.Add(Me.LabelControl143)
        Me.Controls.Add(Me.txtNodePrintHostPath)
        Me.Controls.Add(Me.LabelControl142)
        Me.Controls.Add(Me.chkHostLabelsForCloudPrinting)
        Me.Controls.Add(Me.chkEnableCloudPrinting)
        Me.Controls.Add(Me.txtNodePrintChildApiKey)
        Me.Controls.Add(Me.LabelControl141)
        Me.Name = "NodePrintSettingsControl"
        Me.Size = New System.Drawing.Size(941, 274)
        CType(Me.txtNodePrintHostPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNodePrintHostUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNodePrintHostPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHostLabelsForCloudPrinting.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnableCloudPrinting.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNodePrintChildApiKey.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCloudStorageConnectionString.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNodePrintMasterApiKey.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNodePrintChildAccountEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNodePrintApiUrl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents txtNodePrintHostPassword As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl144 As DevExpress.XtraEditors.LabelControl
    Private WithEvents txtNodePrintHostUserName As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl143 As DevExpress.XtraEditors.LabelControl
    Private WithEvents txtNodePrintHostPath As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl142 As DevExpress.XtraEditors.LabelControl
    Private WithEvents chkHostLabelsForCloudPrinting As DevExpress.XtraEditors.CheckEdit
    Private WithEvents chkEnableCloudPrinting As DevExpress.XtraEditors.CheckEdit
    Private WithEvents txtNodePrintChildApiKey As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl141 As DevExpress.XtraEditors.LabelControl
    Private WithEvents txtCloudStorageConnectionString As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Private WithEvents txtNodePrintMasterApiKey As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Private WithEvents txtNodePrintChildAccountEmail As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Private WithEvents txtNodePrintApiUrl As DevExpress.XtraEditors.TextEdit
    Private WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Private WithEvents btnCreateApiKey As DevExpress.XtraEditors.SimpleButton
End Class
