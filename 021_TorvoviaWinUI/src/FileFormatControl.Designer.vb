<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileFormatControl
    Inherits BaseUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.PanelControlTokenList = New DevExpress.XtraEditors.PanelControl()
        Me.ListBoxControlFileNameReplacementTokens = New DevExpress.XtraEditors.ListBoxControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LblCmbDeliveryFormatIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbDeliveryFormatId = New DevExpress.XtraEditors.LookUpEdit()
        Me.TxtFilename = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtFilenameFormatCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlTokenList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlTokenList.SuspendLayout()
        CType(Me.ListBoxControlFileNameReplacementTokens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbDeliveryFormatId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFilename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlTokenList
        '
        Me.PanelControlTokenList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelControlTokenList.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControlTokenList.Controls.Add(Me.ListBoxControlFileNameReplacementTokens)
        Me.PanelControlTokenList.Controls.Add(Me.LabelControl3)
        Me.PanelControlTokenList.Location = New System.Drawing.Point(-2, 48)
        Me.PanelControlTokenList.Name = "PanelControlTokenList"
        Me.PanelControlTokenList.Size = New System.Drawing.Size(385, 308)
        Me.PanelControlTokenList.TabIndex = 4
        '
        'ListBoxControlFileNameReplacementTokens
        '
        Me.ListBoxControlFileNameReplacementTokens.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListBoxControlFileNameReplacementTokens.Location = New System.Drawing.Point(6, 27)
        Me.ListBoxControlFileNameReplacementTokens.Name = "ListBoxControlFileNameReplacementTokens"
        Me.ListBoxControlFileNameReplacementTokens.Size = New System.Drawing.Size(366, 265)
        Me.ListBoxControlFileNameReplacementTokens.TabIndex = 0
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(6, 8)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(311, 13)
        Me.LabelControl3.TabIndex = 1
        Me.LabelControl3.Text = "<<< Double Click to insert a replacement token into the filename"
        '
        'LblCmbDeliveryFormatIdCaption
        '
        Me.LblCmbDeliveryFormatIdCaption.Location = New System.Drawing.Point(306, 3)
        Me.LblCmbDeliveryFormatIdCaption.Name = "LblCmbDeliveryFormatIdCaption"
        Me.LblCmbDeliveryFormatIdCaption.Size = New System.Drawing.Size(47, 13)
        Me.LblCmbDeliveryFormatIdCaption.TabIndex = 2
        Me.LblCmbDeliveryFormatIdCaption.Text = "Extension"
        '
        'CmbDeliveryFormatId
        '
        Me.CmbDeliveryFormatId.Location = New System.Drawing.Point(306, 22)
        Me.CmbDeliveryFormatId.Name = "CmbDeliveryFormatId"
        Me.CmbDeliveryFormatId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbDeliveryFormatId.Properties.NullText = ""
        Me.CmbDeliveryFormatId.Size = New System.Drawing.Size(63, 20)
        Me.CmbDeliveryFormatId.TabIndex = 3
        '
        'TxtFilename
        '
        Me.TxtFilename.Location = New System.Drawing.Point(3, 22)
        Me.TxtFilename.Name = "TxtFilename"
        Me.TxtFilename.Properties.MaxLength = 50
        Me.TxtFilename.Size = New System.Drawing.Size(297, 20)
        Me.TxtFilename.TabIndex = 1
        '
        'LblTxtFilenameFormatCaption
        '
        Me.LblTxtFilenameFormatCaption.Location = New System.Drawing.Point(3, 3)
        Me.LblTxtFilenameFormatCaption.Name = "LblTxtFilenameFormatCaption"
        Me.LblTxtFilenameFormatCaption.Size = New System.Drawing.Size(42, 13)
        Me.LblTxtFilenameFormatCaption.TabIndex = 0
        Me.LblTxtFilenameFormatCaption.Text = "&Filename"
        '
        'FileFormatControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.PanelControlTokenList)
        Me.Controls.Add(Me.LblCmbDeliveryFormatIdCaption)
        Me.Controls.Add(Me.CmbDeliveryFormatId)
        Me.Controls.Add(Me.TxtFilename)
        Me.Controls.Add(Me.LblTxtFilenameFormatCaption)
        Me.Name = "FileFormatControl"
        Me.Size = New System.Drawing.Size(385, 364)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlTokenList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlTokenList.ResumeLayout(False)
        Me.PanelControlTokenList.PerformLayout()
        CType(Me.ListBoxControlFileNameReplacementTokens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbDeliveryFormatId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFilename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelControlTokenList As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ListBoxControlFileNameReplacementTokens As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblCmbDeliveryFormatIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbDeliveryFormatId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents TxtFilename As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtFilenameFormatCaption As DevExpress.XtraEditors.LabelControl

End Class
