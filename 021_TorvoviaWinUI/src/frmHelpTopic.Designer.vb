<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelpTopic
    Inherits System.Windows.Forms.Form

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
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblTopic = New System.Windows.Forms.Label()
        Me.txtPageName = New System.Windows.Forms.TextBox()
        Me.lblFormName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnHelpFileDetails = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnShowHelpFileDetails = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtHelpFileName = New System.Windows.Forms.TextBox()
        Me.txtHelpFileUrl = New System.Windows.Forms.TextBox()
        Me.lblHelpDescription = New System.Windows.Forms.Label()
        Me.BtnTestHelp = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(389, 64)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "&Save"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(469, 64)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "&Cancel"
        '
        'lblTopic
        '
        Me.lblTopic.Location = New System.Drawing.Point(8, 32)
        Me.lblTopic.Name = "lblTopic"
        Me.lblTopic.Size = New System.Drawing.Size(72, 23)
        Me.lblTopic.TabIndex = 2
        Me.lblTopic.Text = "Page name:"
        '
        'txtPageName
        '
        Me.txtPageName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPageName.Location = New System.Drawing.Point(72, 32)
        Me.txtPageName.MaxLength = 100
        Me.txtPageName.Name = "txtPageName"
        Me.txtPageName.Size = New System.Drawing.Size(472, 20)
        Me.txtPageName.TabIndex = 3
        '
        'lblFormName
        '
        Me.lblFormName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormName.Location = New System.Drawing.Point(72, 8)
        Me.lblFormName.Name = "lblFormName"
        Me.lblFormName.Size = New System.Drawing.Size(472, 16)
        Me.lblFormName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Form:"
        '
        'btnHelpFileDetails
        '
        Me.btnHelpFileDetails.Location = New System.Drawing.Point(8, 200)
        Me.btnHelpFileDetails.Name = "btnHelpFileDetails"
        Me.btnHelpFileDetails.Size = New System.Drawing.Size(152, 23)
        Me.btnHelpFileDetails.TabIndex = 13
        Me.btnHelpFileDetails.Text = "Save Help File Details"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(8, 93)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(536, 8)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        '
        'btnShowHelpFileDetails
        '
        Me.btnShowHelpFileDetails.Location = New System.Drawing.Point(8, 64)
        Me.btnShowHelpFileDetails.Name = "btnShowHelpFileDetails"
        Me.btnShowHelpFileDetails.Size = New System.Drawing.Size(152, 23)
        Me.btnShowHelpFileDetails.TabIndex = 4
        Me.btnShowHelpFileDetails.Text = "Show H&elp File Details >>"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 24)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Help File:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 23)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Help File Full Url:"
        '
        'txtHelpFileName
        '
        Me.txtHelpFileName.Location = New System.Drawing.Point(8, 128)
        Me.txtHelpFileName.Name = "txtHelpFileName"
        Me.txtHelpFileName.Size = New System.Drawing.Size(192, 20)
        Me.txtHelpFileName.TabIndex = 10
        '
        'txtHelpFileUrl
        '
        Me.txtHelpFileUrl.Location = New System.Drawing.Point(8, 168)
        Me.txtHelpFileUrl.Name = "txtHelpFileUrl"
        Me.txtHelpFileUrl.Size = New System.Drawing.Size(192, 20)
        Me.txtHelpFileUrl.TabIndex = 12
        '
        'lblHelpDescription
        '
        Me.lblHelpDescription.Location = New System.Drawing.Point(208, 112)
        Me.lblHelpDescription.Name = "lblHelpDescription"
        Me.lblHelpDescription.Size = New System.Drawing.Size(336, 144)
        Me.lblHelpDescription.TabIndex = 14
        '
        'BtnTestHelp
        '
        Me.BtnTestHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnTestHelp.Location = New System.Drawing.Point(308, 64)
        Me.BtnTestHelp.Name = "BtnTestHelp"
        Me.BtnTestHelp.Size = New System.Drawing.Size(75, 23)
        Me.BtnTestHelp.TabIndex = 5
        Me.BtnTestHelp.Text = "Test"
        '
        'frmHelpTopic
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(554, 92)
        Me.Controls.Add(Me.BtnTestHelp)
        Me.Controls.Add(Me.lblHelpDescription)
        Me.Controls.Add(Me.txtHelpFileUrl)
        Me.Controls.Add(Me.txtHelpFileName)
        Me.Controls.Add(Me.txtPageName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnShowHelpFileDetails)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnHelpFileDetails)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFormName)
        Me.Controls.Add(Me.lblTopic)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelpTopic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Help Topic Assistant"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnTestHelp As System.Windows.Forms.Button
    Friend WithEvents txtPageName As System.Windows.Forms.TextBox
    Friend WithEvents btnShowHelpFileDetails As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTopic As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblFormName As System.Windows.Forms.Label
    Friend WithEvents btnHelpFileDetails As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtHelpFileName As System.Windows.Forms.TextBox
    Friend WithEvents txtHelpFileUrl As System.Windows.Forms.TextBox
    Friend WithEvents lblHelpDescription As System.Windows.Forms.Label

End Class
