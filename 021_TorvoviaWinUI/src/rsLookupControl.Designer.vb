<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rsLookupControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        mBusinessObject = Nothing
        msysArgs = Nothing
        mConnection = Nothing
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
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LblDisplayText = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControlCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControlLeftPadding = New DevExpress.XtraEditors.LabelControl()
        Me.SimpleButtonLookUp = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonClear = New DevExpress.XtraEditors.SimpleButton()
        Me.CboFind = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SimpleButtonAll = New DevExpress.XtraEditors.SimpleButton()
        Me.ErrProvLookUp = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.CboFind.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrProvLookUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblDisplayText
        '
        Me.LblDisplayText.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LblDisplayText.Appearance.Options.UseBackColor = True
        Me.LblDisplayText.Appearance.Options.UseTextOptions = True
        Me.LblDisplayText.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LblDisplayText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LblDisplayText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblDisplayText.Location = New System.Drawing.Point(222, 0)
        Me.LblDisplayText.Margin = New System.Windows.Forms.Padding(0)
        Me.LblDisplayText.Name = "LblDisplayText"
        Me.LblDisplayText.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.LblDisplayText.Size = New System.Drawing.Size(276, 20)
        Me.LblDisplayText.TabIndex = 5
        Me.LblDisplayText.Text = "Display Text"
        '
        'LabelControlCaption
        '
        Me.LabelControlCaption.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControlCaption.Appearance.Options.UseBackColor = True
        Me.LabelControlCaption.Appearance.Options.UseTextOptions = True
        Me.LabelControlCaption.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControlCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControlCaption.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControlCaption.Location = New System.Drawing.Point(4, 0)
        Me.LabelControlCaption.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControlCaption.Name = "LabelControlCaption"
        Me.LabelControlCaption.Size = New System.Drawing.Size(67, 20)
        Me.LabelControlCaption.TabIndex = 0
        Me.LabelControlCaption.Text = "Caption"
        '
        'LabelControlLeftPadding
        '
        Me.LabelControlLeftPadding.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControlLeftPadding.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControlLeftPadding.Location = New System.Drawing.Point(0, 0)
        Me.LabelControlLeftPadding.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControlLeftPadding.Name = "LabelControlLeftPadding"
        Me.LabelControlLeftPadding.Size = New System.Drawing.Size(4, 20)
        Me.LabelControlLeftPadding.TabIndex = 0
        Me.LabelControlLeftPadding.Visible = False
        '
        'SimpleButtonLookUp
        '
        Me.SimpleButtonLookUp.AllowFocus = False
        Me.SimpleButtonLookUp.Dock = System.Windows.Forms.DockStyle.Left
        Me.SimpleButtonLookUp.Location = New System.Drawing.Point(125, 0)
        Me.SimpleButtonLookUp.Name = "SimpleButtonLookUp"
        Me.SimpleButtonLookUp.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.SimpleButtonLookUp.Size = New System.Drawing.Size(19, 20)
        Me.SimpleButtonLookUp.TabIndex = 2
        Me.SimpleButtonLookUp.Text = "..."
        '
        'SimpleButtonClear
        '
        Me.SimpleButtonClear.AllowFocus = False
        Me.SimpleButtonClear.Dock = System.Windows.Forms.DockStyle.Left
        Me.SimpleButtonClear.Location = New System.Drawing.Point(144, 0)
        Me.SimpleButtonClear.Name = "SimpleButtonClear"
        Me.SimpleButtonClear.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.SimpleButtonClear.Size = New System.Drawing.Size(39, 20)
        Me.SimpleButtonClear.TabIndex = 3
        Me.SimpleButtonClear.Text = "Clear"
        '
        'CboFind
        '
        Me.CboFind.Dock = System.Windows.Forms.DockStyle.Left
        Me.CboFind.Location = New System.Drawing.Point(71, 0)
        Me.CboFind.Name = "CboFind"
        EditorButtonImageOptions1.EnableTransparency = False
        Me.CboFind.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis, "", -1, True, False, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.CboFind.Size = New System.Drawing.Size(54, 20)
        Me.CboFind.TabIndex = 1
        '
        'SimpleButtonAll
        '
        Me.SimpleButtonAll.AllowFocus = False
        Me.SimpleButtonAll.Dock = System.Windows.Forms.DockStyle.Left
        Me.SimpleButtonAll.Location = New System.Drawing.Point(183, 0)
        Me.SimpleButtonAll.Name = "SimpleButtonAll"
        Me.SimpleButtonAll.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.SimpleButtonAll.Size = New System.Drawing.Size(39, 20)
        Me.SimpleButtonAll.TabIndex = 4
        Me.SimpleButtonAll.Text = "All"
        '
        'ErrProvLookUp
        '
        Me.ErrProvLookUp.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrProvLookUp.ContainerControl = Me
        '
        'rsLookupControl
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblDisplayText)
        Me.Controls.Add(Me.SimpleButtonAll)
        Me.Controls.Add(Me.SimpleButtonClear)
        Me.Controls.Add(Me.SimpleButtonLookUp)
        Me.Controls.Add(Me.CboFind)
        Me.Controls.Add(Me.LabelControlCaption)
        Me.Controls.Add(Me.LabelControlLeftPadding)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "rsLookupControl"
        Me.Size = New System.Drawing.Size(498, 20)
        CType(Me.CboFind.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrProvLookUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblDisplayText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControlCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControlLeftPadding As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButtonLookUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonClear As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CboFind As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SimpleButtonAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ErrProvLookUp As System.Windows.Forms.ErrorProvider

End Class
