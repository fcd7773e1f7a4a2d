Namespace DirectXForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserLoginDialog
    Inherits DevExpress.XtraEditors.DirectXForm

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserLoginDialog))
        Me.DirectXFormContainerControl1 = New DevExpress.XtraEditors.DirectXFormContainerControl()
        Me.HtmlContentControl1 = New DevExpress.XtraEditors.HtmlContentControl()
        Me.txtPassword = New DevExpress.XtraEditors.TextEdit()
        Me.txtUserName = New DevExpress.XtraEditors.TextEdit()
        Me.svgImages = New DevExpress.Utils.SvgImageCollection(Me.components)
        Me.chkRememberMe = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.chkAutoConnect = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.popupLanguage = New DevExpress.XtraEditors.HtmlContentPopup(Me.components)
        Me.popupPrompt = New DevExpress.XtraEditors.HtmlContentPopup(Me.components)
        Me.DirectXFormContainerControl1.SuspendLayout()
        CType(Me.HtmlContentControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HtmlContentControl1.SuspendLayout()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.svgImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRememberMe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAutoConnect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupPrompt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DirectXFormContainerControl1
        '
        Me.DirectXFormContainerControl1.Controls.Add(Me.HtmlContentControl1)
        Me.DirectXFormContainerControl1.Location = New System.Drawing.Point(1, 31)
        Me.DirectXFormContainerControl1.Name = "DirectXFormContainerControl1"
        Me.DirectXFormContainerControl1.Size = New System.Drawing.Size(422, 608)
        Me.DirectXFormContainerControl1.TabIndex = 0
        '
        'HtmlContentControl1
        '
        Me.HtmlContentControl1.Controls.Add(Me.txtPassword)
        Me.HtmlContentControl1.Controls.Add(Me.txtUserName)
        Me.HtmlContentControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.HtmlContentControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlContentControl1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.HtmlContentControl1.HtmlImages = Me.svgImages
        Me.HtmlContentControl1.HtmlTemplate.Styles = resources.GetString("HtmlContentControl1.HtmlTemplate.Styles")
        Me.HtmlContentControl1.HtmlTemplate.Template = resources.GetString("HtmlContentControl1.HtmlTemplate.Template")
        Me.HtmlContentControl1.Location = New System.Drawing.Point(0, 0)
        Me.HtmlContentControl1.Name = "HtmlContentControl1"
        Me.HtmlContentControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.chkRememberMe, Me.chkAutoConnect})
        Me.HtmlContentControl1.Size = New System.Drawing.Size(422, 608)
        Me.HtmlContentControl1.TabIndex = 5
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(72, 313)
        Me.txtPassword.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.txtPassword.Properties.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(52, Byte), Integer))
        Me.txtPassword.Properties.Appearance.Options.UseFont = True
        Me.txtPassword.Properties.Appearance.Options.UseForeColor = True
        Me.txtPassword.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtPassword.Properties.NullText = "Password"
        Me.txtPassword.Properties.NullValuePrompt = "Password"
        Me.txtPassword.Properties.Padding = New System.Windows.Forms.Padding(3)
        Me.txtPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtPassword.Properties.ShowNullValuePrompt = CType((DevExpress.XtraEditors.ShowNullValuePromptOptions.EmptyValue Or DevExpress.XtraEditors.ShowNullValuePromptOptions.NullValue), DevExpress.XtraEditors.ShowNullValuePromptOptions)
        Me.txtPassword.Size = New System.Drawing.Size(278, 26)
        Me.txtPassword.TabIndex = 1
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(72, 259)
        Me.txtUserName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.txtUserName.Properties.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(52, Byte), Integer))
        Me.txtUserName.Properties.Appearance.Options.UseFont = True
        Me.txtUserName.Properties.Appearance.Options.UseForeColor = True
        Me.txtUserName.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtUserName.Properties.NullText = "Username"
        Me.txtUserName.Properties.NullValuePrompt = "Username"
        Me.txtUserName.Properties.Padding = New System.Windows.Forms.Padding(3)
        Me.txtUserName.Properties.ShowNullValuePrompt = CType((DevExpress.XtraEditors.ShowNullValuePromptOptions.EmptyValue Or DevExpress.XtraEditors.ShowNullValuePromptOptions.NullValue), DevExpress.XtraEditors.ShowNullValuePromptOptions)
        Me.txtUserName.Size = New System.Drawing.Size(278, 26)
        Me.txtUserName.TabIndex = 0
        '
        'svgImages
        '
        Me.svgImages.Add("default-logo", CType(resources.GetObject("svgImages.default-logo"), DevExpress.Utils.Svg.SvgImage))
        Me.svgImages.Add("logo", CType(resources.GetObject("svgImages.logo"), DevExpress.Utils.Svg.SvgImage))
        Me.svgImages.Add("earth", CType(resources.GetObject("svgImages.earth"), DevExpress.Utils.Svg.SvgImage))
        Me.svgImages.Add("checkbox-marked-circle", CType(resources.GetObject("svgImages.checkbox-marked-circle"), DevExpress.Utils.Svg.SvgImage))
        Me.svgImages.Add("close", CType(resources.GetObject("svgImages.close"), DevExpress.Utils.Svg.SvgImage))
        '
        'chkRememberMe
        '
        Me.chkRememberMe.AutoHeight = False
        Me.chkRememberMe.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgCheckBox1
        Me.chkRememberMe.ImageOptions.SvgImageChecked = CType(resources.GetObject("chkRememberMe.ImageOptions.SvgImageChecked"), DevExpress.Utils.Svg.SvgImage)
        Me.chkRememberMe.ImageOptions.SvgImageUnchecked = CType(resources.GetObject("chkRememberMe.ImageOptions.SvgImageUnchecked"), DevExpress.Utils.Svg.SvgImage)
        Me.chkRememberMe.Name = "chkRememberMe"
        Me.chkRememberMe.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        '
        'chkAutoConnect
        '
        Me.chkAutoConnect.AutoHeight = False
        Me.chkAutoConnect.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgCheckBox1
        Me.chkAutoConnect.ImageOptions.SvgImageChecked = CType(resources.GetObject("chkAutoConnect.ImageOptions.SvgImageChecked"), DevExpress.Utils.Svg.SvgImage)
        Me.chkAutoConnect.ImageOptions.SvgImageUnchecked = CType(resources.GetObject("chkAutoConnect.ImageOptions.SvgImageUnchecked"), DevExpress.Utils.Svg.SvgImage)
        Me.chkAutoConnect.Name = "chkAutoConnect"
        Me.chkAutoConnect.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        '
        'BindingSource1
        '
        Me.BindingSource1.DataMember = "LoginContext"
        '
        'popupLanguage
        '
        Me.popupLanguage.HtmlImages = Me.svgImages
        Me.popupLanguage.HtmlTemplate.Styles = resources.GetString("popupLanguage.HtmlTemplate.Styles")
        Me.popupLanguage.HtmlTemplate.Template = resources.GetString("popupLanguage.HtmlTemplate.Template")
        '
        'popupPrompt
        '
        Me.popupPrompt.HtmlImages = Me.svgImages
        Me.popupPrompt.HtmlTemplate.Styles = resources.GetString("popupPrompt.HtmlTemplate.Styles")
        Me.popupPrompt.HtmlTemplate.Template = resources.GetString("popupPrompt.HtmlTemplate.Template")
        '
        'UserLoginDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 640)
        Me.Controls.Add(Me.DirectXFormContainerControl1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.HtmlTemplate.Template = resources.GetString("UserLoginDialog.HtmlTemplate.Template")
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(628, 918)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(424, 640)
        Me.Name = "UserLoginDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.DirectXFormContainerControl1.ResumeLayout(False)
        CType(Me.HtmlContentControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HtmlContentControl1.ResumeLayout(False)
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.svgImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRememberMe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAutoConnect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupPrompt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DirectXFormContainerControl1 As DevExpress.XtraEditors.DirectXFormContainerControl
    Friend WithEvents HtmlContentControl1 As DevExpress.XtraEditors.HtmlContentControl
    Friend WithEvents svgImages As DevExpress.Utils.SvgImageCollection
    Friend WithEvents chkRememberMe As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents chkAutoConnect As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents BindingSource1 As BindingSource
    Friend WithEvents txtUserName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents popupLanguage As DevExpress.XtraEditors.HtmlContentPopup
    Friend WithEvents popupPrompt As DevExpress.XtraEditors.HtmlContentPopup
End Class
End Namespace
