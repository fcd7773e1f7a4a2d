<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserLoginDialog
    Inherits Torvovia.WinUI.BaseForms.BaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserLoginDialog))
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lblAppName = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LcMain = New DevExpress.XtraLayout.LayoutControl
        Me.ChkRememberPassword = New DevExpress.XtraEditors.CheckEdit
        Me.ChkAutoConnect = New DevExpress.XtraEditors.CheckEdit
        Me.TxtPassword = New DevExpress.XtraEditors.TextEdit
        Me.TxLogonName = New DevExpress.XtraEditors.TextEdit
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LciLoginName = New DevExpress.XtraLayout.LayoutControlItem
        Me.LciPassword = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.BtnOk = New DevExpress.XtraEditors.SimpleButton
        Me.LanguageSelectionControl = New UserLanguageSelectionControl
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.LcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LcMain.SuspendLayout()
        CType(Me.ChkRememberPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkAutoConnect.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxLogonName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciLoginName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(4, 1)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(32, 32)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLogo.TabIndex = 3
        Me.picLogo.TabStop = False
        '
        'lblAppName
        '
        Me.lblAppName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAppName.BackColor = System.Drawing.Color.Transparent
        Me.lblAppName.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppName.Location = New System.Drawing.Point(45, 3)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.Size = New System.Drawing.Size(307, 30)
        Me.lblAppName.TabIndex = 8
        Me.lblAppName.Text = "Application Name"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.LcMain)
        Me.Panel1.Controls.Add(Me.PanelControl1)
        Me.Panel1.Controls.Add(Me.BtnCancel)
        Me.Panel1.Controls.Add(Me.BtnOk)
        Me.Panel1.Controls.Add(Me.LanguageSelectionControl)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(358, 196)
        Me.Panel1.TabIndex = 0
        '
        'LcMain
        '
        Me.LcMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LcMain.Controls.Add(Me.ChkRememberPassword)
        Me.LcMain.Controls.Add(Me.ChkAutoConnect)
        Me.LcMain.Controls.Add(Me.TxtPassword)
        Me.LcMain.Controls.Add(Me.TxLogonName)
        Me.LcMain.Location = New System.Drawing.Point(11, 39)
        Me.LcMain.Name = "LcMain"
        Me.LcMain.Root = Me.Root
        Me.LcMain.Size = New System.Drawing.Size(345, 118)
        Me.LcMain.TabIndex = 10
        Me.LcMain.Text = "LayoutControl1"
        '
        'ChkRememberPassword
        '
        Me.ChkRememberPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRememberPassword.Location = New System.Drawing.Point(12, 83)
        Me.ChkRememberPassword.Name = "ChkRememberPassword"
        Me.ChkRememberPassword.Properties.Caption = "&Remember my password"
        Me.ChkRememberPassword.Size = New System.Drawing.Size(321, 19)
        Me.ChkRememberPassword.StyleController = Me.LcMain
        Me.ChkRememberPassword.TabIndex = 6
        Me.ChkRememberPassword.Visible = False
        '
        'ChkAutoConnect
        '
        Me.ChkAutoConnect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAutoConnect.Location = New System.Drawing.Point(12, 60)
        Me.ChkAutoConnect.Name = "ChkAutoConnect"
        Me.ChkAutoConnect.Properties.Caption = "C&onnect me automatically"
        Me.ChkAutoConnect.Size = New System.Drawing.Size(321, 19)
        Me.ChkAutoConnect.StyleController = Me.LcMain
        Me.ChkAutoConnect.TabIndex = 7
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(70, 36)
        Me.TxtPassword.MaximumSize = New System.Drawing.Size(160, 0)
        Me.TxtPassword.MinimumSize = New System.Drawing.Size(160, 0)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Size = New System.Drawing.Size(160, 20)
        Me.TxtPassword.StyleController = Me.LcMain
        Me.TxtPassword.TabIndex = 3
        '
        'TxLogonName
        '
        Me.TxLogonName.Location = New System.Drawing.Point(70, 12)
        Me.TxLogonName.MaximumSize = New System.Drawing.Size(160, 0)
        Me.TxLogonName.MinimumSize = New System.Drawing.Size(160, 0)
        Me.TxLogonName.Name = "TxLogonName"
        Me.TxLogonName.Size = New System.Drawing.Size(160, 20)
        Me.TxLogonName.StyleController = Me.LcMain
        Me.TxLogonName.TabIndex = 1
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LciLoginName, Me.LciPassword, Me.LayoutControlItem1, Me.LayoutControlItem2})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(345, 118)
        Me.Root.TextVisible = False
        '
        'LciLoginName
        '
        Me.LciLoginName.Control = Me.TxLogonName
        Me.LciLoginName.FillControlToClientArea = False
        Me.LciLoginName.Location = New System.Drawing.Point(0, 0)
        Me.LciLoginName.Name = "LciLoginName"
        Me.LciLoginName.Size = New System.Drawing.Size(325, 24)
        Me.LciLoginName.Text = "Login Name"
        Me.LciLoginName.TextSize = New System.Drawing.Size(55, 13)
        '
        'LciPassword
        '
        Me.LciPassword.Control = Me.TxtPassword
        Me.LciPassword.Location = New System.Drawing.Point(0, 24)
        Me.LciPassword.Name = "LciPassword"
        Me.LciPassword.Size = New System.Drawing.Size(325, 24)
        Me.LciPassword.Text = "Password"
        Me.LciPassword.TextSize = New System.Drawing.Size(55, 13)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.ChkAutoConnect
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 48)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(325, 23)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.ChkRememberPassword
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 71)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(325, 27)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl1.Appearance.BackColor2 = System.Drawing.Color.PaleGreen
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Controls.Add(Me.lblAppName)
        Me.PanelControl1.Controls.Add(Me.picLogo)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(356, 36)
        Me.PanelControl1.TabIndex = 9
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.ImageOptions.Image = My.Resources.Resources.Editor_Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(242, 160)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(103, 23)
        Me.BtnCancel.TabIndex = 5
        Me.BtnCancel.Text = "Cancel"
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.ImageOptions.Image = My.Resources.Resources.Valid_16
        Me.BtnOk.Location = New System.Drawing.Point(134, 161)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(102, 23)
        Me.BtnOk.TabIndex = 4
        Me.BtnOk.Text = "Ok"
        '
        'LanguageSelectionControl
        '
        Me.LanguageSelectionControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LanguageSelectionControl.Location = New System.Drawing.Point(7, 160)
        Me.LanguageSelectionControl.Name = "LanguageSelectionControl"
        Me.LanguageSelectionControl.Size = New System.Drawing.Size(43, 23)
        Me.LanguageSelectionControl.TabIndex = 5
        Me.LanguageSelectionControl.Visible = False
        '
        'UserLoginDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(358, 196)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(358, 196)
        Me.Name = "UserLoginDialog"
        Me.RememberSizeEnabled = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.LcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LcMain.ResumeLayout(False)
        CType(Me.ChkRememberPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkAutoConnect.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxLogonName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciLoginName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
    Private WithEvents BtnOk As DevExpress.XtraEditors.SimpleButton
    Private WithEvents TxtPassword As DevExpress.XtraEditors.TextEdit
    Private WithEvents TxLogonName As DevExpress.XtraEditors.TextEdit
    Private WithEvents ChkAutoConnect As DevExpress.XtraEditors.CheckEdit
    Private WithEvents ChkRememberPassword As DevExpress.XtraEditors.CheckEdit
    Private WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Private WithEvents LanguageSelectionControl As UserLanguageSelectionControl
    Private WithEvents picLogo As System.Windows.Forms.PictureBox
    Private WithEvents lblAppName As System.Windows.Forms.Label
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LciLoginName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LciPassword As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
End Class
