Namespace WelteLix.Layout.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericEditForm
	Inherits BaseForms.BaseForm

	Protected Friend WithEvents BtnSaveNew As DevExpress.XtraEditors.SimpleButton
	Protected Friend WithEvents BtnSaveClose As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
	Protected Friend WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Protected Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Protected Friend WithEvents mnuFileItem_Exit As System.Windows.Forms.ToolStripMenuItem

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
        Me.BtnSaveNew = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnSaveClose = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton()
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip
		Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuFileItem_Exit = New System.Windows.Forms.ToolStripMenuItem
        Me.TabCtrlGeneric = New DevExpress.XtraTab.XtraTabControl()
        Me.ErrProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.LcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LcgEditors = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LcgTabMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LcgButtons = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LciTabMain = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciBtnSaveNew = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciBtnSaveClose = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LciBtnCancel3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.MainMenu1.SuspendLayout()
        CType(Me.TabCtrlGeneric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LcMain.SuspendLayout()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgEditors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgTabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LcgButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciTabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciBtnSaveNew, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciBtnSaveClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LciBtnCancel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnSaveNew
        '
        Me.BtnSaveNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveNew.AutoWidthInLayoutControl = True
        Me.BtnSaveNew.Location = New System.Drawing.Point(19, 132)
        Me.BtnSaveNew.MinimumSize = New System.Drawing.Size(100, 0)
        Me.BtnSaveNew.Name = "BtnSaveNew"
        Me.BtnSaveNew.Size = New System.Drawing.Size(100, 22)
        Me.BtnSaveNew.StyleController = Me.LcMain
        Me.BtnSaveNew.TabIndex = 10
        Me.BtnSaveNew.Text = "Save && &New"
        '
        'BtnSaveClose
        '
        Me.BtnSaveClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveClose.AutoWidthInLayoutControl = True
        Me.BtnSaveClose.Location = New System.Drawing.Point(123, 132)
        Me.BtnSaveClose.MinimumSize = New System.Drawing.Size(100, 0)
        Me.BtnSaveClose.Name = "BtnSaveClose"
        Me.BtnSaveClose.Size = New System.Drawing.Size(100, 22)
        Me.BtnSaveClose.StyleController = Me.LcMain
        Me.BtnSaveClose.TabIndex = 11
        Me.BtnSaveClose.Text = "Sa&ve && Close"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.AutoWidthInLayoutControl = True
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(227, 132)
        Me.BtnCancel.MinimumSize = New System.Drawing.Size(100, 0)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(100, 22)
        Me.BtnCancel.StyleController = Me.LcMain
        Me.BtnCancel.TabIndex = 12
        Me.BtnCancel.Text = "Cancel"
        '
        'MainMenu1
        '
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
        Me.mnuFileItem_Exit.Size = New System.Drawing.Size(93, 22)
        Me.mnuFileItem_Exit.Text = "E&xit"
        '
        'TabCtrlGeneric
        '
        Me.TabCtrlGeneric.Location = New System.Drawing.Point(14, 88)
        Me.TabCtrlGeneric.Name = "TabCtrlGeneric"
        Me.TabCtrlGeneric.Size = New System.Drawing.Size(308, 21)
        Me.TabCtrlGeneric.TabIndex = 15
        Me.TabCtrlGeneric.Visible = False
        '
        'ErrProvider1
        '
        Me.ErrProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrProvider1.ContainerControl = Me
        '
        'LcMain
        '
        Me.LcMain.Controls.Add(Me.BtnCancel)
        Me.LcMain.Controls.Add(Me.BtnSaveClose)
        Me.LcMain.Controls.Add(Me.BtnSaveNew)
        Me.LcMain.Controls.Add(Me.TabCtrlGeneric)
        Me.LcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LcMain.Location = New System.Drawing.Point(0, 24)
        Me.LcMain.Name = "LcMain"
        Me.LcMain.Root = Me.Root
        Me.LcMain.Size = New System.Drawing.Size(336, 163)
        Me.LcMain.TabIndex = 17
        Me.LcMain.Text = "LayoutControl1"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LcgEditors, Me.LcgTabMain, Me.LcgButtons})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.Root.Size = New System.Drawing.Size(336, 163)
        Me.Root.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 26)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LcgEditors
        '
        Me.LcgEditors.Location = New System.Drawing.Point(0, 0)
        Me.LcgEditors.Name = "LcgEditors"
        Me.LcgEditors.Size = New System.Drawing.Size(336, 74)
        Me.LcgEditors.TextVisible = False
        '
        'LcgTabMain
        '
        Me.LcgTabMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LciTabMain})
        Me.LcgTabMain.Location = New System.Drawing.Point(0, 74)
        Me.LcgTabMain.Name = "LcgTabMain"
        Me.LcgTabMain.Size = New System.Drawing.Size(336, 49)
        Me.LcgTabMain.TextVisible = False
        '
        'LcgButtons
        '
        Me.LcgButtons.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.LciBtnSaveNew, Me.LciBtnSaveClose, Me.LciBtnCancel3})
        Me.LcgButtons.Location = New System.Drawing.Point(0, 123)
        Me.LcgButtons.Name = "LcgButtons"
        Me.LcgButtons.Padding = New DevExpress.XtraLayout.Utils.Padding(4, 4, 4, 4)
        Me.LcgButtons.Size = New System.Drawing.Size(336, 40)
        Me.LcgButtons.TextVisible = False
        '
        'LciTabMain
        '
        Me.LciTabMain.Control = Me.TabCtrlGeneric
        Me.LciTabMain.Location = New System.Drawing.Point(0, 0)
        Me.LciTabMain.Name = "LciTabMain"
        Me.LciTabMain.Size = New System.Drawing.Size(312, 25)
        Me.LciTabMain.TextSize = New System.Drawing.Size(0, 0)
        Me.LciTabMain.TextVisible = False
        '
        'LciBtnSaveNew
        '
        Me.LciBtnSaveNew.Control = Me.BtnSaveNew
        Me.LciBtnSaveNew.Location = New System.Drawing.Point(10, 0)
        Me.LciBtnSaveNew.Name = "LciBtnSaveNew"
        Me.LciBtnSaveNew.Size = New System.Drawing.Size(104, 26)
        Me.LciBtnSaveNew.TextSize = New System.Drawing.Size(0, 0)
        Me.LciBtnSaveNew.TextVisible = False
        '
        'LciBtnSaveClose
        '
        Me.LciBtnSaveClose.Control = Me.BtnSaveClose
        Me.LciBtnSaveClose.Location = New System.Drawing.Point(114, 0)
        Me.LciBtnSaveClose.Name = "LciBtnSaveClose"
        Me.LciBtnSaveClose.Size = New System.Drawing.Size(104, 26)
        Me.LciBtnSaveClose.TextSize = New System.Drawing.Size(0, 0)
        Me.LciBtnSaveClose.TextVisible = False
        '
        'LciBtnCancel3
        '
        Me.LciBtnCancel3.Control = Me.BtnCancel
        Me.LciBtnCancel3.Location = New System.Drawing.Point(218, 0)
        Me.LciBtnCancel3.Name = "LciBtnCancel3"
        Me.LciBtnCancel3.Size = New System.Drawing.Size(104, 26)
        Me.LciBtnCancel3.TextSize = New System.Drawing.Size(0, 0)
        Me.LciBtnCancel3.TextVisible = False
        '
        'GenericEditForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(336, 187)
        Me.Controls.Add(Me.LcMain)
        Me.Controls.Add(Me.MainMenu1)
        Me.MainMenuStrip = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(346, 198)
        Me.Name = "GenericEditForm"
        Me.Text = "Generic Edit Form (Layout)"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.TabCtrlGeneric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LcMain.ResumeLayout(False)
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgEditors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgTabMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LcgButtons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciTabMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciBtnSaveNew, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciBtnSaveClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LciBtnCancel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
    Friend WithEvents TabCtrlGeneric As DevExpress.XtraTab.XtraTabControl
    Protected WithEvents ErrProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LcgEditors As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LcgTabMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LciTabMain As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LcgButtons As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LciBtnSaveNew As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LciBtnSaveClose As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LciBtnCancel3 As DevExpress.XtraLayout.LayoutControlItem
End Class
End Namespace
