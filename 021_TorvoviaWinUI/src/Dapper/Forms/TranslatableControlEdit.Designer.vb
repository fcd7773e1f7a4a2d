Namespace Dapper.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TranslatableControlEdit
    Inherits Torvovia.WinUI.BaseForms.BaseDapperEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TranslatableControlEdit))
        Me.TxtControlType = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtControlTypeCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtChildControlsProperty = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtChildControlsPropertyCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtTextProperty = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtTextPropertyCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtEnabledProperty = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtEnabledPropertyCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtVisibleProperty = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtVisiblePropertyCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtNameProperty = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtNamePropertyCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtKeyValueMember = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtKeyValueMemberCaption = New DevExpress.XtraEditors.LabelControl()
        Me.ChkIsUserControl = New DevExpress.XtraEditors.CheckEdit()
        Me.DtpCreatedDateTime = New DevExpress.XtraEditors.DateEdit()
        Me.LblDtpCreatedDateTimeCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtControlType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtChildControlsProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtTextProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtEnabledProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtVisibleProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNameProperty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKeyValueMember.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkIsUserControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpCreatedDateTime.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblTxtControlTypeCaption
        '
        Me.LblTxtControlTypeCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtControlTypeCaption.Name = "LblTxtControlTypeCaption"
        Me.LblTxtControlTypeCaption.Size = New System.Drawing.Size(118, 23)
        Me.LblTxtControlTypeCaption.TabIndex = 0
        Me.LblTxtControlTypeCaption.Text = "&Control Type"
        '
        'TxtControlType
        '
        Me.TxtControlType.Location = New System.Drawing.Point(150, 12)
        Me.TxtControlType.Name = "TxtControlType"
        Me.TxtControlType.Size = New System.Drawing.Size(530, 20)
        Me.TxtControlType.TabIndex = 1
        Me.TxtControlType.Properties.MaxLength = 100
        '
        'LblTxtChildControlsPropertyCaption
        '
        Me.LblTxtChildControlsPropertyCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblTxtChildControlsPropertyCaption.Name = "LblTxtChildControlsPropertyCaption"
        Me.LblTxtChildControlsPropertyCaption.Size = New System.Drawing.Size(118, 23)
        Me.LblTxtChildControlsPropertyCaption.TabIndex = 2
        Me.LblTxtChildControlsPropertyCaption.Text = "C&hild Controls Property"
        '
        'TxtChildControlsProperty
        '
        Me.TxtChildControlsProperty.Location = New System.Drawing.Point(150, 38)
        Me.TxtChildControlsProperty.Name = "TxtChildControlsProperty"
        Me.TxtChildControlsProperty.Size = New System.Drawing.Size(530, 20)
        Me.TxtChildControlsProperty.TabIndex = 3
        Me.TxtChildControlsProperty.Properties.MaxLength = 100
        '
        'LblTxtTextPropertyCaption
        '
        Me.LblTxtTextPropertyCaption.Location = New System.Drawing.Point(16, 64)
        Me.LblTxtTextPropertyCaption.Name = "LblTxtTextPropertyCaption"
        Me.LblTxtTextPropertyCaption.Size = New System.Drawing.Size(118, 23)
        Me.LblTxtTextPropertyCaption.TabIndex = 4
        Me.LblTxtTextPropertyCaption.Text = "&Text Property"
        '
        'TxtTextProperty
        '
        Me.TxtTextProperty.Location = New System.Drawing.Point(150, 64)
        Me.TxtTextProperty.Name = "TxtTextProperty"
        Me.TxtTextProperty.Size = New System.Drawing.Size(530, 20)
        Me.TxtTextProperty.TabIndex = 5
        Me.TxtTextProperty.Properties.MaxLength = 100
        '
        'LblTxtEnabledPropertyCaption
        '
        Me.LblTxtEnabledPropertyCaption.Location = New System.Drawing.Point(16, 90)
        Me.LblTxtEnabledPropertyCaption.Name = "LblTxtEnabledPropertyCaption"
        Me.LblTxtEnabledPropertyCaption.Size = New System.Drawing.Size(118, 23)
        Me.LblTxtEnabledPropertyCaption.TabIndex = 6
        Me.LblTxtEnabledPropertyCaption.Text = "&Enabled Property"
        '
        'TxtEnabledProperty
        '
        Me.TxtEnabledProperty.Location = New System.Drawing.Point(150, 90)
        Me.TxtEnabledProperty.Name = "TxtEnabledProperty"
        Me.TxtEnabledProperty.Size = New System.Drawing.Size(530, 20)
        Me.TxtEnabledProperty.TabIndex = 7
        Me.TxtEnabledProperty.Properties.MaxLength = 100
        '
        'LblTxtVisiblePropertyCaption
        '
        Me.LblTxtVisiblePropertyCaption.Location = New System.Drawing.Point(16, 116)
        Me.LblTxtVisiblePropertyCaption.Name = "LblTxtVisiblePropertyCaption"
        Me.LblTxtVisiblePropertyCaption.Size = New System.Drawing.Size(118, 23)
        Me.LblTxtVisiblePropertyCaption.TabIndex = 8
        Me.LblTxtVisiblePropertyCaption.Text = "&Visible Property"
        '
        'TxtVisibleProperty
        '
        Me.TxtVisibleProperty.Location = New System.Drawing.Point(150, 116)
        Me.TxtVisibleProperty.Name = "TxtVisibleProperty"
        Me.TxtVisibleProperty.Size = New System.Drawing.Size(530, 20)
        Me.TxtVisibleProperty.TabIndex = 9
        Me.TxtVisibleProperty.Properties.MaxLength = 100
        '
        'LblTxtNamePropertyCaption
        '
        Me.LblTxtNamePropertyCaption.Location = New System.Drawing.Point(16, 142)
        Me.LblTxtNamePropertyCaption.Name = "LblTxtNamePropertyCaption"
        Me.LblTxtNamePropertyCaption.Size = New System.Drawing.Size(118, 23)
        Me.LblTxtNamePropertyCaption.TabIndex = 10
        Me.LblTxtNamePropertyCaption.Text = "N&ame Property"
        '
        'TxtNameProperty
        '
        Me.TxtNameProperty.Location = New System.Drawing.Point(150, 142)
        Me.TxtNameProperty.Name = "TxtNameProperty"
        Me.TxtNameProperty.Size = New System.Drawing.Size(530, 20)
        Me.TxtNameProperty.TabIndex = 11
        Me.TxtNameProperty.Properties.MaxLength = 100
        '
        'LblTxtKeyValueMemberCaption
        '
        Me.LblTxtKeyValueMemberCaption.Location = New System.Drawing.Point(16, 168)
        Me.LblTxtKeyValueMemberCaption.Name = "LblTxtKeyValueMemberCaption"
        Me.LblTxtKeyValueMemberCaption.Size = New System.Drawing.Size(118, 23)
        Me.LblTxtKeyValueMemberCaption.TabIndex = 12
        Me.LblTxtKeyValueMemberCaption.Text = "&Key Value Member"
        '
        'TxtKeyValueMember
        '
        Me.TxtKeyValueMember.Location = New System.Drawing.Point(150, 168)
        Me.TxtKeyValueMember.Name = "TxtKeyValueMember"
        Me.TxtKeyValueMember.Size = New System.Drawing.Size(530, 20)
        Me.TxtKeyValueMember.TabIndex = 13
        Me.TxtKeyValueMember.Properties.MaxLength = 100
        '
        'ChkIsUserControl
        '
        Me.ChkIsUserControl.Location = New System.Drawing.Point(150, 194)
        Me.ChkIsUserControl.Name = "ChkIsUserControl"
        Me.ChkIsUserControl.Size = New System.Drawing.Size(96, 24)
        Me.ChkIsUserControl.TabIndex = 14
        Me.ChkIsUserControl.Text = "&Is User Control"
        '
        'LblDtpCreatedDateTimeCaption
        '
        Me.LblDtpCreatedDateTimeCaption.Location = New System.Drawing.Point(416, 194)
        Me.LblDtpCreatedDateTimeCaption.Name = "LblDtpCreatedDateTimeCaption"
        Me.LblDtpCreatedDateTimeCaption.Size = New System.Drawing.Size(118, 23)
        Me.LblDtpCreatedDateTimeCaption.TabIndex = 15
        Me.LblDtpCreatedDateTimeCaption.Text = "C&reated Date Time"
        '
        'DtpCreatedDateTime
        '
        Me.DtpCreatedDateTime.Location = New System.Drawing.Point(550, 194)
        Me.DtpCreatedDateTime.EditValue = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpCreatedDateTime.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.DtpCreatedDateTime.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpCreatedDateTime.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtpCreatedDateTime.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtpCreatedDateTime.Name = "DtpCreatedDateTime"
        Me.DtpCreatedDateTime.Size = New System.Drawing.Size(145, 20)
        Me.DtpCreatedDateTime.TabIndex = 16
        Me.DtpCreatedDateTime.Properties.Mask.EditMask = "g"
        Me.DtpCreatedDateTime.Properties.Mask.UseMaskAsDisplayFormat = True
        '
        'TranslatableControlEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(800, 259)
        Me.Controls.Add(Me.TxtControlType)
        Me.Controls.Add(Me.LblTxtControlTypeCaption)
        Me.Controls.Add(Me.TxtChildControlsProperty)
        Me.Controls.Add(Me.LblTxtChildControlsPropertyCaption)
        Me.Controls.Add(Me.TxtTextProperty)
        Me.Controls.Add(Me.LblTxtTextPropertyCaption)
        Me.Controls.Add(Me.TxtEnabledProperty)
        Me.Controls.Add(Me.LblTxtEnabledPropertyCaption)
        Me.Controls.Add(Me.TxtVisibleProperty)
        Me.Controls.Add(Me.LblTxtVisiblePropertyCaption)
        Me.Controls.Add(Me.TxtNameProperty)
        Me.Controls.Add(Me.LblTxtNamePropertyCaption)
        Me.Controls.Add(Me.TxtKeyValueMember)
        Me.Controls.Add(Me.LblTxtKeyValueMemberCaption)
        Me.Controls.Add(Me.ChkIsUserControl)
        Me.Controls.Add(Me.DtpCreatedDateTime)
        Me.Controls.Add(Me.LblDtpCreatedDateTimeCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.ShowBaseTabControl = False
        Me.Name = "TranslatableControlEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Translatable Control - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtControlType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtChildControlsProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtTextProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtEnabledProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtVisibleProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNameProperty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKeyValueMember.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkIsUserControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpCreatedDateTime.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtControlTypeCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtControlType As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtChildControlsPropertyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtChildControlsProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtTextPropertyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtTextProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtEnabledPropertyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtEnabledProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtVisiblePropertyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtVisibleProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtNamePropertyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtNameProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtKeyValueMemberCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtKeyValueMember As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ChkIsUserControl As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LblDtpCreatedDateTimeCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DtpCreatedDateTime As DevExpress.XtraEditors.DateEdit

End Class
End Namespace
