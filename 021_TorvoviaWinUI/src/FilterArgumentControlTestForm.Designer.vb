<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterArgumentControlTestForm
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterArgumentControlTestForm))
        Me.CmbAppUserID = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LookUpEdit1 = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LookUpEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmbAppUserID
        '
        Me.CmbAppUserID.Location = New System.Drawing.Point(97, 12)
        Me.CmbAppUserID.Name = "CmbAppUserID"
        Me.CmbAppUserID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbAppUserID.Properties.NullText = ""
        Me.CmbAppUserID.Size = New System.Drawing.Size(492, 20)
        Me.CmbAppUserID.TabIndex = 8
        '
        'LblCmbAppUserIDCaption
        '
        Me.LblCmbAppUserIDCaption.Location = New System.Drawing.Point(12, 14)
        Me.LblCmbAppUserIDCaption.Name = "LblCmbAppUserIDCaption"
        Me.LblCmbAppUserIDCaption.Size = New System.Drawing.Size(22, 13)
        Me.LblCmbAppUserIDCaption.TabIndex = 7
        Me.LblCmbAppUserIDCaption.Text = "User"
        '
        'LookUpEdit1
        '
        Me.LookUpEdit1.Location = New System.Drawing.Point(97, 38)
        Me.LookUpEdit1.Name = "LookUpEdit1"
        Me.LookUpEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEdit1.Properties.NullText = ""
        Me.LookUpEdit1.Size = New System.Drawing.Size(492, 20)
        Me.LookUpEdit1.TabIndex = 11
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(12, 40)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(22, 13)
        Me.LabelControl1.TabIndex = 10
        Me.LabelControl1.Text = "User"
        '
        'FilterArgumentControlTestForm
        '
        Me.ClientSize = New System.Drawing.Size(887, 375)
        Me.Controls.Add(Me.LookUpEdit1)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.CmbAppUserID)
        Me.Controls.Add(Me.LblCmbAppUserIDCaption)
        Me.Name = "FilterArgumentControlTestForm"
        CType(Me.CmbAppUserID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LookUpEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmbAppUserID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppUserIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LookUpEdit1 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
