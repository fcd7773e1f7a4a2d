<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseCheckedListControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        objObjectEvents = Nothing
        mSysArgs = Nothing
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBoxMain = New System.Windows.Forms.GroupBox
        Me.CheckedListBoxCtrl = New DevExpress.XtraEditors.CheckedListBoxControl
        Me.PanelControlChkLstBottom = New DevExpress.XtraEditors.PanelControl
        Me.SimpleButtonCheckAll = New DevExpress.XtraEditors.SimpleButton
        Me.SimpleButtonCheckNone = New DevExpress.XtraEditors.SimpleButton
        Me.GroupBoxMain.SuspendLayout()
        CType(Me.CheckedListBoxCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlChkLstBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlChkLstBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxMain
        '
        Me.GroupBoxMain.Controls.Add(Me.CheckedListBoxCtrl)
        Me.GroupBoxMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxMain.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxMain.Name = "GroupBoxMain"
        Me.GroupBoxMain.Size = New System.Drawing.Size(285, 167)
        Me.GroupBoxMain.TabIndex = 0
        Me.GroupBoxMain.TabStop = False
        '
        'CheckedListBoxCtrl
        '
        Me.CheckedListBoxCtrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CheckedListBoxCtrl.CheckOnClick = True
        Me.CheckedListBoxCtrl.Location = New System.Drawing.Point(6, 20)
        Me.CheckedListBoxCtrl.Name = "CheckedListBoxCtrl"
        Me.CheckedListBoxCtrl.Size = New System.Drawing.Size(273, 141)
        Me.CheckedListBoxCtrl.TabIndex = 0
        '
        'PanelControlChkLstBottom
        '
        Me.PanelControlChkLstBottom.Controls.Add(Me.SimpleButtonCheckNone)
        Me.PanelControlChkLstBottom.Controls.Add(Me.SimpleButtonCheckAll)
        Me.PanelControlChkLstBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControlChkLstBottom.Location = New System.Drawing.Point(0, 167)
        Me.PanelControlChkLstBottom.Name = "PanelControlChkLstBottom"
        Me.PanelControlChkLstBottom.Size = New System.Drawing.Size(285, 35)
        Me.PanelControlChkLstBottom.TabIndex = 1
        Me.PanelControlChkLstBottom.Visible = False
        '
        'SimpleButtonCheckAll
        '
        Me.SimpleButtonCheckAll.Location = New System.Drawing.Point(6, 5)
        Me.SimpleButtonCheckAll.Name = "SimpleButtonCheckAll"
        Me.SimpleButtonCheckAll.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonCheckAll.TabIndex = 0
        Me.SimpleButtonCheckAll.Text = "All"
        '
        'SimpleButtonCheckNone
        '
        Me.SimpleButtonCheckNone.Location = New System.Drawing.Point(87, 5)
        Me.SimpleButtonCheckNone.Name = "SimpleButtonCheckNone"
        Me.SimpleButtonCheckNone.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonCheckNone.TabIndex = 1
        Me.SimpleButtonCheckNone.Text = "None"
        '
        'BaseCheckedListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBoxMain)
        Me.Controls.Add(Me.PanelControlChkLstBottom)
        Me.Name = "BaseCheckedListControl"
        Me.Size = New System.Drawing.Size(285, 202)
        Me.GroupBoxMain.ResumeLayout(False)
        CType(Me.CheckedListBoxCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlChkLstBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlChkLstBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents CheckedListBoxCtrl As DevExpress.XtraEditors.CheckedListBoxControl
    Protected WithEvents GroupBoxMain As System.Windows.Forms.GroupBox

    Friend WithEvents PanelControlChkLstBottom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SimpleButtonCheckNone As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonCheckAll As DevExpress.XtraEditors.SimpleButton
End Class
