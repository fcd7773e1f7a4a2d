<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SubscriberQueryExampleEdit
      Inherits BaseForms.BaseEditForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TxtSubscriberQueryExampleName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtSubscriberQueryExampleNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtSubscriberQuery = New DevExpress.XtraEditors.MemoEdit()
        Me.LblMEdtSubscriberQueryCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSubscriberQueryExampleName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtSubscriberQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 368)
        Me.PanelControlButtons.Size = New System.Drawing.Size(802, 35)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(720, 7)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(641, 7)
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(716, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(637, 7)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(562, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        '
        'TxtSubscriberQueryExampleName
        '
        Me.TxtSubscriberQueryExampleName.Location = New System.Drawing.Point(144, 12)
        Me.TxtSubscriberQueryExampleName.Name = "TxtSubscriberQueryExampleName"
        Me.TxtSubscriberQueryExampleName.Properties.MaxLength = 100
        Me.TxtSubscriberQueryExampleName.Size = New System.Drawing.Size(642, 20)
        Me.TxtSubscriberQueryExampleName.TabIndex = 1
        '
        'LblTxtSubscriberQueryExampleNameCaption
        '
        Me.LblTxtSubscriberQueryExampleNameCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtSubscriberQueryExampleNameCaption.Name = "LblTxtSubscriberQueryExampleNameCaption"
        Me.LblTxtSubscriberQueryExampleNameCaption.Size = New System.Drawing.Size(27, 13)
        Me.LblTxtSubscriberQueryExampleNameCaption.TabIndex = 0
        Me.LblTxtSubscriberQueryExampleNameCaption.Text = "N&ame"
        '
        'MEdtSubscriberQuery
        '
        Me.MEdtSubscriberQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.MEdtSubscriberQuery.Location = New System.Drawing.Point(144, 38)
        Me.MEdtSubscriberQuery.Name = "MEdtSubscriberQuery"
        Me.MEdtSubscriberQuery.Size = New System.Drawing.Size(642, 318)
        Me.MEdtSubscriberQuery.TabIndex = 3
        '
        'LblMEdtSubscriberQueryCaption
        '
        Me.LblMEdtSubscriberQueryCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblMEdtSubscriberQueryCaption.Name = "LblMEdtSubscriberQueryCaption"
        Me.LblMEdtSubscriberQueryCaption.Size = New System.Drawing.Size(83, 13)
        Me.LblMEdtSubscriberQueryCaption.TabIndex = 2
        Me.LblMEdtSubscriberQueryCaption.Text = "S&ubscriber Query"
        '
        'SubscriberQueryExampleEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(802, 403)
        Me.Controls.Add(Me.TxtSubscriberQueryExampleName)
        Me.Controls.Add(Me.LblTxtSubscriberQueryExampleNameCaption)
        Me.Controls.Add(Me.MEdtSubscriberQuery)
        Me.Controls.Add(Me.LblMEdtSubscriberQueryCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "SubscriberQueryExampleEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Subscriber Query Example - Edit"
        Me.Controls.SetChildIndex(Me.LblMEdtSubscriberQueryCaption, 0)
        Me.Controls.SetChildIndex(Me.MEdtSubscriberQuery, 0)
        Me.Controls.SetChildIndex(Me.LblTxtSubscriberQueryExampleNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtSubscriberQueryExampleName, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSubscriberQueryExampleName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtSubscriberQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblTxtSubscriberQueryExampleNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtSubscriberQueryExampleName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblMEdtSubscriberQueryCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtSubscriberQuery As DevExpress.XtraEditors.MemoEdit
End Class
