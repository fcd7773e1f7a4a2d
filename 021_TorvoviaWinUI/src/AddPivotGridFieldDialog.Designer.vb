<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AddPivotGridFieldDialog
  Inherits DevExpress.XtraEditors.XtraForm

  'Форма переопределяет dispose для очистки списка компонентов.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Является обязательной для конструктора форм Windows Forms
  Private components As System.ComponentModel.IContainer

  'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
  'Для ее изменения используйте конструктор форм Windows Form.  
  'Не изменяйте ее в редакторе исходного кода.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddPivotGridFieldDialog))
    Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
    Me.TxtName = New DevExpress.XtraEditors.TextEdit()
    Me.RgDataType = New DevExpress.XtraEditors.RadioGroup()
    Me.BtnOK = New DevExpress.XtraEditors.SimpleButton()
    Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton()
    Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
    Me.RgArea = New DevExpress.XtraEditors.RadioGroup()
    Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
    CType(Me.TxtName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RgDataType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RgArea.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'LabelControl1
    '
    Me.LabelControl1.Location = New System.Drawing.Point(12, 15)
    Me.LabelControl1.Name = "LabelControl1"
    Me.LabelControl1.Size = New System.Drawing.Size(52, 13)
    Me.LabelControl1.TabIndex = 0
    Me.LabelControl1.Text = "Field Name"
    '
    'TxtName
    '
    Me.TxtName.Location = New System.Drawing.Point(82, 12)
    Me.TxtName.Name = "TxtName"
    Me.TxtName.Size = New System.Drawing.Size(159, 20)
    Me.TxtName.TabIndex = 1
    '
    'RgDataType
    '
    Me.RgDataType.Location = New System.Drawing.Point(82, 38)
    Me.RgDataType.Name = "RgDataType"
    Me.RgDataType.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Number (Integer)"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Decimal"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Date"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "String"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Boolean")})
    Me.RgDataType.Size = New System.Drawing.Size(159, 117)
    Me.RgDataType.TabIndex = 3
    '
    'BtnOK
    '
    Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BtnOK.Location = New System.Drawing.Point(85, 272)
    Me.BtnOK.Name = "BtnOK"
    Me.BtnOK.Size = New System.Drawing.Size(75, 23)
    Me.BtnOK.TabIndex = 6
    Me.BtnOK.Text = "&Ok"
    '
    'BtnCancel
    '
    Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BtnCancel.Location = New System.Drawing.Point(166, 272)
    Me.BtnCancel.Name = "BtnCancel"
    Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
    Me.BtnCancel.TabIndex = 7
    Me.BtnCancel.Text = "&Cancel"
    '
    'LabelControl2
    '
    Me.LabelControl2.Location = New System.Drawing.Point(12, 47)
    Me.LabelControl2.Name = "LabelControl2"
    Me.LabelControl2.Size = New System.Drawing.Size(50, 13)
    Me.LabelControl2.TabIndex = 2
    Me.LabelControl2.Text = "Data Type"
    '
    'RgArea
    '
    Me.RgArea.EditValue = 0
    Me.RgArea.Location = New System.Drawing.Point(82, 161)
    Me.RgArea.Name = "RgArea"
    Me.RgArea.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(0, "Row"), New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Column"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Filter Area"), New DevExpress.XtraEditors.Controls.RadioGroupItem(3, "Data")})
    Me.RgArea.Size = New System.Drawing.Size(159, 99)
    Me.RgArea.TabIndex = 5
    '
    'LabelControl3
    '
    Me.LabelControl3.Location = New System.Drawing.Point(12, 170)
    Me.LabelControl3.Name = "LabelControl3"
    Me.LabelControl3.Size = New System.Drawing.Size(50, 13)
    Me.LabelControl3.TabIndex = 4
    Me.LabelControl3.Text = "Pivot Area"
    '
    'AddPivotGridFieldDialog
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(253, 307)
    Me.Controls.Add(Me.LabelControl3)
    Me.Controls.Add(Me.RgArea)
    Me.Controls.Add(Me.LabelControl2)
    Me.Controls.Add(Me.BtnCancel)
    Me.Controls.Add(Me.BtnOK)
    Me.Controls.Add(Me.RgDataType)
    Me.Controls.Add(Me.TxtName)
    Me.Controls.Add(Me.LabelControl1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "AddPivotGridFieldDialog"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Add Expression"
    CType(Me.TxtName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RgDataType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RgArea.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Private WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
  Private WithEvents TxtName As DevExpress.XtraEditors.TextEdit
  Private WithEvents RgDataType As DevExpress.XtraEditors.RadioGroup
  Private WithEvents BtnOK As DevExpress.XtraEditors.SimpleButton
  Private WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
  Private WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
  Private WithEvents RgArea As DevExpress.XtraEditors.RadioGroup
  Private WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
End Class
