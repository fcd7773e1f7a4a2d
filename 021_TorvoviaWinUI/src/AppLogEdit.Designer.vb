<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppLogEdit
    Inherits Torvovia.WinUI.BaseForms.BaseLayoutEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppLogEdit))
        Me.AppLogLayoutEditControl1 = New Torvovia.WinUI.AppLogLayoutEditControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.SuspendLayout
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 305)
        Me.PanelControlButtons.Size = New System.Drawing.Size(707, 35)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"),System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(467, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(542, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"),System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(546, 7)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(621, 7)
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"),System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(625, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(654, 222)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = true
        Me.XtraTabPage1.Size = New System.Drawing.Size(648, 194)
        '
        'AppLogLayoutEditControl1
        '
        Me.AppLogLayoutEditControl1.ConcurTimeStamp = Nothing
        Me.AppLogLayoutEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AppLogLayoutEditControl1.Location = New System.Drawing.Point(0, 0)
        Me.AppLogLayoutEditControl1.Name = "AppLogLayoutEditControl1"
        Me.AppLogLayoutEditControl1.ObjObjectEvents = Nothing
        Me.AppLogLayoutEditControl1.Size = New System.Drawing.Size(707, 305)
        Me.AppLogLayoutEditControl1.TabIndex = 10
        '
        'AppLogEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = true
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.ClientSize = New System.Drawing.Size(707, 340)
        Me.Controls.Add(Me.AppLogLayoutEditControl1)
        Me.Name = "AppLogEdit"
        Me.ShowBaseTabControl = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "App Log - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.AppLogLayoutEditControl1, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(false)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents AppLogLayoutEditControl1 As AppLogLayoutEditControl
    Public WithEvents EditRecordControl As RsBaseLayoutEditControl
End Class
