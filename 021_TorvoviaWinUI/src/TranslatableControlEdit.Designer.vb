<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TranslatableControlEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TranslatableControlEdit))
        Me.TranslatableControlLayoutEditControl1 = New Torvovia.WinUI.TranslatableControlLayoutEditControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 224)
        Me.PanelControlButtons.Size = New System.Drawing.Size(744, 35)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(504, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(579, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(583, 7)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(658, 7)
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(662, 7)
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
        'TranslatableControlLayoutEditControl1
        '
        Me.TranslatableControlLayoutEditControl1.ConcurTimeStamp = Nothing
        Me.TranslatableControlLayoutEditControl1.CreatedDateTime = New Date(CType(0, Long))
        Me.TranslatableControlLayoutEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TranslatableControlLayoutEditControl1.Location = New System.Drawing.Point(0, 0)
        Me.TranslatableControlLayoutEditControl1.Name = "TranslatableControlLayoutEditControl1"
        Me.TranslatableControlLayoutEditControl1.ObjObjectEvents = Nothing
        Me.TranslatableControlLayoutEditControl1.Size = New System.Drawing.Size(744, 224)
        Me.TranslatableControlLayoutEditControl1.TabIndex = 10
        '
        'TranslatableControlEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(744, 259)
        Me.Controls.Add(Me.TranslatableControlLayoutEditControl1)
        Me.Name = "TranslatableControlEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Computer Registry - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.TranslatableControlLayoutEditControl1, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TranslatableControlLayoutEditControl1 As TranslatableControlLayoutEditControl
End Class
