Namespace WelteLix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericCheckedListControl
    Inherits GenericBaseUserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PanelControlChkLstBottom = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButtonCheckNone = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonCheckAll = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupBoxMain = New DevExpress.XtraEditors.GroupControl()
        Me.CheckedListBoxCtrl = New DevExpress.XtraEditors.CheckedListBoxControl()
        CType(Me.PanelControlChkLstBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlChkLstBottom.SuspendLayout()
        CType(Me.GroupBoxMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxMain.SuspendLayout()
        CType(Me.CheckedListBoxCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlChkLstBottom
        '
        Me.PanelControlChkLstBottom.Controls.Add(Me.SimpleButtonCheckNone)
        Me.PanelControlChkLstBottom.Controls.Add(Me.SimpleButtonCheckAll)
        Me.PanelControlChkLstBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControlChkLstBottom.Location = New System.Drawing.Point(0, 192)
        Me.PanelControlChkLstBottom.Name = "PanelControlChkLstBottom"
        Me.PanelControlChkLstBottom.Size = New System.Drawing.Size(459, 35)
        Me.PanelControlChkLstBottom.TabIndex = 5
        Me.PanelControlChkLstBottom.Visible = False
        '
        'SimpleButtonCheckNone
        '
        Me.SimpleButtonCheckNone.Location = New System.Drawing.Point(87, 5)
        Me.SimpleButtonCheckNone.Name = "SimpleButtonCheckNone"
        Me.SimpleButtonCheckNone.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonCheckNone.TabIndex = 1
        Me.SimpleButtonCheckNone.Text = "None"
        '
        'SimpleButtonCheckAll
        '
        Me.SimpleButtonCheckAll.Location = New System.Drawing.Point(6, 5)
        Me.SimpleButtonCheckAll.Name = "SimpleButtonCheckAll"
        Me.SimpleButtonCheckAll.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonCheckAll.TabIndex = 0
        Me.SimpleButtonCheckAll.Text = "All"
        '
        'GroupBoxMain
        '
        Me.GroupBoxMain.Controls.Add(Me.CheckedListBoxCtrl)
        Me.GroupBoxMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxMain.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxMain.Name = "GroupBoxMain"
        Me.GroupBoxMain.Size = New System.Drawing.Size(459, 192)
        Me.GroupBoxMain.TabIndex = 6
        '
        'CheckedListBoxCtrl
        '
        Me.CheckedListBoxCtrl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBoxCtrl.CheckOnClick = True
        Me.CheckedListBoxCtrl.Location = New System.Drawing.Point(6, 20)
        Me.CheckedListBoxCtrl.MultiColumn = True
        Me.CheckedListBoxCtrl.Name = "CheckedListBoxCtrl"
        Me.CheckedListBoxCtrl.Size = New System.Drawing.Size(447, 166)
        Me.CheckedListBoxCtrl.TabIndex = 0
        '
        'GenericCheckedListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBoxMain)
        Me.Controls.Add(Me.PanelControlChkLstBottom)
        Me.Name = "GenericCheckedListControl"
        Me.Size = New System.Drawing.Size(459, 227)
        CType(Me.PanelControlChkLstBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlChkLstBottom.ResumeLayout(False)
        CType(Me.GroupBoxMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxMain.ResumeLayout(False)
        CType(Me.CheckedListBoxCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControlChkLstBottom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SimpleButtonCheckNone As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonCheckAll As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents GroupBoxMain As DevExpress.XtraEditors.GroupControl
    Protected WithEvents CheckedListBoxCtrl As DevExpress.XtraEditors.CheckedListBoxControl

End Class
End Namespace
