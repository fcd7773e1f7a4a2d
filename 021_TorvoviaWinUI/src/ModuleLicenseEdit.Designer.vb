<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModuleLicenseEdit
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
        Me.TxtModuleKey = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtModuleKeyCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtModuleName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtModuleNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtValidationKey = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtValidationKeyCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtLicenseInfo = New DevExpress.XtraEditors.MemoEdit()
        Me.LblMEdtLicenseInfoCaption = New DevExpress.XtraEditors.LabelControl()
        Me.DtpDeletedDate = New DevExpress.XtraEditors.DateEdit()
        Me.LblDtpDeletedDateCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.TxtModuleKey.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtModuleName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtValidationKey.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtLicenseInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpDeletedDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblTxtModuleKeyCaption
        '
        Me.LblTxtModuleKeyCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtModuleKeyCaption.Name = "LblTxtModuleKeyCaption"
        Me.LblTxtModuleKeyCaption.Size = New System.Drawing.Size(78, 23)
        Me.LblTxtModuleKeyCaption.TabIndex = 0
        Me.LblTxtModuleKeyCaption.Text = "&Module Key"
        '
        'TxtModuleKey
        '
        Me.TxtModuleKey.Location = New System.Drawing.Point(146, 12)
        Me.TxtModuleKey.Name = "TxtModuleKey"
        Me.TxtModuleKey.Size = New System.Drawing.Size(492, 40)
        Me.TxtModuleKey.TabIndex = 1
        Me.TxtModuleKey.Properties.MaxLength = 100
        '
        'LblTxtModuleNameCaption
        '
        Me.LblTxtModuleNameCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblTxtModuleNameCaption.Name = "LblTxtModuleNameCaption"
        Me.LblTxtModuleNameCaption.Size = New System.Drawing.Size(84, 23)
        Me.LblTxtModuleNameCaption.TabIndex = 2
        Me.LblTxtModuleNameCaption.Text = "M&odule Name"
        '
        'TxtModuleName
        '
        Me.TxtModuleName.Location = New System.Drawing.Point(146, 38)
        Me.TxtModuleName.Name = "TxtModuleName"
        Me.TxtModuleName.Size = New System.Drawing.Size(492, 40)
        Me.TxtModuleName.TabIndex = 3
        Me.TxtModuleName.Properties.MaxLength = 100
        '
        'LblTxtValidationKeyCaption
        '
        Me.LblTxtValidationKeyCaption.Location = New System.Drawing.Point(16, 64)
        Me.LblTxtValidationKeyCaption.Name = "LblTxtValidationKeyCaption"
        Me.LblTxtValidationKeyCaption.Size = New System.Drawing.Size(102, 23)
        Me.LblTxtValidationKeyCaption.TabIndex = 4
        Me.LblTxtValidationKeyCaption.Text = "&Validation Key"
        '
        'TxtValidationKey
        '
        Me.TxtValidationKey.Location = New System.Drawing.Point(146, 64)
        Me.TxtValidationKey.Properties.Mask.EditMask = "n0"
        Me.TxtValidationKey.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TxtValidationKey.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.TxtValidationKey.Name = "TxtValidationKey"
        Me.TxtValidationKey.Size = New System.Drawing.Size(60, 20)
        Me.TxtValidationKey.TabIndex = 5
        Me.TxtValidationKey.Properties.MaxLength = 8
        '
        'LblMEdtLicenseInfoCaption
        '
        Me.LblMEdtLicenseInfoCaption.Location = New System.Drawing.Point(16, 90)
        Me.LblMEdtLicenseInfoCaption.Name = "LblMEdtLicenseInfoCaption"
        Me.LblMEdtLicenseInfoCaption.Size = New System.Drawing.Size(90, 23)
        Me.LblMEdtLicenseInfoCaption.TabIndex = 6
        Me.LblMEdtLicenseInfoCaption.Text = "&License Info"
        '
        'MEdtLicenseInfo
        '
        Me.MEdtLicenseInfo.Location = New System.Drawing.Point(146, 90)
        Me.MEdtLicenseInfo.Name = "MEdtLicenseInfo"
        Me.MEdtLicenseInfo.Size = New System.Drawing.Size(300, 97)
        Me.MEdtLicenseInfo.TabIndex = 7
        '
        'LblDtpDeletedDateCaption
        '
        Me.LblDtpDeletedDateCaption.Location = New System.Drawing.Point(16, 199)
        Me.LblDtpDeletedDateCaption.Name = "LblDtpDeletedDateCaption"
        Me.LblDtpDeletedDateCaption.Size = New System.Drawing.Size(90, 23)
        Me.LblDtpDeletedDateCaption.TabIndex = 8
        Me.LblDtpDeletedDateCaption.Text = "&Deleted Date"
        '
        'DtpDeletedDate
        '
        Me.DtpDeletedDate.Location = New System.Drawing.Point(146, 199)
        Me.DtpDeletedDate.EditValue = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpDeletedDate.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.DtpDeletedDate.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpDeletedDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Clear)})
        Me.DtpDeletedDate.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtpDeletedDate.Name = "DtpDeletedDate"
        Me.DtpDeletedDate.Size = New System.Drawing.Size(91, 20)
        Me.DtpDeletedDate.TabIndex = 9
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(654, 222)
        '
        'ModuleLicenseEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(654, 260)
        Me.Controls.Add(Me.TxtModuleKey)
        Me.Controls.Add(Me.LblTxtModuleKeyCaption)
        Me.Controls.Add(Me.TxtModuleName)
        Me.Controls.Add(Me.LblTxtModuleNameCaption)
        Me.Controls.Add(Me.TxtValidationKey)
        Me.Controls.Add(Me.LblTxtValidationKeyCaption)
        Me.Controls.Add(Me.MEdtLicenseInfo)
        Me.Controls.Add(Me.LblMEdtLicenseInfoCaption)
        Me.Controls.Add(Me.DtpDeletedDate)
        Me.Controls.Add(Me.LblDtpDeletedDateCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.ShowBaseTabControl = False
        Me.Name = "ModuleLicenseEdit"
        Me.ShowRecordNavigation = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Module License - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.TxtModuleKey.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtModuleName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtValidationKey.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtLicenseInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpDeletedDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtModuleKeyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtModuleKey As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtModuleNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtModuleName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtValidationKeyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtValidationKey As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblMEdtLicenseInfoCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtLicenseInfo As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblDtpDeletedDateCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DtpDeletedDate As DevExpress.XtraEditors.DateEdit
End Class
