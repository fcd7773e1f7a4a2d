Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab

Namespace WelteLix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericEditForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Protected Friend WithEvents BtnSaveNew As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents BtnSaveClose As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Protected Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents mnuFileItem_Exit As System.Windows.Forms.ToolStripMenuItem
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BtnSaveNew = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnSaveClose = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileItem_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.PnlGeneric = New DevExpress.XtraEditors.PanelControl()
        Me.TabCtrlGeneric = New DevExpress.XtraTab.XtraTabControl()
        Me.PnlEditFormBtns = New DevExpress.XtraEditors.PanelControl()
        Me.ErrProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.MainMenu1.SuspendLayout()
        CType(Me.PnlGeneric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabCtrlGeneric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlEditFormBtns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlEditFormBtns.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnSaveNew
        '
        Me.BtnSaveNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveNew.Location = New System.Drawing.Point(7, 9)
        Me.BtnSaveNew.Name = "BtnSaveNew"
        Me.BtnSaveNew.Size = New System.Drawing.Size(104, 26)
        Me.BtnSaveNew.TabIndex = 10
        Me.BtnSaveNew.Text = "Save && &New"
        '
        'BtnSaveClose
        '
        Me.BtnSaveClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveClose.Location = New System.Drawing.Point(117, 9)
        Me.BtnSaveClose.Name = "BtnSaveClose"
        Me.BtnSaveClose.Size = New System.Drawing.Size(104, 26)
        Me.BtnSaveClose.TabIndex = 11
        Me.BtnSaveClose.Text = "Sa&ve && Close"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(227, 9)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(104, 26)
        Me.BtnCancel.TabIndex = 12
        Me.BtnCancel.Text = "Cancel"
        '
        'MainMenu1
        '
        Me.MainMenu1.BackColor = System.Drawing.Color.Transparent
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(336, 24)
        Me.MainMenu1.TabIndex = 13
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileItem_Exit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileItem_Exit
        '
        Me.mnuFileItem_Exit.Name = "mnuFileItem_Exit"
        Me.mnuFileItem_Exit.Size = New System.Drawing.Size(180, 22)
        Me.mnuFileItem_Exit.Text = "E&xit"
        '
        'PnlGeneric
        '
        Me.PnlGeneric.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlGeneric.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlGeneric.Location = New System.Drawing.Point(0, 24)
        Me.PnlGeneric.Name = "PnlGeneric"
        Me.PnlGeneric.Size = New System.Drawing.Size(336, 83)
        Me.PnlGeneric.TabIndex = 14
        '
        'TabCtrlGeneric
        '
        Me.TabCtrlGeneric.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabCtrlGeneric.Location = New System.Drawing.Point(0, 107)
        Me.TabCtrlGeneric.Name = "TabCtrlGeneric"
        Me.TabCtrlGeneric.Size = New System.Drawing.Size(336, 214)
        Me.TabCtrlGeneric.TabIndex = 15
        Me.TabCtrlGeneric.Visible = False
        '
        'PnlEditFormBtns
        '
        Me.PnlEditFormBtns.Controls.Add(Me.BtnSaveNew)
        Me.PnlEditFormBtns.Controls.Add(Me.BtnSaveClose)
        Me.PnlEditFormBtns.Controls.Add(Me.BtnCancel)
        Me.PnlEditFormBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlEditFormBtns.Location = New System.Drawing.Point(0, 331)
        Me.PnlEditFormBtns.Name = "PnlEditFormBtns"
        Me.PnlEditFormBtns.Size = New System.Drawing.Size(336, 40)
        Me.PnlEditFormBtns.TabIndex = 16
        '
        'ErrProvider1
        '
        Me.ErrProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrProvider1.ContainerControl = Me
        '
        'GenericEditForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(336, 371)
        Me.Controls.Add(Me.TabCtrlGeneric)
        Me.Controls.Add(Me.PnlEditFormBtns)
        Me.Controls.Add(Me.PnlGeneric)
        Me.Controls.Add(Me.MainMenu1)
        Me.MainMenuStrip = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(338, 198)
        Me.Name = "GenericEditForm"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.PnlGeneric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabCtrlGeneric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlEditFormBtns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlEditFormBtns.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PnlGeneric As PanelControl
    Friend WithEvents TabCtrlGeneric As XtraTabControl
    Friend WithEvents PnlEditFormBtns As PanelControl
    Protected WithEvents ErrProvider1 As System.Windows.Forms.ErrorProvider
End Class
End Namespace
