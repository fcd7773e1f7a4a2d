<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectSecurityMapEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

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
    Me.CmbObjectSecurityGroupId = New DevExpress.XtraEditors.LookUpEdit()
    Me.LblCmbObjectSecurityGroupIdCaption = New DevExpress.XtraEditors.LabelControl()
    Me.rsLookupCtlObjectSecurityId = New Torvovia.WinUI.rsLookupControl()
    Me.LblrsLookupCtlObjectSecurityIdCaption = New DevExpress.XtraEditors.LabelControl()
    Me.LblTxtPropertyNameCaption = New DevExpress.XtraEditors.LabelControl()
    Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
    Me.CmbPropertyName = New DevExpress.XtraEditors.LookUpEdit()
    CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.XtraTabCtrlBase.SuspendLayout()
    CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.rsLookupCtlObjectSecurityId, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CmbPropertyName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'PanelControlButtons
    '
    Me.PanelControlButtons.Location = New System.Drawing.Point(0, 93)
    Me.PanelControlButtons.Size = New System.Drawing.Size(787, 35)
    '
    'XtraTabCtrlBase
    '
    Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
    '
    'CmbObjectSecurityGroupId
    '
    Me.CmbObjectSecurityGroupId.Location = New System.Drawing.Point(146, 12)
    Me.CmbObjectSecurityGroupId.Name = "CmbObjectSecurityGroupId"
    Me.CmbObjectSecurityGroupId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.CmbObjectSecurityGroupId.Properties.NullText = ""
    Me.CmbObjectSecurityGroupId.Size = New System.Drawing.Size(312, 20)
    Me.CmbObjectSecurityGroupId.TabIndex = 1
    '
    'LblCmbObjectSecurityGroupIdCaption
    '
    Me.LblCmbObjectSecurityGroupIdCaption.Location = New System.Drawing.Point(16, 12)
    Me.LblCmbObjectSecurityGroupIdCaption.Name = "LblCmbObjectSecurityGroupIdCaption"
    Me.LblCmbObjectSecurityGroupIdCaption.Size = New System.Drawing.Size(106, 13)
    Me.LblCmbObjectSecurityGroupIdCaption.TabIndex = 0
    Me.LblCmbObjectSecurityGroupIdCaption.Text = "&Object Security Group"
    '
    'rsLookupCtlObjectSecurityId
    '
    Me.rsLookupCtlObjectSecurityId.AllowAll = False
    Me.rsLookupCtlObjectSecurityId.AllowFind = False
    Me.rsLookupCtlObjectSecurityId.AutoCompleteSqlCondition = "{0} Like '{1}%'"
    Me.rsLookupCtlObjectSecurityId.AutoShowCompleteList = False
    Me.rsLookupCtlObjectSecurityId.BlankIfZero = True
    Me.rsLookupCtlObjectSecurityId.CaptionText = "O&bject Security"
    Me.rsLookupCtlObjectSecurityId.CaptionWidth = 130
    Me.rsLookupCtlObjectSecurityId.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
    Me.rsLookupCtlObjectSecurityId.Connection = Nothing
    Me.rsLookupCtlObjectSecurityId.ConnectionString = Nothing
    Me.rsLookupCtlObjectSecurityId.DisplayMember = ""
    Me.rsLookupCtlObjectSecurityId.DisplayText = ""
    Me.rsLookupCtlObjectSecurityId.DisplayTextBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    Me.rsLookupCtlObjectSecurityId.EditValue = Nothing
    Me.rsLookupCtlObjectSecurityId.FindMember = ""
    Me.rsLookupCtlObjectSecurityId.FindSQLCondition = "{0} = '{1}'"
    Me.rsLookupCtlObjectSecurityId.FindText = Nothing
    Me.rsLookupCtlObjectSecurityId.FindWidth = 71
    Me.rsLookupCtlObjectSecurityId.LeftPadding = 0
    Me.rsLookupCtlObjectSecurityId.Location = New System.Drawing.Point(16, 38)
    Me.rsLookupCtlObjectSecurityId.Margin = New System.Windows.Forms.Padding(0)
    Me.rsLookupCtlObjectSecurityId.MaxAutoCompleteItems = 7
    Me.rsLookupCtlObjectSecurityId.Name = "rsLookupCtlObjectSecurityId"
    Me.rsLookupCtlObjectSecurityId.Size = New System.Drawing.Size(762, 20)
    Me.rsLookupCtlObjectSecurityId.TabIndex = 2
    Me.rsLookupCtlObjectSecurityId.TableName = ""
    Me.rsLookupCtlObjectSecurityId.Value = Nothing
    Me.rsLookupCtlObjectSecurityId.ValueMember = ""
    '
    'LblrsLookupCtlObjectSecurityIdCaption
    '
    Me.LblrsLookupCtlObjectSecurityIdCaption.Location = New System.Drawing.Point(0, 0)
    Me.LblrsLookupCtlObjectSecurityIdCaption.Name = "LblrsLookupCtlObjectSecurityIdCaption"
    Me.LblrsLookupCtlObjectSecurityIdCaption.Size = New System.Drawing.Size(0, 13)
    Me.LblrsLookupCtlObjectSecurityIdCaption.TabIndex = 6
    '
    'LblTxtPropertyNameCaption
    '
    Me.LblTxtPropertyNameCaption.Location = New System.Drawing.Point(16, 62)
    Me.LblTxtPropertyNameCaption.Name = "LblTxtPropertyNameCaption"
    Me.LblTxtPropertyNameCaption.Size = New System.Drawing.Size(72, 13)
    Me.LblTxtPropertyNameCaption.TabIndex = 3
    Me.LblTxtPropertyNameCaption.Text = "&Property Name"
    '
    'ErrorProvider1
    '
    Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
    Me.ErrorProvider1.ContainerControl = Me
    '
    'CmbPropertyName
    '
    Me.CmbPropertyName.Location = New System.Drawing.Point(146, 67)
    Me.CmbPropertyName.Name = "CmbPropertyName"
    Me.CmbPropertyName.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.CmbPropertyName.Properties.NullText = ""
    Me.CmbPropertyName.Size = New System.Drawing.Size(312, 20)
    Me.CmbPropertyName.TabIndex = 7
    '
    'ObjectSecurityMapEdit
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.ClientSize = New System.Drawing.Size(787, 128)
    Me.Controls.Add(Me.CmbPropertyName)
    Me.Controls.Add(Me.CmbObjectSecurityGroupId)
    Me.Controls.Add(Me.LblCmbObjectSecurityGroupIdCaption)
    Me.Controls.Add(Me.rsLookupCtlObjectSecurityId)
    Me.Controls.Add(Me.LblrsLookupCtlObjectSecurityIdCaption)
    Me.Controls.Add(Me.LblTxtPropertyNameCaption)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
    Me.Name = "ObjectSecurityMapEdit"
    Me.ShowRecordCountInNavigator = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Object Security Map - Edit"
    Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
    Me.Controls.SetChildIndex(Me.LblTxtPropertyNameCaption, 0)
    Me.Controls.SetChildIndex(Me.LblrsLookupCtlObjectSecurityIdCaption, 0)
    Me.Controls.SetChildIndex(Me.rsLookupCtlObjectSecurityId, 0)
    Me.Controls.SetChildIndex(Me.LblCmbObjectSecurityGroupIdCaption, 0)
    Me.Controls.SetChildIndex(Me.CmbObjectSecurityGroupId, 0)
    Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
    Me.Controls.SetChildIndex(Me.CmbPropertyName, 0)
    CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
    Me.XtraTabCtrlBase.ResumeLayout(False)
    CType(Me.CmbObjectSecurityGroupId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.rsLookupCtlObjectSecurityId, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.CmbPropertyName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents LblCmbObjectSecurityGroupIdCaption As DevExpress.XtraEditors.LabelControl
  Friend WithEvents CmbObjectSecurityGroupId As DevExpress.XtraEditors.LookUpEdit
  Friend WithEvents LblrsLookupCtlObjectSecurityIdCaption As DevExpress.XtraEditors.LabelControl
  Friend WithEvents rsLookupCtlObjectSecurityId As Torvovia.WinUI.rsLookupControl
  Friend WithEvents LblTxtPropertyNameCaption As DevExpress.XtraEditors.LabelControl
  Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
  Friend WithEvents CmbPropertyName As DevExpress.XtraEditors.LookUpEdit
End Class
