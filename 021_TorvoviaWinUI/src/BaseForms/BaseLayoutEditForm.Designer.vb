Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseLayoutEditForm
    Inherits BaseForm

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
        components = New System.ComponentModel.Container()
        PanelControlButtons = New DevExpress.XtraEditors.PanelControl()
        btnNew = New DevExpress.XtraEditors.SimpleButton()
        Label2 = New Label()
        btnSave = New DevExpress.XtraEditors.SimpleButton()
        Label1 = New Label()
        btnCancel = New DevExpress.XtraEditors.SimpleButton()
        ErrProvider1 = New ErrorProvider(components)
        XtraTabCtrlBase = New DevExpress.XtraTab.XtraTabControl()
        XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        CType(PanelControlButtons, ComponentModel.ISupportInitialize).BeginInit()
        PanelControlButtons.SuspendLayout()
        CType(ErrProvider1, ComponentModel.ISupportInitialize).BeginInit()
        CType(XtraTabCtrlBase, ComponentModel.ISupportInitialize).BeginInit()
        XtraTabCtrlBase.SuspendLayout()
        SuspendLayout()
        ' 
        ' PanelControlButtons
        ' 
        PanelControlButtons.Controls.Add(btnNew)
        PanelControlButtons.Controls.Add(Label2)
        PanelControlButtons.Controls.Add(btnSave)
        PanelControlButtons.Controls.Add(Label1)
        PanelControlButtons.Controls.Add(btnCancel)
        PanelControlButtons.Dock = DockStyle.Bottom
        PanelControlButtons.Location = New Point(0, 415)
        PanelControlButtons.Name = "PanelControlButtons"
        PanelControlButtons.Padding = New Padding(5)
        PanelControlButtons.Size = New Size(800, 35)
        PanelControlButtons.TabIndex = 2
        ' 
        ' btnNew
        ' 
        btnNew.Dock = DockStyle.Right
        btnNew.ImageOptions.Image = My.Resources.Resources.MenuBar_Plus
        btnNew.Location = New Point(560, 7)
        btnNew.Name = "btnNew"
        btnNew.Size = New Size(75, 21)
        btnNew.TabIndex = 1
        btnNew.Text = "&New"
        ' 
        ' Label2
        ' 
        Label2.Dock = DockStyle.Right
        Label2.Location = New Point(635, 7)
        Label2.Name = "Label2"
        Label2.Size = New Size(4, 21)
        Label2.TabIndex = 2
        ' 
        ' btnSave
        ' 
        btnSave.Dock = DockStyle.Right
        btnSave.ImageOptions.Image = My.Resources.Resources.MenuBar_Save
        btnSave.Location = New Point(639, 7)
        btnSave.Name = "btnSave"
        btnSave.Size = New Size(75, 21)
        btnSave.TabIndex = 1
        btnSave.Text = "&Save"
        ' 
        ' Label1
        ' 
        Label1.Dock = DockStyle.Right
        Label1.Location = New Point(714, 7)
        Label1.Name = "Label1"
        Label1.Size = New Size(4, 21)
        Label1.TabIndex = 3
        ' 
        ' btnCancel
        ' 
        btnCancel.Dock = DockStyle.Right
        btnCancel.ImageOptions.Image = My.Resources.Resources.Editor_Cancel
        btnCancel.Location = New Point(718, 7)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(75, 21)
        btnCancel.TabIndex = 2
        btnCancel.Text = "&Cancel"
        ' 
        ' ErrProvider1
        ' 
        ErrProvider1.BlinkStyle = ErrorBlinkStyle.NeverBlink
        ErrProvider1.ContainerControl = Me
        ' 
        ' XtraTabCtrlBase
        ' 
        XtraTabCtrlBase.Location = New Point(351, 198)
        XtraTabCtrlBase.Name = "XtraTabCtrlBase"
        XtraTabCtrlBase.SelectedTabPage = XtraTabPage1
        XtraTabCtrlBase.Size = New Size(99, 55)
        XtraTabCtrlBase.TabIndex = 3
        XtraTabCtrlBase.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {XtraTabPage1})
        ' 
        ' XtraTabPage1
        ' 
        XtraTabPage1.Appearance.PageClient.BackColor = SystemColors.Control
        XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        XtraTabPage1.Name = "XtraTabPage1"
        XtraTabPage1.Size = New Size(93, 27)
        XtraTabPage1.Text = "XtraTabPage1"
        ' 
        ' BaseLayoutEditForm
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(800, 450)
        Controls.Add(XtraTabCtrlBase)
        Controls.Add(PanelControlButtons)
        Name = "BaseLayoutEditForm"
        Text = ""
        CType(PanelControlButtons, ComponentModel.ISupportInitialize).EndInit()
        PanelControlButtons.ResumeLayout(False)
        CType(ErrProvider1, ComponentModel.ISupportInitialize).EndInit()
        CType(XtraTabCtrlBase, ComponentModel.ISupportInitialize).EndInit()
        XtraTabCtrlBase.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

#Region "Designer Controls"
    Protected WithEvents PanelControlButtons As DevExpress.XtraEditors.PanelControl
    Protected WithEvents btnNew As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents Label2 As Label
    Protected WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents Label1 As Label
    Protected WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents ErrProvider1 As ErrorProvider
    Protected WithEvents XtraTabCtrlBase As DevExpress.XtraTab.XtraTabControl
    Protected WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage


#End Region
End Class
End Namespace
