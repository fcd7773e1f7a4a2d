<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RsConnectionStringControl
    Inherits Torvovia.WinUI.rsBaseEdit

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.MEdtConnectionString = New DevExpress.XtraEditors.MemoEdit()
        Me.PnlBottom = New DevExpress.XtraEditors.PanelControl()
        Me.BtnTestConnection = New DevExpress.XtraEditors.SimpleButton()
        Me.PnlRight = New DevExpress.XtraEditors.PanelControl()
        Me.BtnLookUp = New DevExpress.XtraEditors.SimpleButton()
        Me.PnlTop = New DevExpress.XtraEditors.PanelControl()
        Me.LblCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.MEdtConnectionString.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        CType(Me.PnlRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlRight.SuspendLayout()
        CType(Me.PnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'MEdtConnectionString
        '
        Me.MEdtConnectionString.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MEdtConnectionString.Location = New System.Drawing.Point(0, 20)
        Me.MEdtConnectionString.Name = "MEdtConnectionString"
        Me.MEdtConnectionString.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MEdtConnectionString.Properties.Appearance.Options.UseFont = True
        Me.MEdtConnectionString.Size = New System.Drawing.Size(383, 80)
        Me.MEdtConnectionString.TabIndex = 12
        Me.MEdtConnectionString.ToolTip = "Enter valid Connection String OR use ""current"" to use the current connection"
        Me.MEdtConnectionString.ToolTipTitle = "Connection String"
        '
        'PnlBottom
        '
        Me.PnlBottom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlBottom.Controls.Add(Me.BtnTestConnection)
        Me.PnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlBottom.Location = New System.Drawing.Point(0, 100)
        Me.PnlBottom.Name = "PnlBottom"
        Me.PnlBottom.Size = New System.Drawing.Size(383, 26)
        Me.PnlBottom.TabIndex = 17
        '
        'BtnTestConnection
        '
        Me.BtnTestConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnTestConnection.Location = New System.Drawing.Point(4, 2)
        Me.BtnTestConnection.Name = "BtnTestConnection"
        Me.BtnTestConnection.Size = New System.Drawing.Size(134, 23)
        Me.BtnTestConnection.TabIndex = 13
        Me.BtnTestConnection.Text = "Test Connection"
        '
        'PnlRight
        '
        Me.PnlRight.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlRight.Controls.Add(Me.BtnLookUp)
        Me.PnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlRight.Location = New System.Drawing.Point(383, 20)
        Me.PnlRight.Name = "PnlRight"
        Me.PnlRight.Size = New System.Drawing.Size(26, 106)
        Me.PnlRight.TabIndex = 16
        '
        'BtnLookUp
        '
        Me.BtnLookUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnLookUp.Location = New System.Drawing.Point(0, 0)
        Me.BtnLookUp.Name = "BtnLookUp"
        Me.BtnLookUp.Size = New System.Drawing.Size(26, 20)
        Me.BtnLookUp.TabIndex = 14
        Me.BtnLookUp.Text = "..."
        '
        'PnlTop
        '
        Me.PnlTop.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlTop.Controls.Add(Me.LblCaption)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(409, 20)
        Me.PnlTop.TabIndex = 15
        '
        'LblCaption
        '
        Me.LblCaption.Location = New System.Drawing.Point(7, 5)
        Me.LblCaption.Name = "LblCaption"
        Me.LblCaption.Size = New System.Drawing.Size(85, 13)
        Me.LblCaption.TabIndex = 11
        Me.LblCaption.Text = "&Connection String"
        '
        'RsConnectionStringControl
        '
        Me.Controls.Add(Me.MEdtConnectionString)
        Me.Controls.Add(Me.PnlBottom)
        Me.Controls.Add(Me.PnlRight)
        Me.Controls.Add(Me.PnlTop)
        Me.Name = "RsConnectionStringControl"
        Me.Size = New System.Drawing.Size(409, 126)
        CType(Me.MEdtConnectionString.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        CType(Me.PnlRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlRight.ResumeLayout(False)
        CType(Me.PnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlTop.ResumeLayout(False)
        Me.PnlTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents BtnTestConnection As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents MEdtConnectionString As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnLookUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PnlTop As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PnlRight As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PnlBottom As DevExpress.XtraEditors.PanelControl

End Class
