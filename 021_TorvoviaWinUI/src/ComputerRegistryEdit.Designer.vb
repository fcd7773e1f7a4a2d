<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComputerRegistryEdit
    Inherits BaseForms.BaseLayoutEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComputerRegistryEdit))
        Me.ComputerRegistryLayoutEditControl1 = New Torvovia.WinUI.ComputerRegistryLayoutEditControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 234)
        Me.PanelControlButtons.Size = New System.Drawing.Size(711, 35)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(471, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(546, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(550, 7)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(625, 7)
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(629, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(654, 222)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Size = New System.Drawing.Size(648, 194)
        '
        'ComputerRegistryLayoutEditControl1
        '
        Me.ComputerRegistryLayoutEditControl1.ConcurTimeStamp = Nothing
        Me.ComputerRegistryLayoutEditControl1.CreatedDateTime = New Date(CType(0, Long))
        Me.ComputerRegistryLayoutEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComputerRegistryLayoutEditControl1.Location = New System.Drawing.Point(0, 0)
        Me.ComputerRegistryLayoutEditControl1.Name = "ComputerRegistryLayoutEditControl1"
        Me.ComputerRegistryLayoutEditControl1.ObjObjectEvents = Nothing
        Me.ComputerRegistryLayoutEditControl1.Size = New System.Drawing.Size(711, 234)
        Me.ComputerRegistryLayoutEditControl1.TabIndex = 10
        '
        'ComputerRegistryEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(711, 269)
        Me.Controls.Add(Me.ComputerRegistryLayoutEditControl1)
        Me.Name = "ComputerRegistryEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Computer Registry - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.ComputerRegistryLayoutEditControl1, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComputerRegistryLayoutEditControl1 As ComputerRegistryLayoutEditControl
End Class
