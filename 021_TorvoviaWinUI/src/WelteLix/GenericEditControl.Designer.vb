Imports DevExpress.Utils
Namespace WelteLix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericEditControl
    Inherits Torvovia.WinUI.WelteLix.GenericBaseUserControl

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PnlGeneric = New DevExpress.XtraEditors.PanelControl()
        Me.GrpTitle = New DevExpress.XtraEditors.GroupControl()
        Me.PnlSaveBtns = New DevExpress.XtraEditors.PanelControl()
        Me.BtnSaveNew = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnSaveClose = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.ErrProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.PnlGeneric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrpTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpTitle.SuspendLayout()
        CType(Me.PnlSaveBtns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlSaveBtns.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlGeneric
        '
        Me.PnlGeneric.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlGeneric.Location = New System.Drawing.Point(2, 20)
        Me.PnlGeneric.Name = "PnlGeneric"
        Me.PnlGeneric.Size = New System.Drawing.Size(370, 124)
        Me.PnlGeneric.TabIndex = 2
        '
        'GrpTitle
        '
        Me.GrpTitle.Controls.Add(Me.PnlGeneric)
        Me.GrpTitle.Controls.Add(Me.PnlSaveBtns)
        Me.GrpTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrpTitle.Location = New System.Drawing.Point(0, 0)
        Me.GrpTitle.Name = "GrpTitle"
        Me.GrpTitle.Size = New System.Drawing.Size(374, 183)
        Me.GrpTitle.TabIndex = 3
        Me.GrpTitle.Text = "< Title >"
        '
        'PnlSaveBtns
        '
        Me.PnlSaveBtns.Controls.Add(Me.BtnSaveNew)
        Me.PnlSaveBtns.Controls.Add(Me.BtnSaveClose)
        Me.PnlSaveBtns.Controls.Add(Me.BtnCancel)
        Me.PnlSaveBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlSaveBtns.Location = New System.Drawing.Point(2, 144)
        Me.PnlSaveBtns.Name = "PnlSaveBtns"
        Me.PnlSaveBtns.Size = New System.Drawing.Size(370, 37)
        Me.PnlSaveBtns.TabIndex = 17
        '
        'BtnSaveNew
        '
        Me.BtnSaveNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveNew.Location = New System.Drawing.Point(41, 6)
        Me.BtnSaveNew.Name = "BtnSaveNew"
        Me.BtnSaveNew.Size = New System.Drawing.Size(104, 26)
        Me.BtnSaveNew.TabIndex = 10
        Me.BtnSaveNew.Text = "Save && &New"
        '
        'BtnSaveClose
        '
        Me.BtnSaveClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveClose.Location = New System.Drawing.Point(151, 6)
        Me.BtnSaveClose.Name = "BtnSaveClose"
        Me.BtnSaveClose.Size = New System.Drawing.Size(104, 26)
        Me.BtnSaveClose.TabIndex = 11
        Me.BtnSaveClose.Text = "Sa&ve && Close"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(261, 6)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(104, 26)
        Me.BtnCancel.TabIndex = 12
        Me.BtnCancel.Text = "Cancel"
        '
        'ErrProvider1
        '
        Me.ErrProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrProvider1.ContainerControl = Me
        '
        'GenericEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrpTitle)
        Me.Name = "GenericEditControl"
        Me.Size = New System.Drawing.Size(374, 183)
        CType(Me.PnlGeneric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrpTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpTitle.ResumeLayout(False)
        CType(Me.PnlSaveBtns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlSaveBtns.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlGeneric As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GrpTitle As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PnlSaveBtns As DevExpress.XtraEditors.PanelControl
    Protected Friend WithEvents BtnSaveNew As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents BtnSaveClose As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents ErrProvider1 As System.Windows.Forms.ErrorProvider
End Class
End Namespace
