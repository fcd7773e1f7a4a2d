Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseEditForm
    Inherits BaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseEditForm))
        Me.PanelControlButtons = New DevExpress.XtraEditors.PanelControl()
        Me.ControlNavigator1 = New DevExpress.XtraEditors.ControlNavigator()
        Me.btnNew = New DevExpress.XtraEditors.SimpleButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.XtraTabCtrlBase = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.ErrProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Controls.Add(Me.ControlNavigator1)
        Me.PanelControlButtons.Controls.Add(Me.btnNew)
        Me.PanelControlButtons.Controls.Add(Me.Label2)
        Me.PanelControlButtons.Controls.Add(Me.btnSave)
        Me.PanelControlButtons.Controls.Add(Me.Label1)
        Me.PanelControlButtons.Controls.Add(Me.btnCancel)
        Me.PanelControlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 332)
        Me.PanelControlButtons.Name = "PanelControlButtons"
        Me.PanelControlButtons.Padding = New System.Windows.Forms.Padding(5)
        Me.PanelControlButtons.Size = New System.Drawing.Size(501, 35)
        Me.PanelControlButtons.TabIndex = 1
        '
        'ControlNavigator1
        '
        Me.ControlNavigator1.Buttons.Append.Visible = False
        Me.ControlNavigator1.Buttons.CancelEdit.Visible = False
        Me.ControlNavigator1.Buttons.Edit.Visible = False
        Me.ControlNavigator1.Buttons.EndEdit.Visible = False
        Me.ControlNavigator1.Buttons.NextPage.Visible = False
        Me.ControlNavigator1.Buttons.PrevPage.Visible = False
        Me.ControlNavigator1.Buttons.Remove.Visible = False
        Me.ControlNavigator1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ControlNavigator1.Location = New System.Drawing.Point(7, 7)
        Me.ControlNavigator1.Name = "ControlNavigator1"
        Me.ControlNavigator1.Size = New System.Drawing.Size(226, 21)
        Me.ControlNavigator1.TabIndex = 0
        Me.ControlNavigator1.Text = "ControlNavigator1"
        Me.ControlNavigator1.TextLocation = DevExpress.XtraEditors.NavigatorButtonsTextLocation.Center
        Me.ControlNavigator1.Visible = False
        '
        'btnNew
        '
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnNew.ImageOptions.Image = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Plus
        Me.btnNew.Location = New System.Drawing.Point(261, 7)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 21)
        Me.btnNew.TabIndex = 1
        Me.btnNew.Text = "&New"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label2.Location = New System.Drawing.Point(336, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(4, 21)
        Me.Label2.TabIndex = 2
        '
        'btnSave
        '
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSave.ImageOptions.Image = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Save
        Me.btnSave.Location = New System.Drawing.Point(340, 7)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 21)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "&Save"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label1.Location = New System.Drawing.Point(415, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(4, 21)
        Me.Label1.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCancel.ImageOptions.Image = Global.Torvovia.WinUI.My.Resources.Resources.Editor_Cancel
        Me.btnCancel.Location = New System.Drawing.Point(419, 7)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(-120, -120)
        Me.XtraTabCtrlBase.Name = "XtraTabCtrlBase"
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(99, 55)
        Me.XtraTabCtrlBase.TabIndex = 0
        Me.XtraTabCtrlBase.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1})
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(93, 27)
        Me.XtraTabPage1.Text = "XtraTabPage1"
        '
        'ErrProvider1
        '
        Me.ErrProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrProvider1.ContainerControl = Me
        '
        'BaseEditForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 367)
        Me.Controls.Add(Me.XtraTabCtrlBase)
        Me.Controls.Add(Me.PanelControlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BaseEditForm"
        Me.Text = ""
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents PanelControlButtons As DevExpress.XtraEditors.PanelControl
    Protected WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents ControlNavigator1 As DevExpress.XtraEditors.ControlNavigator
    Protected WithEvents Label1 As System.Windows.Forms.Label
    Protected WithEvents Label2 As System.Windows.Forms.Label
    Protected WithEvents btnNew As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents XtraTabCtrlBase As DevExpress.XtraTab.XtraTabControl
    Protected WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Protected WithEvents ErrProvider1 As System.Windows.Forms.ErrorProvider
End Class
End Namespace
