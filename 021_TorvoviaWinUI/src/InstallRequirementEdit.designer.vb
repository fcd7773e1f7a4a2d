<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstallRequirementEdit
    Inherits WinUI.BaseForms.BaseEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InstallRequirementEdit))
        Me.TxtInstallRequirementName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtInstallRequirementNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtInstallRequirementDescription = New DevExpress.XtraEditors.MemoEdit()
        Me.LblMEdtInstallRequirementDescriptionCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtInstallRequirementStep = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtInstallRequirementStepCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtInstallRequirementSQLCheck = New DevExpress.XtraEditors.MemoEdit()
        Me.LblMEdtInstallRequirementSQLCheckCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtInstallRequirementNavigation = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtInstallRequirementNavigationCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtInstallRequirementName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtInstallRequirementDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtInstallRequirementStep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtInstallRequirementSQLCheck.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtInstallRequirementNavigation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        '
        'LblTxtInstallRequirementNameCaption
        '
        Me.LblTxtInstallRequirementNameCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtInstallRequirementNameCaption.Name = "LblTxtInstallRequirementNameCaption"
        Me.LblTxtInstallRequirementNameCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblTxtInstallRequirementNameCaption.TabIndex = 0
        Me.LblTxtInstallRequirementNameCaption.Text = "N&ame"
        '
        'TxtInstallRequirementName
        '
        Me.TxtInstallRequirementName.Location = New System.Drawing.Point(144, 12)
        Me.TxtInstallRequirementName.Name = "TxtInstallRequirementName"
        Me.TxtInstallRequirementName.Size = New System.Drawing.Size(530, 40)
        Me.TxtInstallRequirementName.TabIndex = 1
        Me.TxtInstallRequirementName.Properties.MaxLength = 100
        '
        'LblMEdtInstallRequirementDescriptionCaption
        '
        Me.LblMEdtInstallRequirementDescriptionCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblMEdtInstallRequirementDescriptionCaption.Name = "LblMEdtInstallRequirementDescriptionCaption"
        Me.LblMEdtInstallRequirementDescriptionCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblMEdtInstallRequirementDescriptionCaption.TabIndex = 2
        Me.LblMEdtInstallRequirementDescriptionCaption.Text = "&Description"
        '
        'MEdtInstallRequirementDescription
        '
        Me.MEdtInstallRequirementDescription.Location = New System.Drawing.Point(144, 38)
        Me.MEdtInstallRequirementDescription.Name = "MEdtInstallRequirementDescription"
        Me.MEdtInstallRequirementDescription.Size = New System.Drawing.Size(300, 97)
        Me.MEdtInstallRequirementDescription.TabIndex = 3
        '
        'LblTxtInstallRequirementStepCaption
        '
        Me.LblTxtInstallRequirementStepCaption.Location = New System.Drawing.Point(16, 147)
        Me.LblTxtInstallRequirementStepCaption.Name = "LblTxtInstallRequirementStepCaption"
        Me.LblTxtInstallRequirementStepCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblTxtInstallRequirementStepCaption.TabIndex = 4
        Me.LblTxtInstallRequirementStepCaption.Text = "S&tep"
        '
        'TxtInstallRequirementStep
        '
        Me.TxtInstallRequirementStep.Location = New System.Drawing.Point(144, 147)
        Me.TxtInstallRequirementStep.Properties.Mask.EditMask = "n0"
        Me.TxtInstallRequirementStep.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TxtInstallRequirementStep.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.TxtInstallRequirementStep.Name = "TxtInstallRequirementStep"
        Me.TxtInstallRequirementStep.Size = New System.Drawing.Size(56, 20)
        Me.TxtInstallRequirementStep.TabIndex = 5
        Me.TxtInstallRequirementStep.Properties.MaxLength = 8
        '
        'LblMEdtInstallRequirementSQLCheckCaption
        '
        Me.LblMEdtInstallRequirementSQLCheckCaption.Location = New System.Drawing.Point(16, 173)
        Me.LblMEdtInstallRequirementSQLCheckCaption.Name = "LblMEdtInstallRequirementSQLCheckCaption"
        Me.LblMEdtInstallRequirementSQLCheckCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblMEdtInstallRequirementSQLCheckCaption.TabIndex = 6
        Me.LblMEdtInstallRequirementSQLCheckCaption.Text = "S&QLCheck"
        '
        'MEdtInstallRequirementSQLCheck
        '
        Me.MEdtInstallRequirementSQLCheck.Location = New System.Drawing.Point(144, 173)
        Me.MEdtInstallRequirementSQLCheck.Name = "MEdtInstallRequirementSQLCheck"
        Me.MEdtInstallRequirementSQLCheck.Size = New System.Drawing.Size(300, 97)
        Me.MEdtInstallRequirementSQLCheck.TabIndex = 7
        '
        'LblTxtInstallRequirementNavigationCaption
        '
        Me.LblTxtInstallRequirementNavigationCaption.Location = New System.Drawing.Point(16, 282)
        Me.LblTxtInstallRequirementNavigationCaption.Name = "LblTxtInstallRequirementNavigationCaption"
        Me.LblTxtInstallRequirementNavigationCaption.Size = New System.Drawing.Size(112, 23)
        Me.LblTxtInstallRequirementNavigationCaption.TabIndex = 8
        Me.LblTxtInstallRequirementNavigationCaption.Text = "Na&vigation"
        '
        'TxtInstallRequirementNavigation
        '
        Me.TxtInstallRequirementNavigation.Location = New System.Drawing.Point(144, 282)
        Me.TxtInstallRequirementNavigation.Name = "TxtInstallRequirementNavigation"
        Me.TxtInstallRequirementNavigation.Size = New System.Drawing.Size(530, 40)
        Me.TxtInstallRequirementNavigation.TabIndex = 9
        Me.TxtInstallRequirementNavigation.Properties.MaxLength = 100
        '
        'InstallRequirementEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(690, 343)
        Me.Controls.Add(Me.TxtInstallRequirementName)
        Me.Controls.Add(Me.LblTxtInstallRequirementNameCaption)
        Me.Controls.Add(Me.MEdtInstallRequirementDescription)
        Me.Controls.Add(Me.LblMEdtInstallRequirementDescriptionCaption)
        Me.Controls.Add(Me.TxtInstallRequirementStep)
        Me.Controls.Add(Me.LblTxtInstallRequirementStepCaption)
        Me.Controls.Add(Me.MEdtInstallRequirementSQLCheck)
        Me.Controls.Add(Me.LblMEdtInstallRequirementSQLCheckCaption)
        Me.Controls.Add(Me.TxtInstallRequirementNavigation)
        Me.Controls.Add(Me.LblTxtInstallRequirementNavigationCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.ShowBaseTabControl = False
        Me.Name = "InstallRequirementEdit"
        Me.ShowRecordNavigation = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Install Requirement - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtInstallRequirementName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtInstallRequirementDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtInstallRequirementStep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtInstallRequirementSQLCheck.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtInstallRequirementNavigation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtInstallRequirementNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtInstallRequirementName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblMEdtInstallRequirementDescriptionCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtInstallRequirementDescription As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblTxtInstallRequirementStepCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtInstallRequirementStep As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblMEdtInstallRequirementSQLCheckCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtInstallRequirementSQLCheck As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblTxtInstallRequirementNavigationCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtInstallRequirementNavigation As DevExpress.XtraEditors.TextEdit
End Class
