<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutForm))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.BtnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.ModulesTreeList = New DevExpress.XtraTreeList.TreeList()
        Me.ColModuleName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ColVersion = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ColFile = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LblLicenseInfo = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.ChkShowAllReferences = New DevExpress.XtraEditors.CheckEdit()
        Me.BtnCopyInfo = New DevExpress.XtraEditors.SimpleButton()
        Me.lblDbInfo = New DevExpress.XtraEditors.MemoEdit()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lblUser = New DevExpress.XtraEditors.LabelControl()
        Me.lblOS = New DevExpress.XtraEditors.LabelControl()
        Me.lblNetVersion = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ModulesTreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkShowAllReferences.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDbInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(136, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(305, 136)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(10, 147)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(52, 14)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Modules :"
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOk.Location = New System.Drawing.Point(478, 363)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(86, 31)
        Me.BtnOk.TabIndex = 6
        Me.BtnOk.Text = "OK"
        '
        'ModulesTreeList
        '
        Me.ModulesTreeList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ModulesTreeList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.ColModuleName, Me.ColVersion, Me.ColFile})
        Me.ModulesTreeList.Location = New System.Drawing.Point(71, 147)
        Me.ModulesTreeList.Name = "ModulesTreeList"
        Me.ModulesTreeList.OptionsBehavior.AutoPopulateColumns = False
        Me.ModulesTreeList.OptionsBehavior.Editable = False
        Me.ModulesTreeList.OptionsBehavior.PopulateServiceColumns = True
        Me.ModulesTreeList.OptionsView.ShowIndicator = False
        Me.ModulesTreeList.OptionsView.ShowRoot = False
        Me.ModulesTreeList.Size = New System.Drawing.Size(493, 121)
        Me.ModulesTreeList.TabIndex = 1
        '
        'ColModuleName
        '
        Me.ColModuleName.Caption = "Module Name"
        Me.ColModuleName.FieldName = "Module Name"
        Me.ColModuleName.Name = "ColModuleName"
        Me.ColModuleName.Visible = True
        Me.ColModuleName.VisibleIndex = 0
        Me.ColModuleName.Width = 442
        '
        'ColVersion
        '
        Me.ColVersion.Caption = "Version"
        Me.ColVersion.FieldName = "Version"
        Me.ColVersion.Name = "ColVersion"
        Me.ColVersion.Visible = True
        Me.ColVersion.VisibleIndex = 1
        Me.ColVersion.Width = 223
        '
        'ColFile
        '
        Me.ColFile.Caption = "File Location"
        Me.ColFile.FieldName = "File Location"
        Me.ColFile.Name = "ColFile"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Location = New System.Drawing.Point(10, 279)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(48, 14)
        Me.LabelControl2.TabIndex = 1
        Me.LabelControl2.Text = "License :"
        '
        'LblLicenseInfo
        '
        Me.LblLicenseInfo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LblLicenseInfo.Location = New System.Drawing.Point(71, 279)
        Me.LblLicenseInfo.Name = "LblLicenseInfo"
        Me.LblLicenseInfo.Size = New System.Drawing.Size(344, 16)
        Me.LblLicenseInfo.TabIndex = 2
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl4.Location = New System.Drawing.Point(10, 303)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(54, 14)
        Me.LabelControl4.TabIndex = 4
        Me.LabelControl4.Text = "Database:"
        '
        'ChkShowAllReferences
        '
        Me.ChkShowAllReferences.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkShowAllReferences.Location = New System.Drawing.Point(398, 274)
        Me.ChkShowAllReferences.Name = "ChkShowAllReferences"
        Me.ChkShowAllReferences.Properties.Caption = "Show All Referenced Modules"
        Me.ChkShowAllReferences.Size = New System.Drawing.Size(166, 19)
        Me.ChkShowAllReferences.TabIndex = 3
        '
        'BtnCopyInfo
        '
        Me.BtnCopyInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCopyInfo.Image = CType(resources.GetObject("BtnCopyInfo.Image"), System.Drawing.Image)
        Me.BtnCopyInfo.Location = New System.Drawing.Point(376, 363)
        Me.BtnCopyInfo.Name = "BtnCopyInfo"
        Me.BtnCopyInfo.Size = New System.Drawing.Size(96, 31)
        Me.BtnCopyInfo.TabIndex = 7
        Me.BtnCopyInfo.Text = "&Copy Info"
        '
        'lblDbInfo
        '
        Me.lblDbInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDbInfo.Location = New System.Drawing.Point(71, 301)
        Me.lblDbInfo.Name = "lblDbInfo"
        Me.lblDbInfo.Properties.ReadOnly = True
        Me.lblDbInfo.Size = New System.Drawing.Size(285, 95)
        Me.lblDbInfo.TabIndex = 8
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.White
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.PictureBox1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(576, 141)
        Me.PanelControl1.TabIndex = 9
        '
        'lblUser
        '
        Me.lblUser.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.Location = New System.Drawing.Point(376, 303)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(28, 14)
        Me.lblUser.TabIndex = 10
        Me.lblUser.Text = "User:"
        '
        'lblOS
        '
        Me.lblOS.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOS.Location = New System.Drawing.Point(376, 323)
        Me.lblOS.Name = "lblOS"
        Me.lblOS.Size = New System.Drawing.Size(58, 14)
        Me.lblOS.TabIndex = 11
        Me.lblOS.Text = "Windows: "
        '
        'lblNetVersion
        '
        Me.lblNetVersion.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetVersion.Location = New System.Drawing.Point(376, 343)
        Me.lblNetVersion.Name = "lblNetVersion"
        Me.lblNetVersion.Size = New System.Drawing.Size(24, 14)
        Me.lblNetVersion.TabIndex = 12
        Me.lblNetVersion.Text = ".Net"
        '
        'AboutForm
        '
        Me.AcceptButton = Me.BtnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnOk
        Me.ClientSize = New System.Drawing.Size(576, 406)
        Me.Controls.Add(Me.lblNetVersion)
        Me.Controls.Add(Me.lblOS)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.BtnCopyInfo)
        Me.Controls.Add(Me.ChkShowAllReferences)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.LblLicenseInfo)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.ModulesTreeList)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.lblDbInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ModulesTreeList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkShowAllReferences.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDbInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ColModuleName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ColVersion As DevExpress.XtraTreeList.Columns.TreeListColumn
    Private WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Private WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Private WithEvents BtnOk As DevExpress.XtraEditors.SimpleButton
    Private WithEvents ModulesTreeList As DevExpress.XtraTreeList.TreeList
    Private WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Private WithEvents LblLicenseInfo As DevExpress.XtraEditors.LabelControl
    Private WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ChkShowAllReferences As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ColFile As DevExpress.XtraTreeList.Columns.TreeListColumn
    Private WithEvents BtnCopyInfo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblDbInfo As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Private WithEvents lblUser As DevExpress.XtraEditors.LabelControl
    Private WithEvents lblOS As DevExpress.XtraEditors.LabelControl
    Private WithEvents lblNetVersion As DevExpress.XtraEditors.LabelControl

End Class
