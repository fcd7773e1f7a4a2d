<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SQLServerLogin
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TxtMDEPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtMDEUser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AvailableSQLServerComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelDatabaseComboBoxCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DatabaseComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents TextBoxConnectionName As System.Windows.Forms.TextBox
    Friend WithEvents LabelConnectionNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AuthTypeRadioGroup As DevExpress.XtraEditors.RadioGroup
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TxtMDEPassword = New DevExpress.XtraEditors.TextEdit
        Me.TxtMDEUser = New DevExpress.XtraEditors.TextEdit
        Me.Label2 = New DevExpress.XtraEditors.LabelControl
        Me.Label3 = New DevExpress.XtraEditors.LabelControl
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.BtnOk = New DevExpress.XtraEditors.SimpleButton
        Me.Label1 = New DevExpress.XtraEditors.LabelControl
        Me.AvailableSQLServerComboBox = New DevExpress.XtraEditors.ComboBoxEdit
        Me.LabelDatabaseComboBoxCaption = New DevExpress.XtraEditors.LabelControl
        Me.DatabaseComboBox = New DevExpress.XtraEditors.ComboBoxEdit
        Me.TextBoxConnectionName = New System.Windows.Forms.TextBox
        Me.LabelConnectionNameCaption = New DevExpress.XtraEditors.LabelControl
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.AuthTypeRadioGroup = New DevExpress.XtraEditors.RadioGroup
        Me.Label4 = New DevExpress.XtraEditors.LabelControl
        CType(Me.TxtMDEPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtMDEUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AvailableSQLServerComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DatabaseComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.AuthTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtMDEPassword
        '
        Me.TxtMDEPassword.Location = New System.Drawing.Point(101, 103)
        Me.TxtMDEPassword.Name = "TxtMDEPassword"
        Me.TxtMDEPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtMDEPassword.Size = New System.Drawing.Size(219, 20)
        Me.TxtMDEPassword.TabIndex = 7
        '
        'TxtMDEUser
        '
        Me.TxtMDEUser.Location = New System.Drawing.Point(101, 75)
        Me.TxtMDEUser.Name = "TxtMDEUser"
        Me.TxtMDEUser.Size = New System.Drawing.Size(219, 20)
        Me.TxtMDEUser.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Pass&word"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "&User"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(286, 235)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 25)
        Me.BtnCancel.TabIndex = 4
        Me.BtnCancel.Text = "Cancel"
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.Location = New System.Drawing.Point(205, 235)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 25)
        Me.BtnOk.TabIndex = 3
        Me.BtnOk.Text = "Ok"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Available Servers"
        '
        'AvailableSQLServerComboBox
        '
        Me.AvailableSQLServerComboBox.Location = New System.Drawing.Point(101, 17)
        Me.AvailableSQLServerComboBox.Name = "AvailableSQLServerComboBox"
        Me.AvailableSQLServerComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.AvailableSQLServerComboBox.Properties.Sorted = True
        Me.AvailableSQLServerComboBox.Size = New System.Drawing.Size(219, 20)
        Me.AvailableSQLServerComboBox.TabIndex = 1
        '
        'LabelDatabaseComboBoxCaption
        '
        Me.LabelDatabaseComboBoxCaption.Location = New System.Drawing.Point(6, 134)
        Me.LabelDatabaseComboBoxCaption.Name = "LabelDatabaseComboBoxCaption"
        Me.LabelDatabaseComboBoxCaption.Size = New System.Drawing.Size(46, 13)
        Me.LabelDatabaseComboBoxCaption.TabIndex = 8
        Me.LabelDatabaseComboBoxCaption.Text = "Database"
        '
        'DatabaseComboBox
        '
        Me.DatabaseComboBox.Location = New System.Drawing.Point(101, 131)
        Me.DatabaseComboBox.Name = "DatabaseComboBox"
        Me.DatabaseComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DatabaseComboBox.Size = New System.Drawing.Size(219, 20)
        Me.DatabaseComboBox.TabIndex = 9
        '
        'TextBoxConnectionName
        '
        Me.TextBoxConnectionName.Location = New System.Drawing.Point(113, 6)
        Me.TextBoxConnectionName.Name = "TextBoxConnectionName"
        Me.TextBoxConnectionName.Size = New System.Drawing.Size(219, 21)
        Me.TextBoxConnectionName.TabIndex = 1
        '
        'LabelConnectionNameCaption
        '
        Me.LabelConnectionNameCaption.Location = New System.Drawing.Point(12, 10)
        Me.LabelConnectionNameCaption.Name = "LabelConnectionNameCaption"
        Me.LabelConnectionNameCaption.Size = New System.Drawing.Size(84, 13)
        Me.LabelConnectionNameCaption.TabIndex = 0
        Me.LabelConnectionNameCaption.Text = "Connection Name"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.AuthTypeRadioGroup)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TxtMDEUser)
        Me.GroupBox1.Controls.Add(Me.LabelDatabaseComboBoxCaption)
        Me.GroupBox1.Controls.Add(Me.TxtMDEPassword)
        Me.GroupBox1.Controls.Add(Me.DatabaseComboBox)
        Me.GroupBox1.Controls.Add(Me.AvailableSQLServerComboBox)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(349, 181)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SQL Server Login"
        '
        'AuthTypeRadioGroup
        '
        Me.AuthTypeRadioGroup.EditValue = 0
        Me.AuthTypeRadioGroup.Location = New System.Drawing.Point(101, 43)
        Me.AuthTypeRadioGroup.Name = "AuthTypeRadioGroup"
        Me.AuthTypeRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(0, "Windows"), New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Sql Server")})
        Me.AuthTypeRadioGroup.Size = New System.Drawing.Size(219, 26)
        Me.AuthTypeRadioGroup.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Authentication:"
        '
        'SQLServerLogin
        '
        Me.AcceptButton = Me.BtnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(373, 272)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBoxConnectionName)
        Me.Controls.Add(Me.LabelConnectionNameCaption)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.Name = "SQLServerLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.TxtMDEPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtMDEUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AvailableSQLServerComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DatabaseComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.AuthTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
