<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RsBtnLookUp
    Inherits rsBaseEdit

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
    Friend WithEvents LblCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnLookUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TxFind As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblDisplayText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnClear As DevExpress.XtraEditors.SimpleButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblCaption = New DevExpress.XtraEditors.LabelControl()
        Me.BtnLookUp = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnAll = New DevExpress.XtraEditors.SimpleButton()
        Me.TxFind = New DevExpress.XtraEditors.TextEdit()
        Me.LblDisplayText = New DevExpress.XtraEditors.LabelControl()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnClear = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.TxFind.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCaption
        '
        Me.LblCaption.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LblCaption.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.LblCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LblCaption.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblCaption.Location = New System.Drawing.Point(0, 0)
        Me.LblCaption.Name = "LblCaption"
        Me.LblCaption.Size = New System.Drawing.Size(94, 21)
        Me.LblCaption.TabIndex = 0
        '
        'BtnLookUp
        '
        Me.BtnLookUp.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnLookUp.Location = New System.Drawing.Point(162, 0)
        Me.BtnLookUp.Name = "BtnLookUp"
        Me.BtnLookUp.Size = New System.Drawing.Size(24, 21)
        Me.BtnLookUp.TabIndex = 2
        Me.BtnLookUp.TabStop = False
        Me.BtnLookUp.Text = "..."
        Me.ToolTip1.SetToolTip(Me.BtnLookUp, "Press [F4] for lookup")
        '
        'BtnAll
        '
        Me.BtnAll.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnAll.Location = New System.Drawing.Point(186, 0)
        Me.BtnAll.Name = "BtnAll"
        Me.BtnAll.Size = New System.Drawing.Size(32, 21)
        Me.BtnAll.TabIndex = 3
        Me.BtnAll.TabStop = False
        Me.BtnAll.Text = "All"
        Me.ToolTip1.SetToolTip(Me.BtnAll, "Press [F5] for All")
        '
        'TxFind
        '
        Me.TxFind.Dock = System.Windows.Forms.DockStyle.Left
        Me.TxFind.Location = New System.Drawing.Point(94, 0)
        Me.TxFind.Name = "TxFind"
        Me.TxFind.Size = New System.Drawing.Size(68, 20)
        Me.TxFind.TabIndex = 1
        '
        'LblDisplayText
        '
        Me.LblDisplayText.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LblDisplayText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LblDisplayText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblDisplayText.Location = New System.Drawing.Point(244, 0)
        Me.LblDisplayText.Name = "LblDisplayText"
        Me.LblDisplayText.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.LblDisplayText.Size = New System.Drawing.Size(260, 21)
        Me.LblDisplayText.TabIndex = 4
        Me.LblDisplayText.UseMnemonic = False
        '
        'ToolTip1
        '
        '
        'btnClear
        '
        Me.btnClear.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnClear.Image = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Delete
        Me.btnClear.Location = New System.Drawing.Point(218, 0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(26, 21)
        Me.btnClear.TabIndex = 5
        Me.btnClear.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnClear, "Clear Record")
        Me.btnClear.Visible = False
        '
        'rsBtnLookUp
        '
        Me.Controls.Add(Me.LblDisplayText)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.BtnAll)
        Me.Controls.Add(Me.BtnLookUp)
        Me.Controls.Add(Me.TxFind)
        Me.Controls.Add(Me.LblCaption)
        Me.Name = "rsBtnLookUp"
        Me.Size = New System.Drawing.Size(504, 21)
        CType(Me.TxFind.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
